/*
 * Eleven mutually exclusive item kinds numbered 0 to 10, passed as the Type argument of
 * AddChildItem, AddChildItemBinded and InsertChildItem. PropertyItemString is 0 and so is the
 * default value.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("D280FA2F-4700-44D7-844A-8E77479A1EE0")]
    public enum PropertyItemType
    {
        PropertyItemString = 0,
        PropertyItemNumber = 1,
        PropertyItemBool = 2,
        PropertyItemColor = 3,
        PropertyItemFont = 4,
        PropertyItemDouble = 5,
        PropertyItemDate = 6,
        PropertyItemPicture = 7,
        PropertyItemEnum = 8,
        PropertyItemEnumFlags = 9,
        PropertyItemCategory = 10
    }
}

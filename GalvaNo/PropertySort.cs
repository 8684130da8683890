/*
 * Three exclusive sort orders; Categorized is 0, so an unassigned field of this type holds it.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("D280FA2F-4700-44D7-844A-8E77479A1FF0")]
    public enum PropertySort
    {
        Categorized = 0,
        Alphabetical = 1,
        NoSort = 2
    }
}

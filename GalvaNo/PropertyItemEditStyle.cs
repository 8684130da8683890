/*
 * Edit box styles. EditStyleLeft is 0, the state with neither Center nor Right set, and the rest
 * are single bits, so EditStyleRight | EditStyleNumber gives 2 | 8192 = 8194.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("455E566B-5DA5-48E6-AA90-854969926E69")]
    public enum PropertyItemEditStyle
    {
        EditStyleLeft = 0,
        EditStyleCenter = 1,
        EditStyleRight = 2,
        EditStyleMultiLine = 4,
        EditStyleUpperCase = 8,
        EditStyleLowerCase = 16,
        EditStyleAutoVscroll = 64,
        EditStyleAutoHscroll = 128,
        EditStyleNumber = 8192
    }
}

/*
 * Five exclusive theme values from 0 to 4. xtpSystemThemeUnknown is 0, so it is what a
 * default-initialised field holds.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("12375D54-0E11-4AE3-AD8D-AD6D22403E31")]
    public enum XTPCurrentSystemTheme
    {
        xtpSystemThemeUnknown = 0,
        xtpSystemThemeBlue = 1,
        xtpSystemThemeOlive = 2,
        xtpSystemThemeSilver = 3,
        xtpSystemThemeAuto = 4
    }
}

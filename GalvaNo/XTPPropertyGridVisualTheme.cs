/*
 * Eight visual themes numbered 0 to 7. The values are consecutive rather than bits, so one theme
 * is chosen at a time, and xtpGridThemeDefault is 0.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("123B566B-5DA5-48E6-AA90-854969926E69")]
    public enum XTPPropertyGridVisualTheme
    {
        xtpGridThemeDefault = 0,
        xtpGridThemeNativeWinXP = 1,
        xtpGridThemeOffice2003 = 2,
        xtpGridThemeCool = 3,
        xtpGridThemeSimple = 4,
        xtpGridThemeDelphi = 5,
        xtpGridThemeWhidbey = 6,
        xtpGridThemeOfficeXP = 7
    }
}

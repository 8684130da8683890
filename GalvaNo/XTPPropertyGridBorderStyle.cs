/*
 * Four exclusive border styles from 0 to 3, with xtpGridBorderNone as the zero default.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("12ADE66B-5DA5-48E6-AA90-854969926E69")]
    public enum XTPPropertyGridBorderStyle
    {
        xtpGridBorderNone = 0,
        xtpGridBorderFlat = 1,
        xtpGridBorderStaticEdge = 2,
        xtpGridBorderClientEdge = 3
    }
}

/*
 * Text drawing options whose values are single bits and can be combined with OR: DrawTextCenter |
 * DrawTextVcenter | DrawTextSingleLine is 1 | 4 | 32 = 37.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("FDFE566B-5DA5-48E6-AA90-854969926E69")]
    public enum PropertyItemDrawTextFormat
    {
        DrawTextCenter = 1,
        DrawTextRight = 2,
        DrawTextVcenter = 4,
        DrawTextBottom = 8,
        DrawTextWordBreak = 16,
        DrawTextSingleLine = 32,
        DrawTextNoprefix = 2048
    }
}

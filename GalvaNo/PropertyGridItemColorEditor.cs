/*
 * Lists the three color editor choices; the members take the implicit values 0, 1 and 2.
 */
namespace GalvaNo
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("DDED566B-5DA5-48E6-AA90-854969926E69")]
    public enum PropertyGridItemColorEditor
    {
        ItemColorPopup,
        ItemColorStandardDialog,
        ItemColorExtendedDialog
    }
}

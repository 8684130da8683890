/*
 * Five image states numbered 0 to 4 consecutively. They are not bit values, so only one applies at
 * a time.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("1333223A-5DA5-48E6-AA90-433DF9926E69")]
    public enum XTPImageState
    {
        xtpImageNormal = 0,
        xtpImageDisabled = 1,
        xtpImageHot = 2,
        xtpImageChecked = 3,
        xtpImagePressed = 4
    }
}

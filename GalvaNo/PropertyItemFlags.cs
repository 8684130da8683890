/*
 * Single-bit item flags that combine, for example ItemHasEdit | ItemHasComboButton = 1 | 4 = 5.
 */
using System;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [Guid("D280FA2F-4700-44D7-844A-8E77479A1000")]
    public enum PropertyItemFlags
    {
        ItemHasEdit = 1,
        ItemHasExpandButton = 2,
        ItemHasComboButton = 4
    }
}

/*
 * Lists the exploding modes as named integers from 0 to 4.
 */
using System;

namespace ChartFX.WinForms.Galleries
{
    public enum ExplodingMode
    {
        None = 0,
        All = 1,
        First = 2,
        Last = 3,
        Automatic = 4,
    }
}

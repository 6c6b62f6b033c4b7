using System;

/// <summary>Tells of a change in the gauge's drawing tree.</summary>
internal sealed class TreeChangeEventArgs : EventArgs
{
}

using System;

/// <summary>Tells of an element of the gauge's drawing tree.</summary>
internal sealed class ElementEventArgs : EventArgs
{
}

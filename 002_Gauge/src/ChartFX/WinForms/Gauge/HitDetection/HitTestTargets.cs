namespace ChartFX.WinForms.Gauge.HitDetection
{
    /// <summary>An element of the gauge that a hit test can land on.</summary>
    public interface IHitTestTarget
    {
        /// <summary>The tool tip set for the element.</summary>
        string ToolTip { get; set; }

        /// <summary>The tool tip shown for the element.</summary>
        string DisplayedToolTip { get; }
    }

    /// <summary>A hit area bound to the element it stands for.</summary>
    public interface IHitTestTargetBoundable
    {
        IHitTestTarget Target { get; }
    }
}

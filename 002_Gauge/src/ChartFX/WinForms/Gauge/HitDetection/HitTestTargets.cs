namespace ChartFX.WinForms.Gauge.HitDetection
{
    /// <summary>An element of the gauge that a hit test can land on.</summary>
    public interface IHitTestTarget
    {
    }

    /// <summary>A hit area bound to the element it stands for.</summary>
    public interface IHitTestTargetBoundable
    {
        IHitTestTarget Target { get; }
    }
}

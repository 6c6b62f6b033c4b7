/*
 * Wraps a GraphicsPath as an abstract hit-test target that disposes the path when it is disposed
 * and exposes an inner target assigned through SetTarget.
 */
using System;
using ChartFX.WinForms.Gauge.HitDetection;
using System.Drawing.Drawing2D;



internal abstract class PathHitTarget : IHitTestTargetBoundable, ICloneable, IDisposable
{


    private GraphicsPath path;

    private IHitTestTarget target;



    public abstract object Clone();



    public PathHitTarget(GraphicsPath path)
    {
        this.path = path;
    }



    public void Dispose()
    {
        // Any caller still holding the path from Path() must not use it after this.
        path.Dispose();
    }



    public GraphicsPath Path()
    {
        return path;
    }



    /// <summary>
    /// Null until SetTarget is called.
    /// </summary>
    IHitTestTarget ChartFX.WinForms.Gauge.HitDetection.IHitTestTargetBoundable.Target
    {
        get
        {
            return target;
        }
    }



    public void SetTarget(IHitTestTarget target)
    {
        this.target = target;
    }
}

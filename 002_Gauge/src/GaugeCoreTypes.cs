// The gauge's interfaces (Interfaces.cs) name these types of the gauge core in their signatures.
// The core that gives them members is not among the gauge's sources; each stands here with only
// what its users in the build use, which so far is the name alone.
using System;

internal sealed class BindableMember { }
internal sealed class BindingReference { }
internal sealed class ClipContext { }
internal sealed class ClipSource { }
internal sealed class FillSettings { }
internal sealed class GaugeCache { }
internal sealed class LayoutItem { }
internal sealed class NodeInfo { }
internal sealed class StrokeSettings { }
internal static class MarkerShapes
{
    internal enum Shape { }
}

namespace ChartFX.WinForms.Gauge
{
    internal sealed class GaugeFont { }
    internal sealed class BarBorder { }
}

namespace ChartFX.WinForms.Gauge.VectorialEngine
{
    internal enum AdobeBlendingMode { }
}

namespace ChartFX.WinForms.Gauge.Customization
{
    internal enum FillerCoverage { }
    internal interface IMetaDataBorder { }
}

namespace ChartFX.WinForms.Gauge.Primitives
{
    internal interface ILabeledElement { }
}

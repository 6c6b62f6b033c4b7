using System.Runtime.CompilerServices;

// The library's rules are tested from their own assembly.
[assembly: InternalsVisibleTo("ChartFX.Tests")]
// The gauge reads its licence with the chart's licence helper.
[assembly: InternalsVisibleTo("ChartFX.WinForms.Gauge")]

using System.Runtime.CompilerServices;

// The gauge's licence rules are tested from their own assembly.
[assembly: InternalsVisibleTo("ChartFX.Tests")]

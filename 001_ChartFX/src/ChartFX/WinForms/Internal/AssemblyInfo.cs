using System.Runtime.CompilerServices;

// The library's rules are tested from their own assembly.
[assembly: InternalsVisibleTo("ChartFX.Tests")]

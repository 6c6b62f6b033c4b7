/// <summary>The framework generation the gauge runs on: version 1.x, or 2.0 and later.</summary>
internal enum RuntimeVersionKind
{
	fx11 = 0,
	fx20 = 1,
}

using System.IO;
using System.Resources;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Where the command collection reads commands from: the resource set, and the stream of its
	/// "Commands" entry with a reader over it. Passed by reference to each Command being read.
	/// </summary>
	internal struct ResourceState
	{
		internal ResourceSet _rs;
		internal MemoryStream _strm;
		internal BinaryReader _br;
	}
}

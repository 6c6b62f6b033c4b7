using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Reads a stored skin: Read opens one of its description entries, whose values are then taken in
	/// order until Discard; images are read by name.
	/// </summary>
	public partial interface IDataReader : IDisposable
	{
		bool Read(string label);
		string ReadString();
		int ReadInt();
		object GetContent();
		void Discard();
		string ReadElement(string folder, string name, string extension, string[] labels);
		Image ReadImage(string name);
	}
}

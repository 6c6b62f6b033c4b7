using System;
using System.Drawing;
using System.Globalization;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// A store with no data of its own, only flags. When a reader finds no element for an object,
	/// the object is serialized through this store so that each setting with a default takes that
	/// default; settings without a default and objects are left as they are.
	/// </summary>
	internal sealed class FlagsPersistStore : IPersistBase
	{
		private PersFlags flags;
		private int fileContents;
		private int fileVersion;
		private CultureInfo culture = CultureInfo.InvariantCulture;
		private EventHandler createObjectDelegate;

		public FlagsPersistStore(PersFlags flags)
		{
			this.flags = flags;
		}

		public bool Start(object obj, string url, PersFlags flags)
		{
			this.flags = flags;
			return true;
		}

		public bool Serialize(string url, ref bool val, bool defaultVal) { val = defaultVal; return false; }
		public bool Serialize(string url, ref int val, int defaultVal) { val = defaultVal; return false; }
		public bool Serialize(string url, ref short val, short defaultVal) { val = defaultVal; return false; }
		public bool Serialize(string url, ref double val, double defaultVal) { val = defaultVal; return false; }
		public bool Serialize(string url, ref float val, float defaultVal) { val = defaultVal; return false; }
		public bool Serialize(string url, ref string val) { return false; }
		public bool Serialize(string url, ref Color val) { return false; }
		public bool Serialize(string url, ref Point val) { return false; }
		public bool Serialize(string url, ref Image val) { return false; }
		public bool Serialize(string url, ref Font font) { return false; }
		public Enum Serialize(string url, Enum val, Enum defaultVal) { return defaultVal; }
		public object Serialize(string url, object obj, string type, ObjFlags flags) { return obj; }
		public bool CanSerialize(string url) { return false; }
		public bool OpenElement(string url) { return false; }
		public void CloseElement() { }
		public void Dispose() { }

		public PersFlags Flags { get { return flags; } set { flags = value; } }
		public int FileContents { get { return fileContents; } set { fileContents = value; } }
		public int FileVersion { get { return fileVersion; } set { fileVersion = value; } }
		public CultureInfo Culture { get { return culture; } set { culture = value; } }
		public EventHandler CreateObjectDelegate { get { return createObjectDelegate; } set { createObjectDelegate = value; } }
	}
}

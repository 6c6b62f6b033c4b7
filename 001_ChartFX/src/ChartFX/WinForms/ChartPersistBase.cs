using System;
using System.Globalization;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// What the binary writer and reader share: the persistence flags, the file's contents mask
	/// and version, the culture numbers are written in, and the map from type codes to types.
	/// A binary stream has no named elements, so opening one always succeeds and closing one does
	/// nothing.
	/// </summary>
	abstract class ChartPersistBase
	{
		protected PersFlags _Flags;
		protected CultureInfo _Culture = CultureInfo.InvariantCulture;
		private int _FileContents;
		private int _FileVersion;
		private EventHandler _CreateObjectDelegate;

		public PersFlags Flags
		{
			get { return _Flags; }
			set { _Flags = value; }
		}

		protected PersFlags PersFlags
		{
			get { return _Flags; }
			set { _Flags = value; }
		}

		public int FileContents
		{
			get { return _FileContents; }
			set { _FileContents = value; }
		}

		public int FileVersion
		{
			get { return _FileVersion; }
			set { _FileVersion = value; }
		}

		public CultureInfo Culture
		{
			get { return _Culture; }
			set { _Culture = value; }
		}

		public EventHandler CreateObjectDelegate
		{
			get { return _CreateObjectDelegate; }
			set { _CreateObjectDelegate = value; }
		}

		/// <summary>Told of each object the reader makes while it reads.</summary>
		protected EventHandler CreatedHandler
		{
			get { return _CreateObjectDelegate; }
		}

		public bool OpenElement(string name)
		{
			return true;
		}

		public void CloseElement()
		{
		}

		/// <summary>The type a stream names by its type code; Object and the codes with no single type give null.</summary>
		internal static Type TypeFromTypeCode(TypeCode code)
		{
			switch (code)
			{
				case TypeCode.Boolean: return typeof(bool);
				case TypeCode.Char: return typeof(char);
				case TypeCode.SByte: return typeof(sbyte);
				case TypeCode.Byte: return typeof(byte);
				case TypeCode.Int16: return typeof(short);
				case TypeCode.UInt16: return typeof(ushort);
				case TypeCode.Int32: return typeof(int);
				case TypeCode.UInt32: return typeof(uint);
				case TypeCode.Int64: return typeof(long);
				case TypeCode.UInt64: return typeof(ulong);
				case TypeCode.Single: return typeof(float);
				case TypeCode.Double: return typeof(double);
				case TypeCode.Decimal: return typeof(decimal);
				case TypeCode.DateTime: return typeof(DateTime);
				case TypeCode.String: return typeof(string);
				case TypeCode.DBNull: return typeof(DBNull);
				default: return null;
			}
		}
	}
}

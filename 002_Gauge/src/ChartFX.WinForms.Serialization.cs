/*
 * Holds the shared state and marker constants for binary persistence. The state is persistence
 * flags, a file mask and version, a culture and an object-creation delegate, each a plain field
 * behind a property. PersistWriter derives from it and writes these byte constants as element and
 * kind markers. It also uses GetAssemblyName so that the AssemblyVersion flag controls how
 * assembly names are formatted.
 */
using System;
using System.Runtime.Serialization;
using System.Globalization;
using System.Reflection;
using ChartFX.WinForms.Internal;

internal class PersistBase2
{
	#region Fields (22) 

	protected const long BaseFormatVersion = 0;
	/// <summary>
	/// Several groups share values: ElementNull, ElementNone and ElementKindNone are all 0. A
	/// written byte therefore only has meaning through its position in the stream.
	/// </summary>
	protected const byte ElementBool = 1;
	protected const byte ElementNull = 0;
	protected const byte ElementNone = 0;
	protected const byte ElementValue = 1;
	protected const byte ElementObject = 2;
	protected const byte ElementArray = 3;
	protected const byte ElementKindNone = 0;
	protected const byte ElementKindValue = 1;
	protected const byte ElementKindObject = 2;
	protected const byte ElementKindArray = 3;
	protected const byte ElementKindEnum = 4;
	protected const byte ElementKindPersistable = 5;
	protected const byte FlagNone = 0;
	protected const byte FlagSet = 1;
	protected const byte FlagMask = 4;
	protected StreamingContext StreamingContext;
	protected PersFlags PersistFlags;
	protected int FileMaskValue;
	protected int FileVersionValue;
	protected CultureInfo CultureValue;
	protected EventHandler CreateDelegateHandler;

	#endregion Fields 

	#region Properties (6) 

	public PersFlags Flags
	{
		get { return PersistFlags; }
		set { PersistFlags = value; }
	}

	public int FileMask
	{
		get { return FileMaskValue; }
		set { FileMaskValue = value; }
	}

	/// <summary>
	/// FileContents is a second name for FileMask, since both read and write FileMaskValue.
	/// </summary>
	public int FileContents
	{
		get { return FileMaskValue; }
		set { FileMaskValue = value; }
	}

	public int FileVersion
	{
		get { return FileVersionValue; }
		set { FileVersionValue = value; }
	}

	public CultureInfo Culture
	{
		get { return CultureValue; }
		set {  }
	}

	public EventHandler CreateDelegate
	{
		get { return CreateDelegateHandler; }
		set { CreateDelegateHandler = value; }
	}

	#endregion Properties 

	#region Methods (4) 

	/// <summary>
	/// Maps nine TypeCode values to their CLR types and returns null for any other code, including
	/// String, Single and Object, so callers get null for those.
	/// </summary>
	protected Type GetTypeForCode(TypeCode c)
	{
		Type t;
		switch(c)
		{
			case TypeCode.Int32:
				t = typeof(int);
				break;
			case TypeCode.Boolean:
				t = typeof(bool);
				break;
			case TypeCode.Double:
				t = typeof(double);
				break;
			case TypeCode.Char:
				t = typeof(char);
				break;
			case TypeCode.Int64:
				t = typeof(long);
				break;
			case TypeCode.DateTime:
				t = typeof(System.DateTime);
				break;
			case TypeCode.Byte:
				t = typeof(byte);
				break;
			case TypeCode.Int16:
				t = typeof(short);
				break;
			case TypeCode.Decimal:
				t = typeof(decimal);
				break;
			default:
				t = null;
				break;
		}
		return t;
	}

	protected string GetAssemblyName(Assembly assembly)
	{
		// Passes true exactly when the AssemblyVersion bit is set in PersistFlags, and the
		// PersistWriter constructor sets that bit.
		return DrawingHelpers.GetAssemblyName(assembly, false == ((PersistFlags & PersFlags.AssemblyVersion) == 0));
	}

	public bool OpenElement(string name)
	{
		return true;
	}

	public void CloseElement()
	{
	}

	#endregion Methods 
}

/*
 * Supports the persistence layer. SerializationHelper resolves types and assemblies by name,
 * rewriting the product segment of library assembly names to WinForms. It creates objects through
 * a creation callback or a parameterless constructor, with empty-array fallbacks. It clears and
 * adds to collections through IList or a reflected method. NullPersist is an IPersistBase that
 * reads nothing: its overloads with defaults hand the defaults back, so running an object's load
 * path against it resets the object. PersistBase holds a SerializationInfo and StreamingContext
 * with flags, file mask, version and culture state, and its session methods do nothing.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Globalization;
using System.Collections;
using System.Runtime.Serialization;
using ChartFX.WinForms.Internal;
using System.Drawing;

internal sealed class SerializationHelper
{
	/// <summary>
	/// Falls back for primitive arrays not found in the given assembly. "System.Int32[]" is cut to
	/// "Int32" (substring from 7, dropping the 2-character suffix) and mapped to int[]. Only Int32
	/// and Double arrays are handled; anything else returns null.
	/// </summary>
	public static Type ResolveType( Assembly assembly, string typeName )
	{
		Type result = assembly.GetType( typeName );
		if ( result != null )
			return result;
		if ( typeName.EndsWith( "[]" ) && typeName.StartsWith( "System." ) )
		{
			typeName = typeName.Substring( 7, typeName.Length - 7 - 2 );
			if ( typeName == "Int32" )
				return typeof( int[] );
			if ( typeName == "Double" )
				return typeof( double[] );
		}
		return null;
	}

	/// <summary>
	/// E.g. Serializable | Final becomes Serializable | ValueOf; every other input bit is dropped.
	/// </summary>
	public static ObjFlags GetChildFlags( ObjFlags flagsIn )
	{
		ObjFlags flags = flagsIn & ObjFlags.Serializable;

        // Only the Serializable bit and the Final bit carry over to children; Final is turned into
        // ValueOf.
		if ( ( flagsIn & ObjFlags.Final ) != 0 )
			flags |= ObjFlags.ValueOf;
		return flags;
	}

	/// <summary>
	/// The callback gets the first chance; if it leaves Object null, creation falls through to
	/// reflection.
	/// </summary>
	public static object CreateSerializedObject( Type type, EventHandler createDelegate )
	{
		if ( createDelegate != null )
		{
			CreateSerializedObjectEventArgs args = new CreateSerializedObjectEventArgs( type, type.Assembly );
			createDelegate.Invoke( null, args );
			object result = args.Object;
			if ( result != null )
				return result;
		}

		// Any parameterless instance constructor is accepted, public or not.
		ConstructorInfo cInfo = type.GetConstructor( BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance, null, new Type[ 0 ], null );
		// Array types have no parameterless constructor, so they are created here with zero
		// length. int[] and double[] are built directly, and other element types are looked up in
		// the array type's own assembly. The result is null when nothing fits.
		if ( cInfo == null )
		{
			string typeName = type.FullName;
			if ( typeName.EndsWith( "[]" ) )
			{
				typeName = typeName.Substring( 0, typeName.Length - 2 );
				if ( typeName.StartsWith( "System." ) )
				{
					if ( typeName == "System.Int32" )
						return new int[ 0 ];
					if ( typeName == "System.Double" )
						return new double[ 0 ];
				}
				Type elementType = type.Assembly.GetType( typeName );
				if ( elementType != null )
					return Array.CreateInstance( elementType, 0 );
			}
			return null;
		}

		return cInfo.Invoke( BindingFlags.Default, null, new object[ 0 ], null );
	}

	/// <summary>
	/// Everything before the first comma is the short name; the listed framework names resolve to
	/// already-loaded assemblies without calling Assembly.Load.
	/// </summary>
	public static Assembly LoadAssemblyByName( string assemblyName )
	{
		int commaPos = assemblyName.IndexOf( ',' );
		string name = assemblyName;
		if ( commaPos != -1 )
			name = assemblyName.Substring( 0, commaPos );

		if ( name == "mscorlib" )
			return typeof( int ).Assembly;
		if ( name == "System.Drawing" )
			return typeof( Color ).Assembly;
		if ( name == "System.Windows.Forms" )
			return typeof( System.Windows.Forms.BorderStyle ).Assembly;

        name = ReplaceProductSegment(name);

		// A full name keeps its original parts after the renamed short name; a bare name gets a
		// fixed version, key token and culture suffix.
		if ( commaPos != -1 )
		{
			assemblyName = string.Format( CultureInfo.InvariantCulture, "{0}{1}", name, assemblyName.Substring( commaPos ) );
		}
		else
		{
			const string versionPart = ", Version=7.0.1500.0, PublicKeyToken=a1878e2052c08dce, Culture=Neutral";
			assemblyName = name + versionPart;
		}
		return Assembly.Load( assemblyName );
	}

	public static string MapAssemblyName( string assemblyName )
	{
		return ReplaceProductSegment( assemblyName );
	}

    /// <summary>
    /// E.g. "ChartFX.Abc.Base" becomes "ChartFX.WinForms.Base": the text between "ChartFX." and the
    /// next dot is replaced. A name with no dot after that prefix, such as "ChartFX.Abc", is
    /// returned unchanged.
    /// </summary>
    private static string ReplaceProductSegment( string assemblyName )
	{
		const string libPart = "ChartFX.";

		int chartFXDefPos = assemblyName.IndexOf( libPart );
		if ( chartFXDefPos >= 0 )
		{
			chartFXDefPos += libPart.Length;
			int winLibPos = assemblyName.IndexOf( '.', chartFXDefPos );
			if ( winLibPos >= 0 )
			{
				assemblyName = assemblyName.Remove( chartFXDefPos, winLibPos - chartFXDefPos );
                assemblyName = assemblyName.Insert(chartFXDefPos, ProductShortName);
			}
		}
		return assemblyName;
	}

	/// <summary>
	/// Returns false only when the object is not an IList and its type has no public method named
	/// Clear; the reflected Clear is invoked with no arguments.
	/// </summary>
	internal static bool ClearCollection( object collection )
	{
		if ( collection is IList )
		{
			( (IList)collection ).Clear();
			return true;
		}
		MethodInfo mInfo = collection.GetType().GetMethod( "Clear" );
		if ( mInfo == null )
			return false;
		mInfo.Invoke( collection, BindingFlags.Default, null, new object[ 0 ], null );
		return true;
	}

	/// <summary>
	/// Same pattern for Add, with the item passed as the single argument. If the type declares
	/// several public Add overloads, GetMethod throws AmbiguousMatchException.
	/// </summary>
	internal static bool AddToCollection( object collection, object item )
	{
		if ( collection is IList )
		{
			( (IList)collection ).Add( item );
			return true;
		}
		MethodInfo mInfo = collection.GetType().GetMethod( "Add" );
        if (mInfo == null)
            return false;
        mInfo.Invoke(collection, BindingFlags.Default, null, new object[] { item }, null);
        return true;
	}

    internal static string ProductShortName
    {
        get
        {
            return "WinForms";
        }
    }
}

/// <summary>
/// Overloads that take a default ignore the incoming value and write the default back, so callers
/// loading from it receive defaults.
/// </summary>
internal sealed class NullPersist : IPersistBase
{
	private PersFlags mFlags;
	private int mFileMask;
	private int mFileVersion;
	private CultureInfo mCulture;

	internal NullPersist( PersFlags flags )
	{
		this.mCulture = CultureInfo.InvariantCulture;
		mFlags = flags;
	}

	// IPersistBase implementation:

	public bool Serialize( string name, ref bool value, bool defaultValue )
	{
		value = defaultValue;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref int value, int defaultValue )
	{
		value = defaultValue;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref short value, short defaultValue )
	{
		value = defaultValue;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref double value, double defaultValue )
	{
		value = defaultValue;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref float value, float defaultValue )
	{
		value = defaultValue;
		return true;
	}

	public bool Serialize( string name, ref string value, string defaultValue )
	{
		value = defaultValue;
		return true;
	}

	public bool Serialize( string name, ref Color value, Color defaultValue )
	{
		value = defaultValue;
		return true;
	}

	/// <summary>
	/// Images are left unchanged.
	/// </summary>
	public bool Serialize( string name, ref Image value, ChartFX.WinForms.Internal.ObjFlags flags )
	{
		return true;
	}

	public bool Serialize( string name, ref Color value )
	{
		return this.Serialize( name, ref value, Color.Empty );
	}

	/// <summary>
	/// Without a default, a string becomes null unless AllowNull is set, in which case it is left
	/// as it is.
	/// </summary>
	bool IPersistBase.Serialize( string name, ref string value )
	{
		if ( ( mFlags & PersFlags.AllowNull ) == 0 )
			value = null;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref Image value )
	{
		return this.Serialize( name, ref value, 0 );
	}

	public object SerializeAsFont( string name, object value, ChartFX.WinForms.Internal.ObjFlags flags )
	{
		return value;
	}

	public Enum SerializeEnum( string name, Enum value, Enum defaultValue )
	{
		return defaultValue;
	}

	Enum IPersistBase.Serialize( string name, Enum value, Enum defaultValue )
	{
        return SerializeEnum(name, value, defaultValue);
	}

	/// <summary>
	/// A nested IPersistable is run through its own load path against this instance, so defaults
	/// reset the whole subtree; the same reference is returned.
	/// </summary>
	public object Serialize( string name, object value, string typeName, ObjFlags flags )
	{
		if ( value != null )
		{
			IPersistable pers = value as IPersistable;
			if ( pers != null )
				pers.Serialize( false, this );
		}
		return value;
	}

    PersFlags IPersistBase.Flags { get { return mFlags; } set { mFlags = value; } }

    /// <summary>
    /// FileContents and FileMask share one field.
    /// </summary>
    int IPersistBase.FileContents { get { return mFileMask; } set { mFileMask = value; } }

    public int FileMask { get { return mFileMask; } set { mFileMask = value; } }

    int IPersistBase.FileVersion { get { return mFileVersion; } set { mFileVersion = value; } }
	
    /// <summary>
    /// The culture stays invariant; assignments are ignored.
    /// </summary>
    CultureInfo IPersistBase.Culture 
    {
        get
        {
            return mCulture;
        }
        set { }
    }

	public bool Start( object objMain, string sSignature, PersFlags flagsInit, EventHandler createDelegate )
	{
		return true;
	}

	public void End()
	{
	}

	public bool CanSerialize( string name )
	{
		return true;
	}

	EventHandler IPersistBase.CreateObjectDelegate { get { return null; } set { } }

	bool IPersistBase.Start( object objMain, string sSignature, PersFlags flagsInit )
	{
		return Start( objMain, sSignature, flagsInit, null );
	}

	/// <summary>
	/// Disposing only calls End, which does nothing.
	/// </summary>
	void IDisposable.Dispose()
	{
		End();
	}

	/// <summary>
	/// Points reset to Point.Empty, while fonts are left unchanged.
	/// </summary>
	bool IPersistBase.Serialize( string name, ref Point value )
	{
		value = Point.Empty;
		return true;
	}

	bool IPersistBase.Serialize( string name, ref Font value )
	{
		return true;
	}

    public bool OpenElement( string name )
    {
        return true;
    }

    public void CloseElement()
    {
    }
}

/// <summary>
/// Stores the SerializationInfo and StreamingContext passed in; the culture starts as invariant.
/// </summary>
internal class PersistBase
{
	protected SerializationInfo info;
	protected StreamingContext context;
	protected PersFlags persistFlags;
	protected int fileMask;
	protected int fileVersionNumber;
	protected CultureInfo cultureInfo;

    public PersistBase(SerializationInfo serializationInfo, StreamingContext streamingContext)
    {
		info = serializationInfo;
		context = streamingContext;
		cultureInfo = CultureInfo.InvariantCulture;
	}

	public PersFlags Flags { get { return persistFlags; } set { persistFlags = value; } }

	public int FileMask { get { return fileMask; } set { fileMask = value; } }

	/// <summary>
	/// FileContents reads and writes the same fileMask as FileMask.
	/// </summary>
	public int FileContents { get { return fileMask; } set { fileMask = value; } }

	public int FileVersion { get { return fileVersionNumber; } set { fileVersionNumber = value; } }

	public CultureInfo Culture { get { return cultureInfo; } set { } }

	/// <summary>
	/// Always returns null; assignments are discarded.
	/// </summary>
	public EventHandler CreateDelegate { get { return null; } set { } }

	/// <summary>
	/// The session methods do nothing; Start and OpenElement always report success.
	/// </summary>
	public bool Start( object objMain, string sSignature, PersFlags flagsInit, EventHandler createDelegate )
	{
		return true;
	}

	public void End()
	{
	}

	public bool OpenElement( string name )
	{
		return true;
	}

	public void CloseElement()
	{
	}
}

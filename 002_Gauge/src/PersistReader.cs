/*
 * Reads values back by name from the SerializationInfo held by the base class, through the same
 * IPersistBase calls the writer uses. Each typed Serialize looks up its name, stores the result in
 * the ref argument and returns true. On a SerializationException it stores the default instead and
 * returns false. Images and fonts go through the object overload, which resolves a type name to a
 * Type and asks the SerializationInfo for a value of that type. Element, start and dispose calls
 * forward to base class members.
 */
using System;
using System.Runtime.Serialization;
using System.Globalization;
using System.Reflection;
using ChartFX.WinForms.Internal;
using Gdi = System.Drawing;

internal sealed class PersistReader : PersistBase, IPersistBase
{
	#region Fields (1) 

	/// <summary>
	/// Set to the executing assembly at construction, and searched first when the object overload
	/// resolves type names.
	/// </summary>
	Assembly _removedAssembly;

	#endregion Fields 

	#region Constructors (1) 

	public PersistReader( SerializationInfo info, 
						 StreamingContext context) : base(info, context)
	{
		_removedAssembly = Assembly.GetExecutingAssembly();
	}

	#endregion Constructors 

	#region Methods (20) 

	public bool Serialize(string name, ref bool v, bool def)
	{
		try
		{
			v = info.GetBoolean(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	bool IPersistBase.Serialize(string name, ref int v, int def)
	{
		try
		{
			v = info.GetInt32(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	bool IPersistBase.Serialize(string name, ref short v, short def)
	{
		try
		{
			v = info.GetInt16(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	bool IPersistBase.Serialize(string name, ref double v, double def)
	{
		try
		{
			v = info.GetDouble(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

 
	bool IPersistBase.Serialize(string name, ref float v, float def)
	{
		try
		{
			v = info.GetSingle(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	public bool Serialize(string name, ref string v, string def)
	{
		try
		{
			v = info.GetString(name);
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	public bool Serialize(string name, ref Gdi.Color v, Gdi.Color def)
	{
		try
		{
			v = (Gdi.Color)info.GetValue(name, def.GetType());
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return false;
		}
	}

	/// <summary>
	/// Returns true even when the type name cannot be resolved and v becomes null.
	/// </summary>
	public bool Serialize(string name, ref Gdi.Image v, ObjFlags flags)
	{
		v = (Gdi.Image)Serialize(name, v, "System.Drawing.Image", flags);
		return true;
	}

	/// <summary>
	/// A missing entry yields Color.Empty.
	/// </summary>
	public bool Serialize(string name, ref Gdi.Color v)
	{
		return this.Serialize(name,ref v, Gdi.Color.Empty);
	}

	/// <summary>
	/// A missing entry yields null.
	/// </summary>
	bool IPersistBase.Serialize(string name, ref string v)
	{
		return this.Serialize(name, ref v, null);
	}


	bool IPersistBase.Serialize(string name, ref Gdi.Image v)
	{
		return this.Serialize(name, ref v, ObjFlags.None);
	}

	public object SerializeAsFont(string name, object o, ObjFlags flags)
	{
		return Serialize(name, o, "System.Drawing.Font", flags);
	}

	/// <summary>
	/// Reads an entry typed as the runtime type of v, so v must not be null; a missing entry
	/// returns def.
	/// </summary>
	public Enum DeserializeEnum(string name, Enum v, Enum def)
	{
		try
		{
			v = (Enum)info.GetValue(name, v.GetType());
			return v;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			v = def;
			return def;
		}
	}

	Enum IPersistBase.Serialize(string name, Enum v, Enum def)
	{
		return this.DeserializeEnum(name, v, def);
	}

	/// <summary>
	/// Example: the type "System.Drawing.Image" is first tried as
	/// "SysaVo.ChartFX.System.Drawing.Image" in the executing assembly, then found in the
	/// System.Drawing assembly. Unlike the typed overloads, a missing entry is not caught here, so
	/// the SerializationException reaches the caller.
	/// </summary>
	public object Serialize(string name, object v, string type, ObjFlags flags)
	{
		// The type name is first resolved in this assembly with the "SysaVo.ChartFX." prefix, then as
		// given in the drawing assembly or the framework; an unknown type gives null rather than an error.
		Type realType = _removedAssembly.GetType("SysaVo.ChartFX." + type);
		if(realType == null && type != null)
			realType = typeof(Gdi.Image).Assembly.GetType(type) ?? Type.GetType(type);

		if(realType == null)
			return null;

		return info.GetValue(name, realType);
	}
 
 
	/// <summary>
	/// Reports false for every name.
	/// </summary>
	public bool CanSerialize(string v)
	{
		return false;
	}

	bool IPersistBase.OpenElement(string name)
	{
		return OpenElement(name);
	}

	void IPersistBase.CloseElement()
	{
		CloseElement();
	}

	bool IPersistBase.Start(object v,
							string name,
							PersFlags flags)
	{
		return Start(v, name, flags, null);
	}
 
	void IDisposable.Dispose()
	{
		End();
	}

	/// <summary>
	/// Unlike the other typed overloads, a missing entry leaves v unchanged rather than assigning a
	/// default, and the method returns false.
	/// </summary>
	bool IPersistBase.Serialize(string name, ref Gdi.Point v)
	{
		try
		{
			v = (Gdi.Point)info.GetValue(name, typeof(Gdi.Point));
			return true;
		}
		catch(System.Runtime.Serialization.SerializationException)
		{
			return false;
		}
	}

	/// <summary>
	/// Resolves "System.Drawing.Font" through the object overload and returns true even when the
	/// result is null.
	/// </summary>
	bool IPersistBase.Serialize(string name, ref Gdi.Font v)
	{
		v = (Gdi.Font)SerializeAsFont(name, v, ObjFlags.None);
		return true;
	}

	#endregion Methods 

	#region Properties (6) 

	/// <summary>
	/// These explicit interface properties forward to the base class properties of the same name.
	/// </summary>
	int IPersistBase.FileContents
	{
		get { return FileContents; }
		set { FileContents = value; }
	}
	PersFlags IPersistBase.Flags
	{
		get { return Flags; }
		set { Flags = value; }
	}
	int IPersistBase.FileVersion
	{
		get { return FileVersion; }
		set { FileVersion = value; }
	}
	CultureInfo IPersistBase.Culture
	{
		get { return Culture; }
		set { Culture = value; }
	}
	EventHandler IPersistBase.CreateObjectDelegate
	{
		get { return CreateDelegate; }
		set { CreateDelegate = value; }
	}


	#endregion Properties 
}

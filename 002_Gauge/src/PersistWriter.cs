/*
 * Writes a positional binary stream through a BinaryWriter. The name and default arguments of each
 * Serialize call are not written, so values are laid out only in call order and must be read back
 * in that order. Start writes a header and records the master object's assembly. Objects then go
 * through Serialize, which writes an id from an ObjectIDGenerator and, on the object's first
 * appearance, its data via WriteData. WriteData picks a collection, array or IPersistable layout,
 * and IPersistable objects call back into this writer for their members. Type and assembly names
 * are written once per stream and then referenced by id.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Drawing.Imaging;
using Gdi = System.Drawing;
using ChartFX.WinForms.Internal;

internal sealed class PersistWriter : PersistBase2, IPersistBase
{
	#region Fields (3) 

	/// <summary>
	/// One generator serves objects, types and assemblies for the writer's lifetime, so ids are
	/// unique per stream and the first GetId call for each value marks its first appearance.
	/// </summary>
	private ObjectIDGenerator objIdGenerator;
	private BinaryWriter bw;
	/// <summary>
	/// Set by Start to the master object's assembly; types from it are written with an empty
	/// assembly name.
	/// </summary>
	private Assembly _removedAssembly;

	#endregion Fields 

	#region Constructors (1) 

	public PersistWriter(Stream stream)
	{
		bw = new BinaryWriter(stream);
		objIdGenerator = new ObjectIDGenerator();
		// Makes GetAssemblyName pass true to DrawingHelpers.GetAssemblyName for every assembly
		// name this writer writes.
		PersistFlags |= PersFlags.AssemblyVersion;
	}

	#endregion Constructors 

	#region Methods (27) 

	public bool Serialize(string name, ref bool v, bool def)
	{
		bw.Write(v);
		return true;
	}

	bool IPersistBase.Serialize(string name, ref int v, int def)
	{
		bw.Write(v);
		return true;
	}

	bool IPersistBase.Serialize(string name, ref short v, short def)
	{
		bw.Write(v);
		return true;
	}

	bool IPersistBase.Serialize(string name, ref double v, double def)
	{
		bw.Write(v);
		return true;
	}

 
	bool IPersistBase.Serialize(string name, ref float v, float def)
	{
		bw.Write(v);
		return true;
	}

	/// <summary>
	/// Layout is byte 1 then a length-prefixed string, or byte 0 alone for null. Example: "ab"
	/// writes 1, 2, 'a', 'b' with the default UTF-8 encoding.
	/// </summary>
	public bool Serialize(string name, ref string v, string def)
	{
		byte i;
		if(v!=null)
			i = ElementBool;
		else
			i = ElementNull;

		bw.Write(i);
		
		if(v!=null)
			bw.Write(v);

		return true;
	}

	/// <summary>
	/// Layout is bytes 1 and 1, then a short: -2 for Color.Empty, the KnownColor value for system
	/// colors, or -1 followed by A, R, G and B bytes. Example: Color.FromArgb(255, 10, 20, 30)
	/// writes 1, 1, -1, 255, 10, 20, 30. Named colors that are not system colors, such as
	/// Color.Red, take the ARGB path.
	/// </summary>
	public bool Serialize(string name, ref Gdi.Color v, Gdi.Color def)
	{
		bw.Write(ElementBool); //is not null
		bw.Write(ElementValue); //simple data
		if(v.IsEmpty)
			bw.Write((short)-2); //empty color
		else
			if(v.IsSystemColor)
				bw.Write((short)v.ToKnownColor()); // system color
			else 
			{
				bw.Write((short)-1);      // this is not system color
				bw.Write(v.A); //serialize argb
				bw.Write(v.R);
				bw.Write(v.G);
				bw.Write(v.B);
			}
	
		return true;
	}

	/// <summary>
	/// Layout is an int byte count then the encoded image, or a single int 0 for null.
	/// </summary>
	public bool Serialize(string name, ref Gdi.Image v, ObjFlags flags)
	{
		if(v!=null)
		{
			MemoryStream mStream = new MemoryStream();
			try
			{
				// Images whose raw format cannot be encoded throw ArgumentException or
				// COMException here and are saved as PNG instead.
				v.Save(mStream, v.RawFormat);
			}
			catch(ArgumentException)
			{
				v.Save(mStream, ImageFormat.Png);
			}
			catch(COMException)
			{
				v.Save(mStream, ImageFormat.Png);
			}
			byte[] b = mStream.ToArray();
			bw.Write(b.Length);
			bw.Write(b);
		}
		else
			bw.Write(0);

		return true;
	}

	public bool Serialize(string name, ref Gdi.Color v)
	{
		return this.Serialize(name,ref v, Gdi.Color.Empty);
	}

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
		Gdi.FontStyle fs;
		Gdi.Font f;
		string fam;
		int i;
		float size;

		// Reference writes the font's id and returns true only on the font's first appearance, so
		// a repeated font writes just its id. The data that follows is int 1, the family name as a
		// marked string, the size in points as a float, and the style as an int.
		if(Reference(o))
		{
			f = (Gdi.Font)o;
			fs = f.Style;
			fam = f.Name;
			i = 1;
			size = f.SizeInPoints;
			((IPersistBase)this).Serialize(name,ref i, 1);//serialize as simple data
			this.Serialize(name,ref fam, null);
			((IPersistBase)this).Serialize(name,ref size, 8);
			WriteEnum(name, fs, Gdi.FontStyle.Regular);
		}
		return o;
	}

	public Enum WriteEnum(string name, Enum v, Enum def)
	{
		// Convert.ToInt32 throws OverflowException for enum values outside the Int32 range.
		bw.Write(Convert.ToInt32(v, CultureValue));
		return v;
	}

	Enum IPersistBase.Serialize(string name, Enum v, Enum def)
	{
		return this.WriteEnum(name, v, def);
	}

	/// <summary>
	/// Data follows the id only on the object's first appearance; a later appearance writes just
	/// the id, and null writes a long 0.
	/// </summary>
	public object Serialize(string name, object v, string type, ObjFlags flags)
	{
		if(Reference(v))
		{
			// A named type or the RealType flag sets UsingTypeProvider, which makes
			// Reference(Type) write false and leave out the type name.
			if(type != null || (flags & ObjFlags.RealType) != 0)
				flags |= ObjFlags.UsingTypeProvider;

			WriteData(name, v, flags);
		}
		return v;
	}

	/// <summary>
	/// The header is the name's characters without a length prefix, a ushort version 0, an int mask
	/// 0, the master assembly's name string, then its namespace or an empty string. It has to come
	/// first so it leads the stream and _removedAssembly is set before type references compare
	/// against it.
	/// </summary>
	public bool Start(object master, string name, PersFlags flags, EventHandler cd)
	{
		ushort ver = 0;
		int mask = 0;
		bw.Write(name.ToCharArray());
		bw.Write(ver); 
		bw.Write(mask);
		_removedAssembly = master.GetType().Assembly;
		bw.Write(GetAssemblyName(_removedAssembly));
		bw.Write(master.GetType().Namespace==null ? string.Empty : master.GetType().Namespace);
		return true;
	}

	public void End()
	{
	}
 
 
	/// <summary>
	/// Reports true for every name.
	/// </summary>
	public bool CanSerialize(string v)
	{
		return true;
	}

	/// <summary>
	/// ObjectIDGenerator never hands out id 0, so the long 0 written for null cannot be confused
	/// with an object id. The returned value is GetId's first-time result: true when this writer
	/// has not seen v before.
	/// </summary>
	private bool Reference(object v)
	{
		if(v == null)
		{
			bw.Write(0L);		//no more data
			return false;
		}

		bool found;
		long id = objIdGenerator.GetId(v, out found);

		// write id of object
		bw.Write(id);		

		return found;
	}

	/// <summary>
	/// Layout is the type's id, then a bool telling whether a type name follows. On the type's
	/// first appearance with that bool true, it adds the assembly id, the assembly name on the
	/// assembly's first appearance (empty for the master's assembly), the namespace, and the rest
	/// of the full name.
	/// </summary>
	private bool Reference(Type t, out long id, ObjFlags flags)
	{
		bool firstEncounter;
		id = objIdGenerator.GetId(t, out firstEncounter);

		bw.Write(id);
		if(id == 0)
			return true;   // no more data


		bool writeTypeName = (flags & ObjFlags.UsingTypeProvider) == 0;
		bw.Write(writeTypeName);

		if(firstEncounter && writeTypeName)
		{
			Assembly assembly = t.Assembly;
			bool assemblyFirstEncounter;
			long assemblyId = objIdGenerator.GetId(assembly, out assemblyFirstEncounter);
			bw.Write(assemblyId);
			if(assemblyFirstEncounter)
				if(assembly == _removedAssembly)
					bw.Write(string.Empty);
				else
					bw.Write(GetAssemblyName(assembly));

			string ns = t.Namespace == null ? string.Empty : t.Namespace; 

			// remove namespace
			string name = t.FullName.Substring(ns.Length);

			bw.Write(ns);
			bw.Write(name);
		}
		// A type first seen with UsingTypeProvider never has its name written later, since only
		// the first encounter can write it.
		return firstEncounter;
	}

	private bool Reference(Type t)
	{
		long dummy; //id
		return Reference(t, out dummy, ObjFlags.None);
	}

	/// <summary>
	/// Writes nothing when v is not IEnumerable. The item type comes from an int indexer named
	/// Item, and without one the items are treated as objects. Layout is a short TypeCode, then for
	/// each item byte 1, an optional index array and the item, ending with byte 0.
	/// </summary>
	private void Collection(Type t, object v, ObjFlags flags)
	{
		IEnumerable ie = v as IEnumerable;
		IListPersist ib = v as IListPersist;

		if(ie != null)
		{
			TypeCode itemType;
			Type it; //type of items

			System.Reflection.PropertyInfo pi = t.GetProperty("Item", new Type[]{typeof(int)});

			if(pi != null)
			{
				it = pi.PropertyType;
				itemType = Type.GetTypeCode(it);
			}
			else
			{
				it = null;
				itemType = TypeCode.Object;
			}
    
			bw.Write((short)itemType);

			int i = 0;
			ObjFlags f = SerializationHelper.GetChildFlags(flags);
        
			foreach(object item in ie)
			{
				bw.Write(ElementBool);
            
				object o = item;
				if(ib != null)
				{
					int[] index;
					// IListPersist maps each enumerated item to an index array and the object to
					// store in its place; a non-null index is written as a value-type array before
					// the item.
					ib.EnumeratedItemToIndex(item, out index, out o);
					if(index != null)
						Serialize(null, index, null, ObjFlags.PersistValueType);
					
				}	            
				// Object items go through Serialize with their position as name, so a shared item
				// is written once and later only by id; typed items are written raw with no type
				// code.
				if(itemType == TypeCode.Object)
					Serialize(i.ToString(CultureValue), o, null, f);
				else
					PersistableData2(o, it, null, false);       
				i++;
			}
			bw.Write(ElementNull); // last item
		}
	}

	/// <summary>
	/// Layout is a bool hasElementType, then, if true, a short element TypeCode and, for object
	/// elements, a type reference. Rank 1 and the length of dimension 0 follow. Int32 and Double
	/// elements are written as raw values; other elements go through PersistableData2, which adds a
	/// type code per element when the element type is known.
	/// </summary>
	private void Array(Type t, object v)
	{
		Type et;           // type of element  
		TypeCode itemType; // type code of element
		Array o = (Array)v          ; // object converted to Array

		bool hasElementType = t.HasElementType;
		bw.Write(hasElementType);
		if(hasElementType)
		{
			et = t.GetElementType();
			itemType = Type.GetTypeCode(et);

			bw.Write((short)itemType);

			if(itemType == TypeCode.Object)
				Reference(et);
		}
		else
		{
			et = null;
			itemType = TypeCode.Object;
		}

		int rank = 1;
		bw.Write(rank);

		int length = o.GetLength(0);
		bw.Write(length);

		switch(itemType)
		{
			case TypeCode.Int32:
				// These casts need a one-dimensional int[] or double[].
				int[] a = (int[])v;
				for(int i=0; i<length; i++)
					bw.Write(a[i]);                
				break;
			case TypeCode.Double:
				double[] b = (double[])v;
				for(int i=0; i<length; i++)
					bw.Write(b[i]);          
				break;
			default:
				foreach(Object item in o)
					PersistableData2(item, et, null, hasElementType);
				break;        
		}

	}

	/// <summary>
	/// A collection writes byte 2 and a type reference before its items, and PersistValueType
	/// writes byte 4 and the array. Otherwise an IPersistable writes 0, then a type reference
	/// unless the collection branch already wrote one, then its members. Any other object writes 3
	/// if it is a collection, else 5, with no further data.
	/// </summary>
	private void WriteData(string name, object v, ObjFlags flags)
	{
		long dummy;
		bool execute = false;
		Type t = v.GetType();

		if((flags & ObjFlags.IsCollection) != 0)
		{
			//--- Write collection
			bw.Write((byte)2);
			Reference(t, out dummy, flags);
			execute = true;
			Collection(t, v, flags);
		}

		if((flags & ObjFlags.PersistValueType) != 0)
		{
			//--- Write array
			bw.Write((byte)4);
			Array(t, v);
		}
		else
		{
		    // Object
			IPersistable ip = v as IPersistable;
			if(ip != null)
			{
				bw.Write(ElementKindNone);
				if(!execute)                             // don't write type again
					Reference(t, out dummy, flags);
			
				// The object calls back into this writer's Serialize overloads, so nested objects
				// share the same id generator and type table.
				ip.Serialize(true, this);
			}
			else
			// not IPersistable
			if((flags & ObjFlags.IsCollection) != 0)
				bw.Write((byte)3);
			else
				bw.Write(ElementKindPersistable);
		}
	}

	/// <summary>
	/// Writes one value: a short TypeCode first when writeType is true, then data chosen by type. A
	/// null value writes only TypeCode.Empty, or nothing when writeType is false.
	/// </summary>
	private void PersistableData2(object v, Type itemType, string name, bool writeType)
	{
		TypeCode itemTypeCode;
		if(v == null)
		{
			itemTypeCode = TypeCode.Empty;	
		}
		else
		{
			if(itemType == null)
			{
				itemType = v.GetType();
			}
		
			itemTypeCode = Type.GetTypeCode(itemType);
		}

		if(writeType)
		{
			bw.Write((short)itemTypeCode);
		}

		if(itemTypeCode == TypeCode.Object)
		{
			if(itemType.IsEnum)
			{
				bw.Write((byte)0);
				Reference(itemType);
				PersistableData2(v, Enum.GetUnderlyingType(itemType), name, writeType);
			}
			else
                if(itemType.IsValueType)
			{
				// Color writes byte 1 and then the full Color layout, which adds its own 1, 1
				// markers.
				if(v is Gdi.Color)
				{
					// serialize Color as value type
					Gdi.Color tmpcolor = (Gdi.Color)v;
					bw.Write(ElementValue);
					this.Serialize(name, ref tmpcolor, Gdi.Color.Empty);
				}
				else
				{
					if(v is Gdi.Point)
					{
						// serialize Point as value type
						Gdi.Point tmppoint = (Gdi.Point)v;
						// Point takes byte 4 then X and Y as ints.
						bw.Write((byte)4);
						bw.Write(tmppoint.X);
						bw.Write(tmppoint.Y);
					}
					else
					{
						// serialize simple value types
						bw.Write(ElementValue);
						// Other structs go through WriteData with no flags, which writes 0, a type
						// reference and members for an IPersistable, or just 5 otherwise.
						WriteData(name, v, ObjFlags.None);
					}

				}
			}
			else
                if(itemType.IsArray)
			{
				// serialize arrays
				bw.Write(ElementArray);        // array data
				Array(itemType, v);
			}
			else
			{
				// serialize objects
				bw.Write(ElementObject);
				// Reference types write byte 2, then their id and, on their first appearance,
				// their data.
				Serialize(name, v, null, ObjFlags.None);
			}
		}
		else
		{
			// serialize primitive types (text, strings, booleans,)
			switch(itemTypeCode)
			{
				case TypeCode.Empty:
					break;

				case TypeCode.Boolean:
					bw.Write((bool)v);
					break;

				case TypeCode.Char:
					bw.Write((char)v);
					break;

				case TypeCode.SByte:
					bw.Write((sbyte)v);
					break;

				case TypeCode.Byte:
					bw.Write((byte)v);
					break;

				case TypeCode.Int16:
					bw.Write((short)v);
					break;

				case TypeCode.UInt16:
					bw.Write((ushort)v);
					break;

				case TypeCode.Int32:
					bw.Write((int)v);
					break;

				case TypeCode.UInt32:
					bw.Write((uint)v);
					break;

				case TypeCode.Int64:
					bw.Write((long)v);
					break;

				case TypeCode.UInt64:
					bw.Write((ulong)v);
					break;

				case TypeCode.Single:
					bw.Write((float)v);
					break;

				case TypeCode.Double:
					bw.Write((double)v);
					break;

				case TypeCode.Decimal:
					bw.Write((decimal)v);
					break;

				case TypeCode.DateTime:
					DateTime dt = (DateTime)v;
					// DateTime is stored through DrawingHelpers.ToOleDate rather than as ticks.
					bw.Write(DrawingHelpers.ToOleDate(dt));
					break;

				case TypeCode.String:
					// Strings here carry no null marker, because a null value already became
					// TypeCode.Empty above.
					bw.Write((string)v);
					break;
			}
		}
	}
 
	bool IPersistBase.OpenElement(string name)
	{
		return OpenElement(name);
	}

	void IPersistBase.CloseElement()
	{
		CloseElement();
	}

	bool IPersistBase.Start(object master, string name, PersFlags flags)
	{
		return Start(master, name, flags, null);
	}

	void IDisposable.Dispose()
	{
		End();
	}

	/// <summary>
	/// Writes X and Y as two ints with no marker, unlike a Point inside PersistableData2.
	/// </summary>
	bool IPersistBase.Serialize(string name, ref Gdi.Point v)
	{
		bw.Write(v.X);
		bw.Write(v.Y);
		return true;
	}

	bool IPersistBase.Serialize(string name, ref Gdi.Font v)
	{
		SerializeAsFont(name, v, ObjFlags.None);
		return true;
	}


	#endregion Methods 

	#region Properties (6) 

	/// <summary>
	/// These explicit interface properties forward to the PersistBase2 properties of the same name.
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

/*
 * Rebuilds chart objects from a binary stream by reading values back in exactly the order they
 * were written, with no field names or checks. Primitives come straight off a BinaryReader.
 * Objects, fonts, types and assemblies are prefixed by an Int64 id that _ptrs maps to instances
 * already built in this pass, so repeated references and cycles resolve to one instance. Start
 * must run first: it checks the header and records the assemblies and namespaces that type lookup
 * later depends on. The private object Serialize reads a flag byte and dispatches to the
 * color/point, array, collection or persistable-object path, and arrays and collections recurse
 * per item through the TypeCode overload.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Every Serialize overload consumes bytes and returns true without validating them, so callers
	/// must ask for fields in the order the writer emitted them; name and default arguments are
	/// unused for primitives.
	/// </summary>
	internal sealed class BinaryPersistReader : ChartPersistBase, ChartFX.WinForms.Internal.IPersistBase
	{
		// Instance Variables
		private BinaryReader					_stream;
		/// <summary>
		/// Maps stream ids to instances created while reading; id 0 always means null and is never
		/// stored.
		/// </summary>
		private ObjectIdMap						_ptrs;
		/// <summary>
		/// Namespace string read by Start; a stored assembly name equal to it resolves to the
		/// current assembly.
		/// </summary>
		private string							_ns;
		/// <summary>
		/// Namespace of the root object's type, used to build implicit type names and to replace
		/// _shortNs in stored namespaces.
		/// </summary>
		private string							_fullNs;
		private string							_shortNs;
		private Assembly						_assem;
		/// <summary>
		/// True when the header's low version byte is 1; it switches type lookup to
		/// ReflectionHelper.GetTypeExactNs.
		/// </summary>
		private bool							_readExactNs;

		public BinaryPersistReader(Stream stream)
		{
			this._stream = new BinaryReader(stream);
			this._ptrs = new ObjectIdMap();
		}

		public bool Serialize(string name, ref bool val, bool defval)
		{
			val = this._stream.ReadBoolean();
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref int val, int defval)
		{
			val = this._stream.ReadInt32();
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref short val, short defval)
		{
			val = this._stream.ReadInt16();
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref double val, double defval)
		{
			val = this._stream.ReadDouble();
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref float val, float defval)
		{
			val = this._stream.ReadSingle();
			return true;
		}
		public bool Serialize(string name, ref string val)
		{
			// A marker byte comes first: 0 means null and nothing follows, anything else means a
			// length-prefixed string follows.
			if (this._stream.ReadByte() != 0)
			{
				val = this._stream.ReadString();
			}
			else
			{
				val = null;
			}
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref System.Drawing.Color val)
		{
			// Colors are stored as a full object record (flag byte 1, subtype 1) and read with ptr
			// 0, so they are never registered in _ptrs.
			val = (System.Drawing.Color)this.Serialize(val, "A", ChartFX.WinForms.Internal.ObjFlags.None, 0);
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref System.Drawing.Point val)
		{
			val.X = this._stream.ReadInt32();
			val.Y = this._stream.ReadInt32();
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref System.Drawing.Image val)
		{
			// Layout is an Int32 byte count followed by the encoded image bytes; a count of 0
			// leaves val null.
			int len = this._stream.ReadInt32();
			if (val != null)
			{
				// The old image is disposed before reading so it is released even when the stream
				// holds no image.
				val.Dispose();
				val = null;
			}
			if (len == 0)
			{
				return true;
			}
			byte[] arr = new Byte[len];
			this._stream.Read(arr, 0, len);
			// The memory stream is left open because Image.FromStream needs its stream for the
			// lifetime of the image.
			System.IO.MemoryStream st = new System.IO.MemoryStream(arr);
			val = System.Drawing.Image.FromStream(st);
			return true;
		}
		bool ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, ref System.Drawing.Font val)
		{
			int num;
			System.Drawing.FontStyle fs;
			string[] sFonts;
			float fSize;

			object obj;
			bool persistByReference;
			long ptr;
			// An id of 0 sets val to null and a known id returns the cached Font; both return
			// false because no font body follows.
			obj = this.GetObjByRef(out persistByReference, out ptr);
			if (!persistByReference)
			{
				val = (Font)obj;
				return false;
			}
			num = 0;
			fSize = 8.0f;
			fs = FontStyle.Regular;
			((IPersistBase)this).Serialize(name, ref num, 1);
			sFonts = new String[num];
			for (int i = 0; i < num; ++i)
			{
				string str = null;
				this.Serialize(name, ref str);
				sFonts[i] = str;
			}
			((IPersistBase)this).Serialize(name, ref fSize, 8.0f);
			fs = (FontStyle)this.ReadEnum(name, fs, FontStyle.Regular);
			val = new Font(sFonts[0], fSize, fs, GraphicsUnit.Point);
			// Registering under the id lets later references to the same font reuse this instance.
			this._ptrs.SetObject(val, ptr);
			return true;

		}
		public Enum ReadEnum(string name, Enum enVal, Enum enDef)
		{
			ulong ul;

			// Int32-backed enums take 4 bytes and every other underlying type takes 8; for example
			// FontStyle reads 4. enVal only supplies the type, and enDef is unused.
			if (Enum.GetUnderlyingType(enVal.GetType()) == typeof(Int32))
			{
				ul = (ulong)this._stream.ReadUInt32();
			}
			else
			{
				ul = (ulong)this._stream.ReadUInt64();
			}
			return (Enum)Enum.ToObject(enVal.GetType(), ul);
		}

		Enum ChartFX.WinForms.Internal.IPersistBase.Serialize(string name, Enum val, Enum defval)
		{
			return this.ReadEnum(name, val, defval);
		}
		public object Serialize(string name, object val, string nsName, ObjFlags flags)
		{
			object ret;
			long ptr;
			bool persistByReference;
			// A 0 id returns null and a known id returns the cached object, and in both cases no
			// object body is read.
			ret = this.GetObjByRef(out persistByReference, out ptr);
			if (!persistByReference)
			{
				return ret;
			}
			// The id is passed on so the new object is registered before its contents are read.
			if (nsName != null)
			{
				// Add the NewByPointer flag
				flags |= ObjFlags.NewByPointer;
			}
			return this.Serialize(val, nsName, flags, ptr);
		}

		public bool Start(object obj, string ns, PersFlags persFlags)
		{
			ushort code;
			int len;
			len = ns.Length;
			// The header starts with the characters of ns; a mismatch returns false with those
			// characters already consumed.
			char[] arr = this._stream.ReadChars(len);
			for (int i = 0; i < len; ++i)
			{
				if (arr[i] != ns[i])
				{
					return false;
				}
			}
			if (obj != null)
			{
				this.SetCurrentAssemblyNamespaces(obj.GetType());
			}
			// The low byte of the UInt16 version code selects compatibility mode, and the
			// following Int32 is read and discarded.
			code = (ushort)this._stream.ReadUInt16();
			this._stream.ReadInt32();
			if ((code & 0xff) == 1)
			{
				this.PersFlags |= ChartFX.WinForms.Internal.PersFlags.BackwardsCompatible;
				this._readExactNs = true;
			}
			else
			{
				this._readExactNs = false;
			}
			_ns = this._stream.ReadString();
			_shortNs = this._stream.ReadString();
			return true;
		}
		private bool SetCurrentAssemblyNamespaces(Type t)
		{
			if (t == null)
			{
				return false;
			}
			this._assem = t.Assembly;
			this._fullNs = t.Namespace;
			return true;
		}
		public void Dispose()
		{
		}
		public bool CanSerialize(string name)
		{
			return false;
		}
		private object GetObjByRef(out bool persistByReference, out long ptr)
		{
			// Three outcomes: id 0 gives null and no reference, a known id gives the cached
			// object, and an unknown id gives null with persistByReference true, meaning the body
			// follows.
			ptr = this._stream.ReadInt64();
			if (ptr == 0)
			{
				persistByReference = false;
				return null;
			}
			object obj = this._ptrs.GetObject(ptr);
			if (obj == null)
			{
				persistByReference = true;
				return null;
			}
			persistByReference = false;
			return obj;
		}
		private Type GetTypeFromPersistStream(object val, string name, out bool persistByReference, out long ptr)
		{
			Type type;
			bool extNs;
			long asemPtr;
			Assembly asem;
			string asemName;
			string ns;
			string nsShort;
			string fullName;
			Type nsType;
			Type[] types;
			int i;
			persistByReference = true;
			ptr = this._stream.ReadInt64();
			if (ptr == 0L)
			{
				return null;
			}

			// First is there an explicit type ?
			type = (Type)this._ptrs.GetObject(ptr);
			// This flag is read even for an already known id, so every non-null type record holds
			// at least the id and this byte.
			extNs = this._stream.ReadBoolean();
			if (type != null)
			{
				persistByReference = false;
				return type;
			}
			if (!extNs)
			{
				// Without an explicit namespace the type is implicit: it is taken from the
				// existing value, or looked up in _assem as _fullNs plus "." plus name.
				if (val == null)
				{
					type = this._assem.GetType(this._fullNs + "." + name);
				}
				else
				{
					type = val.GetType();
				}
				if (type == null)
				{
					Trace.WriteLine(string.Format(CultureInfo.InvariantCulture, "Serializing: Type is null {0}.{1}", this._fullNs, name));
				}
			}
			else
			{
				// The assembly is referenced by id as well; only its first occurrence carries a
				// name, and an empty name or one equal to _ns means the current assembly.
				asemPtr = this._stream.ReadInt64();
				asem = (Assembly)this._ptrs.GetObject(asemPtr);
				if (asem == null)
				{
					asemName = this._stream.ReadString();
					if (asemName.Length == 0 || asemName == this._ns)
					{
						asem = this._assem;
					}
					else
					{
						asem = ReflectionHelper.LoadAssembly(asemName, (this.PersFlags & ChartFX.WinForms.Internal.PersFlags.NoNsConvert) != 0);
					}
					this._ptrs.SetObject(asem, asemPtr);
				}
				// retrieve the fully qualified type name from the file, the namespace may have changed
				ns = this._stream.ReadString();
				nsShort = this._stream.ReadString();

				if (asem != this._assem)
				{
					// The namespace has changed lets try to figure it out
					ns = ReflectionHelper.SwitchToFullNs(ns);
				}
				else
				{
					// All occurrences of the stored short namespace are replaced. For example,
					// with _shortNs "Cfx" and _fullNs "ChartFX.WinForms", "Cfx.Data." becomes
					// "ChartFX.WinForms.Data.".
					ns = ns.Replace(this._shortNs, this._fullNs);
				}
				if (this._readExactNs)
				{
					type = ReflectionHelper.GetTypeExactNs(type, val, asem, nsShort, ns);
				}
				else
				{
					// Namespace and short name are concatenated with no separator added.
					fullName = ns + nsShort;
					type = asem.GetType(fullName);
					if (type == null)
					{
						if (val != null)
						{
							type = val.GetType();
						}
						else
						{
							// As a last resort, every type in the assembly is compared by
							// FullName.
							types = asem.GetTypes();
							for (i = 0; i < types.Length; i++)
							{
								nsType = types[i];
								if (nsType.FullName == fullName)
								{
									type = nsType;
									break;
								}
							}
						}
					}
				}
				if (type == null)
				{
					Trace.WriteLine(string.Format(CultureInfo.InvariantCulture, "Serializing: Type is null {0}{1}", ns, nsShort));
				}
			}
			// Only resolved types are cached under the id, so a failed lookup is not remembered.
			if (type != null)
			{
				this._ptrs.SetObject(type, ptr);
			}
			return type;
		}
		private Type ReadObjType()
		{
			bool persistByReference;
			long ptr;
			return this.GetTypeFromPersistStream(null, null, out persistByReference, out ptr);
		}
		private void ReadPersistableCollection(object val, ObjFlags flags)
		{
			bool serProps;
			System.Reflection.PropertyInfo indexer = null;
			int[] indx;
			object enumVal;
			int i;

			// With Merge, existing items are kept and refilled in place; otherwise the container
			// is emptied first.
			serProps = ((this.PersFlags & ChartFX.WinForms.Internal.PersFlags.Merge) != 0);
			// The item TypeCode is stored once for the whole collection and not per item.
			System.TypeCode code = (System.TypeCode)_stream.ReadInt16();
			ObjFlags enumFlags = ObjFlags.None;
			if ((flags & ObjFlags.Enum) != 0)
			{
				enumFlags = ObjFlags.Enum;
			}
			IListPersist cont = val as IListPersist;
			if (cont != null)
			{
				// Probing with a null item tells whether the container is index-addressed; a null
				// index drops cont, so items fall back to ReflectionHelper.AddItem.
				cont.EnumeratedItemToIndex(null, out indx, out enumVal);
				if (!serProps)
				{
					cont.Clear();
				}
				if (indx == null)
				{
					cont = null;
				}
			}
			else if (serProps)
			{
				if (val != null)
				{
					indexer = val.GetType().GetProperty("Item", new Type[] { typeof(int) });
				}
			}
			else
			{
				ReflectionHelper.ClearCollection(val);
			}

			// read objects
			i = 0;
			// Each item is preceded by a nonzero byte, and a zero byte ends the list.
			while (_stream.ReadByte() != 0)
			{
				object item = null;
				int[] index = null;
				bool readItem = true;
				try
				{
					if (cont != null)
					{
						index = (int[])this.Serialize(null, null, null, ObjFlags.Array);
						if (index == null)
						{
							readItem = false;
						}
						else if (serProps)
						{
							item = cont.ItemFromIndex(index);
						}
					}
					else if (serProps && indexer != null)
					{
						item = indexer.GetValue(val, new object[] { i });
					}
				}
				catch
				{
				}
				if (readItem)
				{
					object serVal = this.Serialize(item, null, code, false, enumFlags);
					// A merged item that already existed was filled in place, so only new or
					// missing items are stored.
					if (!serProps || item == null)
					{
						if (cont != null)
						{
							cont.SetItem(index, serVal);
						}
						else
						{
							ReflectionHelper.AddItem(val, serVal);
						}
					}
				}
				i++;
			}

		}
		private object ReadPersistableArray(System.Array val, ChartFX.WinForms.Internal.ObjFlags flags)
		{
			int count, len;
			Type type;
			System.TypeCode icode;
			ObjFlags enumFlags;
			Array array;
			System.Int32[] intArr;
			double[] dblArr;

			enumFlags = ((flags & ObjFlags.Enum) != 0) ? ObjFlags.Enum : ObjFlags.None;
			// Element type header: a bool, then a TypeCode, then a type record when the code is
			// Object; without the header the type is null.
			bool persisted = this._stream.ReadBoolean();
			if (persisted)
			{
				icode = (System.TypeCode)this._stream.ReadInt16();
				if (icode != System.TypeCode.Object)
				{
					type = ChartPersistBase.TypeFromTypeCode(icode);
				}
				else
				{
					type = this.ReadObjType();
					icode = Type.GetTypeCode(type);
				}
			}
			else
			{
				type = null;
				icode = System.TypeCode.Object;
			}
			this._stream.ReadInt32();
			len = this._stream.ReadInt32();
			array = val;
			// The existing array is reused only when it is read-only and the stored length
			// matches. For example, a read-only array of 5 with a stored len of 5 is filled in
			// place, but a stored len of 6 creates a new array.
			if ((flags & ObjFlags.ReadOnly) == 0 || len != val.Length)
			{
				array = System.Array.CreateInstance(type, len);
			}
			count = 0;
			switch (icode)
			{
				// Int32 and Double elements are stored raw, while every other element carries its
				// own TypeCode.
				case System.TypeCode.Int32:	// indices
					intArr = (Int32[])array;
					while (count < len)
					{
						intArr[count++] = this._stream.ReadInt32();
					}
					break;
				case System.TypeCode.Double:	// doubles
					dblArr = (double[])array;
					while (count < len)
					{
						dblArr[count++] = this._stream.ReadDouble();
					}
					break;
				default:
					while (count < len)
					{
						object obj = null;
						if ((this.PersFlags & ChartFX.WinForms.Internal.PersFlags.Merge) != 0 && val != null && count < val.Length)
						{
							obj = val.GetValue(count);
						}
						array.SetValue(this.Serialize(obj, null, System.TypeCode.Empty, true, enumFlags), count++);
					}
					break;
			}

			return array;
		}

		private System.Drawing.Color ReadColor()
		{
			byte A, R, G, B;
			short knownColor;
			// The Int16 marker selects the format: -1 means four ARGB bytes follow, -2 means
			// Empty, and any other value is a KnownColor.
			knownColor = this._stream.ReadInt16();
			if (knownColor == -1)
			{
				// read RGBA
				A = this._stream.ReadByte();
				R = this._stream.ReadByte();
				G = this._stream.ReadByte();
				B = this._stream.ReadByte();
			}
			else if (knownColor == -2)
			{
				return System.Drawing.Color.Empty;
			}
			else
			{
				return System.Drawing.Color.FromKnownColor((System.Drawing.KnownColor)knownColor);
			}
			// Zero alpha yields Transparent whatever the RGB bytes are.
			if (A == 0)
			{
				return System.Drawing.Color.Transparent;
			}
			return System.Drawing.Color.FromArgb(A, R, G, B);
		}
		private System.Drawing.Point ReadPoint()
		{
			int x, y;
			x = this._stream.ReadInt32();
			y = this._stream.ReadInt32();
			return new System.Drawing.Point(x, y);
		}
		private object Serialize(object val, string name, ObjFlags flags, long ptr)
		{
			object orgVal = val;
			object obj;
			bool persistByRef;
			long typePtr;
			Type type;
			byte bflags;
			IPersistable porg;
			System.Runtime.Serialization.IDeserializationCallback cbor;

			// Existing objects are only reused when merging or when they can't be replaced
			if ((this.PersFlags & ChartFX.WinForms.Internal.PersFlags.Merge) == 0 && (flags & ObjFlags.ReadOnly) == 0)
			{
				val = null;
			}
			// Flag byte: 5 keeps val unchanged, 1 is a color or point, 4 is an array, 2 is a
			// collection, 0 is a persistable object; values other than 5, 1 and 4 continue to type
			// lookup.
			bflags = this._stream.ReadByte();
			if (bflags == 5)
			{
				return val;
			}
			if (bflags == 1)
			{
				// This is a Color or Point
				switch (this._stream.ReadByte())
				{
					case 1:
						return this.ReadColor();
					case 4:
						return this.ReadPoint();
					default:
						return null;
				}
			}
			if (bflags == 4)
			{
				return this.ReadPersistableArray(val as System.Array, flags);
			}

			type = this.GetTypeFromPersistStream(val, name, out persistByRef, out typePtr);
			if (type == null && val == null)
			{
				return null;
			}

			// The existing instance is reused when its type matches or when it is read-only and
			// cannot be replaced.
			if (val != null && (type == val.GetType() || (flags & ObjFlags.ReadOnly) != 0))
			{
				obj = val;
			}
			else
			{
				// A type vetoed by MayCreate is passed on as null, and if no instance is created
				// the caller's original value is used.
				if (type != null && !ReflectionHelper.MayCreate(type, this._assem, bflags == 2))
				{
					type = null;
				}
				obj = ReflectionHelper.CreateInstance(type, ((flags & ObjFlags.Enum) != 0) ? this.CreatedHandler : null, this._assem);
				if (obj == null)
				{
					obj = orgVal;
				}
			}

			// Need to do this first if its a circular reference
			if (ptr != 0)
			{
				// ptr is 0 on the color and TypeCode paths, so those objects are never shared.
				this._ptrs.SetObject(obj, ptr);
			}

			// Check for collection
			if (bflags == 2)
			{
				this.ReadPersistableCollection(obj, flags);
				// After the collection items, a second flag byte selects any further handling.
				bflags = this._stream.ReadByte();
			}

			switch (bflags)
			{
				case 0:
					// Only serialize the object if its persistable
					porg = obj as IPersistable;
					if (porg != null)
					{
						porg.Serialize(false, this);
					}
					break;
				case 1:
					break;
				case 2:
					{
						int index = 0;
						// Each extra item is preceded by a nonzero byte and read as a
						// reference-tracked object; index only supplies the name argument. This
						// path returns early, skipping OnDeserialization.
						while (this._stream.ReadByte() != 0)
						{
							object item = this.Serialize(index.ToString(this.Culture), null, null, ObjFlags.None);
							ReflectionHelper.AddItem(obj, item);
							index += 2;
						}
						return obj;
					}
			}

			// The callback runs only after all contents have been read, so the object sees its
			// final state.
			cbor = obj as System.Runtime.Serialization.IDeserializationCallback;
			if (cbor != null)
			{
				// The obj can re-construct its self in a custom manner,
				// handy in some cases
				cbor.OnDeserialization(null);
			}
			return obj;
		}
		private object Serialize(object val, string name, System.TypeCode code, bool persistTypeCode, ObjFlags flags)
		{
			byte bVal;

			// Collections pass false because their code came from the collection header; array
			// elements pass true and read an Int16 code first.
			if (persistTypeCode)
			{
				code = (System.TypeCode)_stream.ReadInt16();
			}

			switch (code)
			{
				case System.TypeCode.Boolean:
					return this._stream.ReadBoolean();
				case System.TypeCode.Char:
					return this._stream.ReadChar();
				case System.TypeCode.SByte:
					return this._stream.ReadSByte();
				case System.TypeCode.Byte:
					return this._stream.ReadByte();
				case System.TypeCode.Int16:
					return this._stream.ReadInt16();
				case System.TypeCode.UInt16:
					return this._stream.ReadUInt16();
				case System.TypeCode.Int32:
					return this._stream.ReadInt32();
				case System.TypeCode.UInt32:
					return this._stream.ReadUInt32();
				case System.TypeCode.Int64:
					return this._stream.ReadInt64();
				case System.TypeCode.UInt64:
					return this._stream.ReadUInt64();
				case System.TypeCode.Single:
					return this._stream.ReadSingle();
				case System.TypeCode.Double:
					return this._stream.ReadDouble();
				case System.TypeCode.Decimal:
					return this._stream.ReadDecimal();
				case System.TypeCode.DateTime:
					// DateTime is stored as an OLE Automation date double.
					double dt = this._stream.ReadDouble();

					return ChartUtilities.FromOADate(dt);
				case System.TypeCode.String:
					return this._stream.ReadString();

				case System.TypeCode.Object: // this could be anything
					{
						bVal = this._stream.ReadByte();
						switch (bVal)
						{
							case 0: // enum
								{
									bool persistByReference;
									long ptr;
									Type possibleEnum = this.GetTypeFromPersistStream(val, null, out persistByReference, out ptr);
									// An enum is stored as its type record followed by the
									// underlying value with its own type code.
									return Enum.ToObject(possibleEnum, this.Serialize(null, name, System.TypeCode.Empty, true, flags));
								}
							case 1:
								return this.Serialize(val, null, ObjFlags.None, 0L);
							case 3:
								return this.ReadPersistableArray(null, ObjFlags.None);
							case 4:
								return this.ReadPoint();
							default:	// it chose not to persist it, it should know how to recreate it
								// Other markers go through the reference-tracked reader, so an
								// object id is read first.
								return this.Serialize(name, val, null, flags);
						}
					}

				default:
					// Codes such as Empty and DBNull read nothing and yield null.
					return null;
			}

		}

	}

}

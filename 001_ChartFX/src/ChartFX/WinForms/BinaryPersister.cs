/*
 * Writes a chart object graph to a stream as untagged binary through one BinaryWriter. The
 * IPersistBase calls ignore their names and defaults and write each value in a fixed layout, so a
 * reader must make the same calls in the same order. Start must run first: it writes the header
 * and records the assembly whose name later type records shorten to an empty string. Objects,
 * types and assemblies share one ObjectIDGenerator id space, and SerializeRef and SerializeType
 * write an id every time but the full content only the first time it is seen.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Drawing;
using System.Reflection;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	#region BinaryPersister

	sealed class BinaryPersister : ChartPersistBase, IPersistBase
	{
		#region Constructor

		public BinaryPersister(Stream stream)
		{
			_Writer = new BinaryWriter(stream);
			_Serializer = new ObjectIDGenerator();
			// The version flag makes GetAssemblyName include the version in every assembly name
			// written.
			_Flags |= PersFlags.Version;
		}

		#endregion

		#region Utilities

		private string GetAssemblyName(Assembly assembly)
		{
			return ReflectionHelper.GetFormatedAssemblyName(assembly, (_Flags & PersFlags.Version) != 0);
		}

		#endregion

		#region IPersistBase Members

		/// <summary>
		/// Every value is written whatever its default, so a reader must read one for each call;
		/// the same holds for the other scalar overloads.
		/// </summary>
		public bool Serialize(string name, ref bool value, bool defValue)
		{
			_Writer.Write(value);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref int value, int defValue)
		{
			_Writer.Write(value);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref short value, short defValue)
		{
			_Writer.Write(value);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref double value, double defValue)
		{
			_Writer.Write(value);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref float value, float defValue)
		{
			_Writer.Write(value);
			return true;
		}

		/// <summary>
		/// A presence byte comes first, 1 then the length-prefixed text, or 0 alone for null.
		/// </summary>
		public new bool Serialize(string name, ref string value)
		{
			if (value != null)
			{
				_Writer.Write((byte)1);
				_Writer.Write(value);
			}
			else
				_Writer.Write((byte)0);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref Color value)
		{
			// Two leading 1 bytes come before the short colour marker.
			_Writer.Write((byte)1);
			_Writer.Write((byte)1);

			// The marker is -2 for an empty colour, the KnownColor number for a system colour, or
			// -1 followed by A, R, G and B bytes.
			if (value.IsEmpty)
				_Writer.Write((short)-2);
			else
			{
				if (value.IsSystemColor)
					_Writer.Write((short)(int)value.ToKnownColor());
				else
				{
					_Writer.Write((short)-1);
					_Writer.Write(value.A);
					_Writer.Write(value.R);
					_Writer.Write(value.G);
					_Writer.Write(value.B);
				}
			}
			return true;
		}

		bool IPersistBase.Serialize(string name, ref Point value)
		{
			_Writer.Write(value.X);
			_Writer.Write(value.Y);
			return true;
		}

		bool IPersistBase.Serialize(string name, ref Image image)
		{
			#region Bitmaps serialization

			// The image is stored as an int byte count followed by the encoded bytes; null gives a
			// count of 0 and no bytes.
			if (image != null)
			{
				MemoryStream mem = new MemoryStream();
				try
				{
					image.Save(mem, image.RawFormat);
				}
				catch (System.ArgumentException)
				{
					// If the image cannot be saved in its own raw format, it is saved as PNG
					// instead.
					image.Save(mem, System.Drawing.Imaging.ImageFormat.Png);
				}
				catch (System.Runtime.InteropServices.COMException)
				{
					image.Save(mem, System.Drawing.Imaging.ImageFormat.Png);
				}

				byte[] buffer = mem.ToArray();
				_Writer.Write(buffer.Length);
				_Writer.Write(buffer);
			}
			else
				_Writer.Write((int)0);

			#endregion

			return true;
		}

		bool IPersistBase.Serialize(string name, ref Font value)
		{
			// Only the first occurrence of a font writes its fields; later occurrences write just
			// the reference id.
			if (SerializeRef(value))
			{
				#region Font serialization

				FontStyle style = value.Style;
				string fontName = value.Name;
				// The unit is always written as 1 with the size in points, whatever unit the font
				// was created with.
				int sizeUnit = 1;
				float size = value.SizeInPoints;

				((IPersistBase)this).Serialize(name, ref sizeUnit, 1);
				Serialize(name, ref fontName);
				((IPersistBase)(this)).Serialize(name, ref size, 8.0f);
				SerializeEnum(name, style, FontStyle.Regular);

				#endregion
			}

			return true;
		}

		public System.Enum SerializeEnum(string name, System.Enum value, System.Enum defValue)
		{
			#region Serialize

			// Enums backed by int are written as 4 bytes; all other underlying types are widened
			// to an 8-byte long, so a byte-backed enum also takes 8 bytes.
			if (System.Enum.GetUnderlyingType(value.GetType()) == typeof (int))
				_Writer.Write(Convert.ToInt32(value, _Culture));
			else
				_Writer.Write(Convert.ToInt64(value, _Culture));

			#endregion

			return value;
		}

		System.Enum IPersistBase.Serialize(string name, System.Enum value, System.Enum defValue)
		{
			return SerializeEnum(name, value, defValue);
		}

		public object Serialize(string name, object value, string objName, ObjFlags objFlags)
		{
			if (SerializeRef(value))
			{
				// A named object is marked so that SerializeType does not write its assembly,
				// namespace or name.
				if (objName != null)
					objFlags |= ObjFlags.NoDynamicSerialization;

				ObjectSerializer(value, objFlags);
			}

			return value;
		}

		public bool Start(object parent, string rootName, PersFlags flags)
		{
			#region Serialize root header

			ushort versionMajor = 0x0000;
			int versionMinor = 0x00000000;
 
			// The root name is written as raw characters with no length prefix, followed by two
			// zero version fields of 2 and 4 bytes.
			_Writer.Write(rootName.ToCharArray());
			_Writer.Write(versionMajor);
			_Writer.Write(versionMinor);

			Type type = parent.GetType();
			_LocalAssembly = type.Assembly;
			_Writer.Write(GetAssemblyName(_LocalAssembly));

			string parentNamespace = type.Namespace;

			if (parentNamespace == null)
				parentNamespace = String.Empty;

			_Writer.Write(parentNamespace);

			#endregion

			return true;
		}

		public void Dispose()
		{
			// Only flushes the writer; the stream itself is not closed here.
			_Writer.Flush();
		}

		public bool CanSerialize(string name)
		{
			return true;
		}

		#endregion

		#region Core serialization logic

		private bool SerializeRef(object value)
		{
			// Null is written as id 0, which ObjectIDGenerator never assigns, and returns false so
			// the caller writes nothing more.
			if (value == null)
			{
				_Writer.Write((long)0);
				return false;
			}

			bool firstTime;
			long id = _Serializer.GetId(value, out firstTime);

			_Writer.Write(id);

			return firstTime;
		}

		private bool SerializeType(Type type, out long typeId,  ObjFlags flags)
		{
			long assemblyId;
			bool firstTime;
			bool assemblyFirstTime;
			Assembly asm;

			typeId = _Serializer.GetId(type, out firstTime);
			// The type id and a flag byte are always written; the assembly, namespace and name
			// follow only for a type's first occurrence when the flag is set.
			_Writer.Write(typeId);

			if (typeId == 0)
				return true;

			bool serialize = ((flags & ObjFlags.NoDynamicSerialization) == 0);
			_Writer.Write(serialize);

			if (firstTime && serialize)
			{
				asm = type.Assembly;

				assemblyId = _Serializer.GetId(asm, out assemblyFirstTime);
				_Writer.Write(assemblyId);

				if (assemblyFirstTime)
				{
					// The assembly recorded by Start is written as an empty name, because the
					// header already names it.
					if (asm == _LocalAssembly)
						_Writer.Write(String.Empty);
					else
						_Writer.Write(GetAssemblyName(asm));
				}

				string @namespace = type.Namespace;

				if (@namespace == null)
					@namespace = String.Empty;

				_Writer.Write(@namespace);

				string name = type.FullName;
				// The part of the full name after the namespace is written, including the leading
				// dot, for example ".Series" from "A.B.Series". A type with no namespace is
				// written with an empty namespace and its whole full name.
				_Writer.Write(name.Substring(@namespace.Length));
			}

			return firstTime;
		}
		
		private bool SerializeType(Type type)
		{
			long id;

			return SerializeType(type, out id, 0);
		}

		private void SerializeListType(System.Type parentType, object value)
		{
			System.Collections.IEnumerable enumerable = value as System.Collections.IEnumerable;
			IListPersist persister = value as IListPersist;

			if (enumerable == null)
				return;

			#region Indexer property

			// The element type code comes from an int indexer named Item, or Object when there is
			// none.
			PropertyInfo indexer = parentType.GetProperty("Item", new Type[] { typeof (int)});
			System.Type collectionType;
			TypeCode enumType;

			if (indexer != null)
			{
				collectionType = indexer.PropertyType;
				enumType = System.Type.GetTypeCode(collectionType);
			}
			else
			{
				collectionType = null;
				enumType = TypeCode.Object;
			}

			#endregion

			_Writer.Write((short)enumType);

			int index = 0;

			System.Collections.IEnumerator e = enumerable.GetEnumerator();

			using (e as IDisposable)
			{
				while (e.MoveNext())
				{
					value = e.Current;

					// Each item is preceded by a 1 byte and the list is closed by a 0 byte.
					_Writer.Write((byte)(1));

					object enumValue = value;
					bool listPersist = true;

					if (persister != null)
					{
						int[] index2;

						// For an IListPersist list, the index array is written first; a null index
						// array means the item value itself is not written.
						persister.EnumeratedItemToIndex(value, out index2, out enumValue);

						Serialize(null, index2, null, ObjFlags.ArrayElement);

						if (index2 == null)
							listPersist = false;
					}

					if (listPersist)
						Serialize(enumValue, collectionType, null, false);

					++index;
				}
			}

			_Writer.Write((byte)(0));
		}

		#region  Serialization core

		private void Serialize(Type type, object value)
		{
			Array array;
			int length;
			bool hasElementType;
			Type elementType;
			TypeCode arrayType;

			array = (Array)value;
			hasElementType = type.HasElementType;

			// The array layout is a has-element-type flag, the element type code plus the type
			// record for Object elements, the number 1, the length of dimension 0, then the items.
			_Writer.Write(hasElementType);

			if (hasElementType)
			{
				elementType = type.GetElementType();
				arrayType = System.Type.GetTypeCode(elementType);

				_Writer.Write((short) arrayType);

				if (arrayType == TypeCode.Object)
					SerializeType(elementType);
			}
			else
			{
				elementType = null;
				arrayType = TypeCode.Object;
			}

			_Writer.Write((int) 1);

			length = array.GetLength(0);
			_Writer.Write(length);

			// Int32 and Double arrays are written as raw values with no per-item type code.
			if (arrayType == TypeCode.Int32)
			{
				int[] itemsInt = (int[])value;

				for (int i = 0; i < length; i++)
					_Writer.Write(itemsInt[i]);
			}
			else
			if (arrayType == TypeCode.Double)
			{
				double[] itemsDouble = (double[])value;

				for (int i = 0; i < length; i++)
					_Writer.Write(itemsDouble[i]);
			}
			else
			{
				System.Collections.IEnumerator e = array.GetEnumerator();

				using (e as IDisposable)
				{
					while (e.MoveNext())
					{
						object arrayValue = e.Current;
						Serialize(arrayValue, elementType, null, hasElementType);
					}
				}
			}
		}

		private void ObjectSerializer(object value, ObjFlags objFlags)
		{
			bool typeWritten = false;
			Type type = value.GetType();
			long typeID;

			// A flattenable object writes marker 2, its type and its list items, then falls
			// through to write its own fields or a closing marker.
			if ((objFlags & ObjFlags.Flattenable) != 0)
			{
				#region Flattenable

				_Writer.Write((byte)(2));
				SerializeType(type, out typeID, objFlags);
				typeWritten = true;
				SerializeListType(type, value);

				#endregion
			}

			if ((objFlags & ObjFlags.ArrayElement) != 0)
			{
				#region Array

				_Writer.Write((byte)(4));
				Serialize(type, value);

				return;

				#endregion
			}

			IPersistable persistable = value as IPersistable;

			if (persistable != null)
			{
				#region Persistent

				// Marker 0 means the object writes its own fields through IPersistable.Serialize,
				// using this persister.
				_Writer.Write((byte)(0));

				if (!typeWritten)
					SerializeType(type, out typeID, objFlags);

				persistable.Serialize(true, this);

				return;

				#endregion
			}

			// Marker 3 closes a flattenable object that is not IPersistable; marker 5 means
			// nothing was written for the object.
			if ((objFlags & ObjFlags.Flattenable) != 0)
				_Writer.Write((byte)(3));
			else
				_Writer.Write((byte)(5));
		}

		private void Serialize(object value, Type type, string name, bool serializeType)
		{
			TypeCode typeCode;

			// A null value takes TypeCode.Empty and writes only the optional type code.
			if (value == null)
				typeCode = TypeCode.Empty;
			else
			{
				if (type == null)
					type = value.GetType();

				typeCode = Type.GetTypeCode(type);
			}

			if (serializeType)
				_Writer.Write((short)typeCode);

			if (typeCode == TypeCode.Object)
			{
				// An enum writes marker 0, its type, then its underlying value; with serializeType
				// an int-backed enum writes short 1 (Object), byte 0, the type record, short 9
				// (Int32) and the int.
				if (type.IsEnum)
				{
					_Writer.Write((byte)(0));

					SerializeType(type);
					Serialize(value, System.Enum.GetUnderlyingType(type), name, serializeType);
				}
				else
				if (type.IsValueType)
				{
					if (value is Color)
					{
						#region Store colors

						Color color = (Color)value;

						_Writer.Write((byte)(1));

						IPersistBase persist = this;

						persist.Serialize(name, ref color);

						#endregion
					}
					else
					if (value is Point)
					{
						Point point = (Point)value;

						_Writer.Write((byte)(4));

						_Writer.Write((Int32)(point.X));
						_Writer.Write((Int32)(point.Y));
					}
					else
					{
						// Other structs also use marker 1 and go through ObjectSerializer, so a
						// non-IPersistable struct writes 1 and then 5.
						_Writer.Write((byte)(1));
						ObjectSerializer(value, ObjFlags.None);
					}
				}
				else
				if (type.IsArray)
				{
					_Writer.Write((byte)(3));
					Serialize(type, value);
				}
				else
				{
					// A class instance is written through the reference path, so a repeated object
					// writes only its id.
					_Writer.Write((byte)(2));
					Serialize(name, value, null, 0);
				}

				return;
			}

			switch (typeCode)
			{
				case TypeCode.Boolean:
					_Writer.Write((bool)(value));
					break;

				case TypeCode.Char:
					_Writer.Write((char)(value));
					break;

				case TypeCode.SByte:
					_Writer.Write((SByte)(value));
					break;

				case TypeCode.Byte:
					_Writer.Write((byte)(value));
					break;

				case TypeCode.Int16:
					_Writer.Write((Int16)(value));
					break;

				case TypeCode.UInt16:
					_Writer.Write((UInt16)(value));
					break;

				case TypeCode.Int32:
					_Writer.Write((Int32)(value));
					break;

				case TypeCode.UInt32:
					_Writer.Write((UInt32)(value));
					break;

				case TypeCode.Int64:
					_Writer.Write((Int64)(value));
					break;

				case TypeCode.UInt64:
					_Writer.Write((UInt64)(value));
					break;

				case TypeCode.Single:
					_Writer.Write((float)(value));
					break;

				case TypeCode.Double:
					_Writer.Write((double)(value));
					break;

				case TypeCode.Decimal:
					_Writer.Write((Decimal)(value));
					break;

				case TypeCode.DateTime:
					DateTime date = (DateTime)(value);
					// Dates are written as whatever ChartUtilities.EncodeDate returns for them.
					_Writer.Write(ChartUtilities.EncodeDate(date));
					break;

				case TypeCode.String:
					// Unlike the public string overload, there is no presence byte here, because
					// null has already become TypeCode.Empty.
					_Writer.Write((string)(value));
					break;

				default:
					break;
			}
		}

		#endregion

		#endregion

		#region Internal structures

		BinaryWriter _Writer;
		/// <summary>
		/// The same generator numbers objects, types and assemblies, so their ids never collide.
		/// </summary>
		ObjectIDGenerator _Serializer;
		Assembly _LocalAssembly;

		#endregion
	}

	#endregion
}

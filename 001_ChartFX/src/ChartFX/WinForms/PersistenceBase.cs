/*
 * Reads persisted chart settings from a hierarchical store back into objects; a derived reader
 * supplies the store access through the abstract hooks (ReadValue, FindElement, CreateObject,
 * ReleaseObject, ReadAttribute, GetSubKeyNames), while this base parses the text into typed
 * values. Nested elements live on a stack: OpenElement pushes and CloseElement pops and releases,
 * so every successful open must be paired with a close. VarSerialize works out an object's type,
 * creates it, passes collections and arrays to their helpers, and then lets an IPersistable object
 * read its own members back through this same instance. Each object it returns is appended to an
 * object map so later Reference entries can point to it by position; Start empties that map.
 */
using System;
using System.Reflection;
using System.Globalization;
using System.Collections;
using System.ComponentModel;
using ChartFX.WinForms.Internal;
using System.Drawing;

namespace ChartFX.WinForms
{
	abstract internal class PersistenceBase : IPersistBase
	{
		/// <summary>
		/// Assembly used to resolve type names; an "assembly" attribute replaces it for one nested
		/// object, and the previous value is kept in _assemblyentries.
		/// </summary>
		Assembly _assemblyEntry;
		/// <summary>
		/// Assembly of the object given to the constructor, passed to MayCreate and Instantiate as
		/// the creating assembly.
		/// </summary>
		Assembly _assemblyThis;
		string _namepace;
		Stack _assemblyentries;
		PersFlags _flags;
		int _filecontents;
		int _fileversion;
		EventHandler _createObjectDelegate;
		FlagsPersistStore _persistStore;
		CultureInfo _culture;
		/// <summary>
		/// Name prefix built up while Inline objects are read; exposed to derived readers through
		/// CurrentName.
		/// </summary>
		string _sectionaddress;
		Stack _elements;
		/// <summary>
		/// Objects in the order VarSerialize recorded them; a Reference entry stores an index into
		/// this list.
		/// </summary>
		ArrayList _objectmap;

		protected PersistenceBase()
			: this( null, null )
		{
		}

		/// <summary>
		/// The namespace of obj's type plus a dot is later prefixed to short type names given to
		/// VarSerialize. When culture is null, the current culture is used for all number parsing.
		/// </summary>
		protected PersistenceBase( object obj, CultureInfo culture )
		{
			this._culture = culture != null ? culture : CultureInfo.CurrentCulture;
			if (obj != null)
			{
				Type type = obj.GetType();
				_namepace = type.Namespace;
				_namepace += ".";
				_assemblyThis = _assemblyEntry = type.Assembly;
				_assemblyentries = new Stack();
			}
			this._flags = PersFlags.Copy | PersFlags.Strict;
			this._elements = new Stack( );
			this._objectmap = new ArrayList( );
		}

		public virtual bool Start( object obj, string url, PersFlags flags )
		{
			_objectmap.Clear( );
			return true;
		}

		/// <summary>
		/// Enumerates the open-element stack from the top down and finalizes each entry without
		/// popping it.
		/// </summary>
		public virtual void CloseAll()
		{
			foreach(object element in _elements)
			{
				if(element!=null)
					FinalizeObject( element );
			}
		}

		public void Dispose()
		{
			CloseAll();
			if (_persistStore != null)
				_persistStore.Dispose();
		}

		protected string CurrentName
		{
			get { return _sectionaddress; }
		}

		abstract protected string ReadValue( string name );
		abstract protected object CreateObject( object parent );
		abstract protected void ReleaseObject( object element );
		abstract protected string GetElementName( object element );
		abstract protected object FindElement( string name );
		abstract protected void FinalizeObject( object element );
		abstract protected string ReadAttribute( string name );
		abstract protected IEnumerable GetSubKeyNames();

		/// <summary>
		/// Every typed reader follows one rule: when the value is missing, Strict leaves val
		/// unchanged and a cleared Strict assigns the default; in both cases the result is false.
		/// The return value is true whenever text exists, even if ChartUtilities.TryParse could not
		/// parse it.
		/// </summary>
		public bool Serialize( string url, ref bool val, bool defaultVal )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = defaultVal;
				return false;
			}
			ChartUtilities.TryParse( text, out val );
			return true;
		}

		bool IPersistBase.Serialize( string url, ref int val, int defaultVal )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = defaultVal;
				return false;
			}
			// Parsing uses the reader's culture; text that is not a valid Int32 throws instead of
			// falling back to the default.
			val = Int32.Parse( text, _culture );
			return true;
		}

		bool IPersistBase.Serialize( string url, ref short val, short defaultVal )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = defaultVal;
				return false;
			}
			val = Int16.Parse( text, _culture );
			return true;
		}

		bool IPersistBase.Serialize( string url, ref double val, double defaultVal )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = defaultVal;
				return false;
			}
			val = Double.Parse( text, _culture );
			return true;
		}

		bool IPersistBase.Serialize( string url, ref float val, float defaultVal )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = defaultVal;
				return false;
			}
			val = float.Parse( text, _culture );
			return true;
		}

		public bool Serialize( string url, ref string val )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = null;
				return false;
			}
			val = text;
			return true;
		}

		bool IPersistBase.Serialize( string url, ref Color val )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = Color.Empty;
				return false;
			}
			val = ChartUtilities.ParseColor(text);
			return true;
		}

		bool IPersistBase.Serialize( string url, ref Point val )
		{
			string text = ReadValue( url );
			if(text==null)
			{
				if ( ( _flags & PersFlags.Strict ) == 0 )
					val = Point.Empty;
				return false;
			}
			val = ChartUtilities.ParsePoint(text);
			return true;
		}

		/// <summary>
		/// Reads a file path as a string value, disposes any image already held, then loads the
		/// image from that path.
		/// </summary>
		bool IPersistBase.Serialize( string url, ref Image val )
		{
			string pathname = null;
			if (!this.Serialize(url, ref pathname)) return false;

			if (val != null)
			{
				val.Dispose();
			}
			val = Image.FromFile( pathname );

			return false;
		}

		/// <summary>
		/// Opens a sub-element named url and reads Name, Size, Bold, Italic, Underline and
		/// Strikeout inside it. The existing font, or Arial 8 regular, supplies starting values, so
		/// under Strict any missing attribute keeps the old setting; for example, an italic font
		/// with only Bold=true stored becomes Bold|Italic.
		/// </summary>
		bool IPersistBase.Serialize( string url, ref Font font )
		{
			bool bold;
			bool italic;
			bool underline;
			bool strikeout;
			float nSize;
			System.Drawing.FontStyle style = System.Drawing.FontStyle.Regular;
			if(!OpenElement(url))
			{
				return false;
			}
			bold = false;
			italic = false;
			underline = false;
			strikeout = false;
			nSize = 8;
			if(font!=null)
			{
				// url is reused from here on to hold the face name.
				url = font.Name;
				bold = font.Bold;
				italic = font.Italic;
				underline = font.Underline;
				strikeout = font.Strikeout;
				nSize = font.Size;
			}
			else
			{
				url = "Arial";
			}
			Serialize("Name",ref url);
			// When Strict is cleared and Name is missing, Serialize sets the name to null, so it
			// is reset to Arial.
			if(url==null)
				url = "Arial";
			((IPersistBase)this).Serialize("Size",ref nSize,8);
			Serialize("Bold",ref bold,false);
			Serialize("Italic",ref italic,false);
			Serialize("Underline",ref underline,false);
			Serialize("Strikeout",ref strikeout,false);
			style = System.Drawing.FontStyle.Regular;
			if(bold)
				style |= System.Drawing.FontStyle.Bold;
			if(italic)
				style |= System.Drawing.FontStyle.Italic;
			if(underline)
				style |= System.Drawing.FontStyle.Underline;
			if(strikeout)
				style |= System.Drawing.FontStyle.Strikeout;

			font = new System.Drawing.Font( url, nSize ,style, GraphicsUnit.Point);
			CloseElement();
			return true;
		}

		/// <summary>
		/// Parsing ignores case and uses val's runtime type, so val must be non-null;
		/// comma-separated flag names such as "Bold, Italic" combine as in Enum.Parse.
		/// </summary>
		public Enum ParseEnum( string url, Enum val, Enum defaultVal )
		{
			string content = ReadValue( url );
			if(content==null)
			{
				if ( ( _flags & PersFlags.Strict ) != 0 )
					return val;
				return defaultVal;
			}
			return (Enum)Enum.Parse(val.GetType(),content,true);
		}

		Enum IPersistBase.Serialize( string url, Enum val, Enum defaultVal )
		{
			return ParseEnum(url,val,defaultVal);
		}

		public object Serialize( string url, object obj, string type, ObjFlags fobj )
		{
			return VarSerialize( url, obj, type, fobj );
		}

		PersFlags IPersistBase.Flags
		{
			get
			{
				return _flags;
			}
			set
			{
				_flags = value;
			}
		}

		int IPersistBase.FileContents
		{
			get
			{
				return _filecontents;
			}
			set
			{
				_filecontents = value;
			}
		}

		int IPersistBase.FileVersion
		{
			get
			{
				return _fileversion;
			}
			set
			{
				_fileversion = value;
			}
		}

		CultureInfo IPersistBase.Culture
		{
			get
			{
				return _culture;
			}
			set
			{
				_culture = value;
			}
		}

		public bool CanSerialize( string url )
		{
			return ( ( ReadValue( url ) != null ) ? true : false );
		}

		EventHandler IPersistBase.CreateObjectDelegate
		{
			get
			{
				return _createObjectDelegate;
			}
			set
			{
				_createObjectDelegate = value;
			}
		}

		/// <summary>
		/// Pushes only when the element is found and CreateObject returns non-null; on false
		/// nothing is pushed, and the caller must not call CloseElement.
		/// </summary>
		public bool OpenElement( string url )
		{
			object name;
			object newname;
			name = FindElement( url );
			if(name!=null)
			{
				newname = CreateObject( name );
				if(newname!=null)
				{
					_elements.Push( newname );
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Pops the innermost element; calling this with no open element throws
		/// InvalidOperationException from Stack.Pop.
		/// </summary>
		public void CloseElement()
		{
			object topname;
			topname = _elements.Pop();
			ReleaseObject( topname );
		}
		
		/// <summary>
		/// Fills a collection from the current element's ITEM children, whose names are compared
		/// without regard to case. Nested items inherit only the Final flag.
		/// </summary>
		object VarSerialize( object obj, Type type, ObjFlags fobj )
		{
			ObjFlags childFlags = fobj & ObjFlags.Final;
			IListPersist list = obj as IListPersist;
			if(list!=null)
			{
				// GetIndexes returns the index attribute names and their count; with indexes
				// {"row","col"} and attributes row=2 col=5, ints becomes {2,5}.
				string[] indexes;
				int length = list.GetIndexes(out indexes);
				int[] ints = new int[length];
				foreach(object index in GetSubKeyNames())
				{
					string name = GetElementName( index );
					if(string.Compare(name,"ITEM",true, _culture)!=0)
						continue;
					object elem = CreateObject( index );
					int idx = 0;
					foreach(string indexer in indexes)
					{
						string content = ReadAttribute( indexer );
						// Stops at the first missing index attribute; the item is then skipped
						// because idx is below length.
						if(content==null)
							break;
						ints[idx ++] = Int32.Parse( content, _culture );
					}
					if(idx==length)
					{
						object child = list.ItemFromIndex(ints);
						VarSerialize( null, child, null, childFlags );
					}
					ReleaseObject( elem );
				}
				return obj;
			}
			if(type==null)
				type = obj.GetType();
			Type itemType = null;
			// Unless Disable is set, the item type comes from the type's Item indexer; a type with
			// no Item property is returned unchanged.
			if((fobj & ObjFlags.Disable)==0)
			{
				PropertyInfo pi = type.GetProperty( "Item" );
				if(pi==null)
					return obj;
				itemType = pi.PropertyType;
			}
			// Existing items are cleared first, so stored items replace the contents instead of
			// being added to them.
			ReflectionHelper.ClearItems( obj );
			foreach(object index in GetSubKeyNames())
			{
				string name = GetElementName( index );
				if(string.Compare(name,"ITEM",true, _culture)!=0)
					continue;
				object elem = CreateObject( index );
				object item = null;
				// Convertible item types are converted from the ITEM element's own value; other
				// items are instantiated and filled recursively.
				if(itemType!=null && ReflectionHelper.IsConvertible(itemType))
				{
					TypeConverter converter = TypeDescriptor.GetConverter(itemType);
					string content = ReadValue( null );
					item = converter.ConvertFrom(null, _culture, content);
				}
				else
				{
					if(itemType!=null)
						item = ReflectionHelper.Instantiate( itemType, _createObjectDelegate, _assemblyThis );
					item = VarSerialize( null, item, null, childFlags );
				}
				if(item!=null)
					ReflectionHelper.AddItem( obj, item );
				ReleaseObject( elem );
			}
			return obj;
		}

		/// <summary>
		/// Reads every child element as one array entry placed at its "index" attribute; a missing
		/// or non-numeric index counts as 0.
		/// </summary>
		object VarSerializeArray( object obj )
		{
			int maxpos = -1;
			Array arr = obj as Array;
			if(arr==null)
				return obj;
			Type type = arr.GetType().GetElementType();
			ArrayList vals = new ArrayList();
			ArrayList positions = new ArrayList();
			foreach(object index in GetSubKeyNames())
			{
				object elem = CreateObject( index );
				int pos;
				try{
					pos = Int32.Parse( ReadAttribute( "index" ), _culture );
				}catch(FormatException){
					pos = 0;
				}catch(ArgumentNullException){
					pos = 0;
				}
				if(pos>maxpos)
					maxpos = pos;
				positions.Add(pos);
				object val = null;
				if(ReflectionHelper.IsConvertible(type))
				{
					TypeConverter converter = TypeDescriptor.GetConverter(type);
					string content = ReadValue( null );
					val = converter.ConvertFrom(null, _culture, content);
				}
				else
				{
					// Non-convertible entries reuse the existing element at that position as the
					// target when there is one.
					if(pos<arr.Length)
						val = arr.GetValue(pos);
					if(val==null)
						val = ReflectionHelper.Instantiate( type, _createObjectDelegate, _assemblyThis );
					val = VarSerialize( null, val, null, ObjFlags.Elements );
				}
				vals.Add(val);
				ReleaseObject( elem );
			}
			// Grows the array to fit the largest index and copies the old contents; for example,
			// length 2 with indexes 0 and 4 gives length 5. Values are written in read order, so a
			// repeated index keeps the last value.
			if(maxpos>=arr.Length)
			{
				Array newarr = Array.CreateInstance(type,maxpos+1);
				arr.CopyTo(newarr,0);
				arr = newarr;
				obj = arr;
			}
			int i = 0;
			foreach(object val in vals)
			{
				arr.SetValue(val,(int)positions[i]);
				i++;
			}
			return obj;
		}

		/// <summary>
		/// Reads one object, either by reference or from the element named url.
		/// </summary>
		object VarSerialize( string url, object obj, string type, ObjFlags fobj )
		{
			bool value = false;
			bool assemblyPushed = false;
			bool typeFromFile = false;
			if((fobj & ObjFlags.Reference)!=0)
			{
				string content = ReadValue( url );
				int index = 0;
				// Returns the mapped object only when the stored text parses as an int below the
				// map count; otherwise obj is returned unchanged.
				if(!int.TryParse(content, out index) || index>=_objectmap.Count)
					return obj;
				return _objectmap[index];
			}
			// Inline and Elements objects, and a null url, read from the current element instead
			// of opening a child.
			if((fobj & (ObjFlags.Inline | ObjFlags.Elements))==0 && url!=null)
			{
				if(!OpenElement( url ))
				{
					// When the element is missing and Strict is cleared, the object runs its own
					// Serialize against one shared FlagsPersistStore created with 0.
					if(obj!=null && (_flags & PersFlags.Strict)==0)
					{
						IPersistable defaults = obj as IPersistable;
						if(defaults!=null)
						{
							if(_persistStore==null)
								_persistStore = new FlagsPersistStore(0);
							defaults.Serialize( false, _persistStore );
						}
					}
					// Recorded even when nothing was read, so map positions keep matching the
					// order of non-reference reads.
					_objectmap.Add( obj );
					return obj;
				}
				value = true;
			}
			if(type!=null)
			{
				type = _namepace + type;
			}
			else
			{
				// Without an explicit type, the "type" and "assembly" attributes decide it; when
				// both are present, the resolving assembly is swapped until this object is done,
				// and an obj of another full type name is dropped so a new one is created.
				type = ReadAttribute( "type" );
				typeFromFile = type != null;
				string assemblyName = ReadAttribute( "assembly" );
				if(type!=null && assemblyName!=null)
				{
					_assemblyentries.Push( _assemblyEntry );
					_assemblyEntry = ReflectionHelper.LoadAssembly( assemblyName, (_flags & PersFlags.Precise)!=0 );
					assemblyPushed = true;
					if(obj!=null && obj.GetType().FullName != type)
					{
						obj = null;
					}
				}
			}
			Type newType = null;
			bool process = true;
			// With Strict cleared, an object is created even when obj is non-null, replacing it;
			// types named in the file must also pass MayCreate.
			if(obj==null || (_flags & PersFlags.Strict)==0)
			{
				if(type==null && obj==null)
				{
					process = false;
				}
				else
				{
					newType = ReflectionHelper.ResolveType( _assemblyEntry, type );
					if(newType != null && typeFromFile && !ReflectionHelper.MayCreate(newType, _assemblyThis, (fobj & ObjFlags.Collection)!=0))
						newType = null;
					if(newType == null)
					{
						process = false;
					}
					else
					{
						obj = ReflectionHelper.Instantiate( newType, _createObjectDelegate, _assemblyThis );
						if(obj==null)
							process = false;
					}
				}
			}
			if(process)
			{
				if((fobj & ObjFlags.Collection)!=0)
					obj = VarSerialize( obj, newType, fobj );
				else if((fobj & ObjFlags.Array)!=0)
					obj = VarSerializeArray( obj );
				IPersistable val = obj as IPersistable;
				if(val!=null)
				{
					string oldcontent = null;
					// Inline objects extend the name prefix by url with no separator, for example
					// "Axis" plus "X" gives "AxisX"; the previous prefix is restored after the
					// read.
					if((fobj & ObjFlags.Inline)!=0)
					{
						oldcontent = _sectionaddress;
						if(oldcontent==null)
							_sectionaddress = url;
						else
							_sectionaddress += url;
					}
					val.Serialize( false, this );
					if((fobj & ObjFlags.Inline)!=0)
						_sectionaddress = oldcontent;
				}
			}
			// The element is closed before the assembly is restored, and the object is recorded
			// last, even when nothing was processed.
			if(value)
				CloseElement();
			if(assemblyPushed)
				_assemblyEntry = (Assembly)_assemblyentries.Pop();
			_objectmap.Add( obj );
			return obj;
		}

	}
}

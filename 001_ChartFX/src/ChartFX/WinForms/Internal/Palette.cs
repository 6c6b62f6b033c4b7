/*
 * Holds a chart color palette: 49 base colors, a 16-entry series table and a 28-entry element
 * table whose bytes index the base colors or select system colors. Palettes are loaded by name
 * from binary .pal data, either through Chart.GetResFile or, for '|'-separated names, from
 * assembly or file resource sets, and one .pal can hold several named sub-palettes. Initialize
 * parses the data and falls back to "Default" if the named palette cannot be loaded. Serialization
 * stores only the name for built-in palettes and the raw tables for user palettes.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	using System.Drawing;
	using System.Globalization;
	using System.Resources;
	using System.Reflection;
	using System.Text;

	/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette"]/*' />
	public sealed class Palette : IPersistable
	{		
		/// <summary>
		/// col holds colorct (49) colors; Series (colct bytes) and Elem (28 bytes) index into it;
		/// all three stay null until Initialize or Serialize fills them.
		/// </summary>
		private Color[] col;
		const short colct = 16;
		private byte[] Series;
		const short colorct = 49;
		private byte[] Elem;
		private const ObjFlags arrayFlags = ObjFlags.Array;
		/// <include file='doc\Chart.uex' path='docs/doc[@for="Chart.DefaultPaletteName"]/*' />
		public const string DefaultPaletteName = "Default";
		private string name;
		private bool user;
		/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.Palette"]/*' />
		public Palette()
		{		
		}
        /// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.Palette"]/*' />
		public Palette(string sName)
		{		
            Initialize(sName);
		}
		// Inherited.
		/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.Serialize"]/*' />
		void IPersistable.Serialize(bool writing, IPersistBase io)
		{
			// User is handled first because it decides whether the name or the raw tables follow;
			// when reading a named palette, the tables are rebuilt from resources rather than read
			// from the stream.
			io.Serialize("User", ref user, false);
			if (!user)
			{
				io.Serialize("Name", ref name);
				if (!writing)
				{
					name = StripDermo(name);
					Initialize(name);
				}
				return;
			}
			col = (Color[]) io.Serialize("Colors", col, null, arrayFlags);
			Series = (byte[]) io.Serialize("Series", Series, null, arrayFlags);
			Elem = (byte[]) io.Serialize("Elem", Elem, null, arrayFlags);
		}
		/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.Name"]/*' />
		public string Name
		{
			get
			{
				return name;
			}
		}
		/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.GetElementColor"]/*' />
		public Color GetElementColor(ElementColor elem)
		{
            // Codes below 49 index col; 242 to 255 pick system colors or Transparent; any code in
            // between gives Black. For example, code 253 returns SystemColors.Control.
            byte code = Elem[(int)elem];
            if (code < colorct)
                return col[code];

            switch (code)
            {
                case 242:
                    return ChartUtilities.AlphaColor(0x20, SystemColors.Highlight);

                case 243:
                    return SystemColors.HighlightText;

                case 244:
                    return SystemColors.Highlight;

                case 245:
                    return SystemColors.ActiveCaptionText;

                case 246:
                    return SystemColors.ActiveCaption;

                case 247:
                    return SystemColors.ControlDarkDark;

                case 248:
                    if (ChartUtilities.UseControlColor())
                        return SystemColors.Control;
                    return SystemColors.ControlLightLight;

                case 249:
                    if (ChartUtilities.UseControlColor())
                        return SystemColors.Control;
                    return SystemColors.ControlLight;

                case 250:
                    return SystemColors.ControlText;

                case 251:
                    return SystemColors.WindowText;

                case 252:
                    return SystemColors.ControlDark;

                case 253:
                    return SystemColors.Control;

                case 254:
                    return SystemColors.Window;

			    case 255:
				    return Color.Transparent;

			    default:
				    return Color.Black;
            }
		}
	    /// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.GetSeriesColor"]/*' />
        public Color GetSeriesColor(int nSeries)
		{
			if (nSeries < 0)
				return Color.Empty;

			// Series colors repeat every 16 series, so series 17 uses slot 1.
			return col[Series[(nSeries%colct)]];
		}
		    /// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.Colors"]/*' />
    	public Color[] Colors
		{
			get 
			{
				return col;
			}
		}

		byte[] GetResourcePal(string file, out string resource)
		{
			string project;
			byte[] b = null;
			ResourceSet resSet = null;
			// The part after the last dot names a sub-palette, e.g. "Alt.Light" looks up Alt.pal
			// and the record named "Light".
			int pos = file.LastIndexOf('.');
			if (-1 == pos)
			{
				resource = null;
				project = file;
			}
			else
			{
				project = file.Substring(0, pos);
				resource = file.Substring(pos+1);
			}
			b = (byte[]) Chart.GetResFile(project + ".pal", true);
			if (b != null)
				return b;

			try
			{
				// Four parts are assembly, resource base name, resource name and sub-palette;
				// otherwise the parts are resource file, resource name and optional sub-palette,
				// and that path marks the palette as user-defined.
				string[] s = file.Split('|');
				if (s.Length < 2)
					return b;
				resSet = null;
				if (s.Length == 4)
				{
					Assembly assembly = Assembly.Load(s[0]);
					ResourceManager resMng = new ResourceManager(s[1], assembly, null);
					resSet = resMng.GetResourceSet(CultureInfo.InvariantCulture, true, true);
					b = (byte[])ChartUtilities.GetResource(resSet, s[2], true);
					resource = s[3];
				}
				if (b == null)
				{
					if (s.Length < 3)
						resource = null;
					else
						resource = s[2];
					resSet = new ResourceSet(s[0]);
					b = (byte[])ChartUtilities.GetResource(resSet, s[1], true);
					user = true;
				}
				if (resSet != null)
					resSet.Close();
			}
			catch(System.IO.FileNotFoundException)
			{
			}
			catch(System.InvalidCastException)
			{
			}
			// A missing file or a resource that is not a byte array is caught, so the caller gets
			// null and treats the palette as missing.
			return b;
		}
		void Initialize(string sPal)
		{
			if (sPal == null)
				sPal = DefaultPaletteName;
			// Retrying with Default keeps the tables usable when a bad name is given, as long as
			// Default loads.
			if (!InternalInit(sPal))
				InternalInit(DefaultPaletteName);
		}
		bool InternalInit(string sPal)
		{
			name = sPal;
			string resFile;
			byte[] b = GetResourcePal(sPal, out resFile);
    
			if (b == null) return false;
    
			// Data layout: 49 RGB triples (147 bytes), then records each made of a separator byte,
			// a name ended by '.', 16 series bytes and 28 element bytes.
			col = new Color[colorct];
			int i, colptr;
			for (colptr=i=0; i < colorct; i++)
			{
				col[i] = Color.FromArgb(b[colptr], b[colptr+1], b[colptr+2]);
				colptr += 3;
			}

			int len = b.Length;
			StringBuilder NumStr = new StringBuilder(20);
			for (;;)
			{
				NumStr.Length = 0;
				colptr++;
				// Running past the end means the requested sub-palette was not found.
				if (colptr > len)
					return false;
				while (colptr < len)
				{
					// A dot followed by a letter is kept as part of the name; any other dot ends
					// it.
					if (b[colptr] == '.' && !(colptr + 1 < len && Char.IsLetter((char)b[colptr+1])))
						break;
					NumStr.Append((char)b[colptr]);
					colptr++;
				}
				colptr++;
				// With no sub-palette requested the first record is used; otherwise names are
				// compared case-insensitively and the 44 table bytes are skipped to reach the next
				// record.
				if (resFile == null)
					break;
				if (string.Compare(NumStr.ToString(), resFile, true, CultureInfo.InvariantCulture) == 0)
					break;
				colptr += 44;
			}

			Series = new byte[colct];
			for (i=0; i < colct; i++)
				Series[i] = b[colptr++];

			int elemCount = 0x1c;
			Elem = new byte[elemCount];
			for (i=0; i < elemCount; i++)
				Elem[i] = b[colptr++];
    
			return true;
		}
		/// <include file='doc\Palette.uex' path='docs/doc[@for="Palette.GetSubPalettes"]/*' />
		public void GetSubPalettes(string sName, string[] palettes, int[] pos)
		{
			int len;
			int i;
			StringBuilder temp = new StringBuilder(20);
			int j = 0;

			string resFile;
			byte[] b = GetResourcePal(sName, out resFile);
			if (b == null)
				return;

			len = b.Length;
			// Starts at 0x93 = 147, just past the color triples; each step skips the terminator
			// plus 44 table bytes (0x2d = 45) to the next separator. Here any dot ends a name.
			i = 0x93;
			while (j < pos.Length)
			{
				temp.Length = 0;
				i++;
				while (i < len && b[i] != '.') 
				{
					temp.Append((char)b[i]);
					i++;
				}
				// pos[j] gives the output slot for the j-th record; -1 skips it.
				if (pos[j] != -1)
					palettes[pos[j]] = String.Format(CultureInfo.InvariantCulture, "{0}.{1}", sName, temp);

				i += 0x2d;
				j++;
			}
		}
		private static string StripDermo(string s)
		{
			if (s == null)
				return null;
			string[] as1 = s.Split('|');
			if (as1.Length != 4)
				return s;
			// Only four-part names containing "ChartFX." have their first two parts passed through
			// ReflectionHelper.MapAssemblyName.
			if (s.IndexOf("ChartFX.") < 0)
				return s;
			as1[0] = ReflectionHelper.MapAssemblyName(as1[0]);
			as1[1] = ReflectionHelper.MapAssemblyName(as1[1]);
			s = String.Format(CultureInfo.InvariantCulture, "{0}|{1}|{2}|{3}", (object[])as1);
			return s;
		}

		internal static bool IsCustomPalette(string palName)
		{
			// The comparison is ordinal and case-sensitive, so "default" counts as custom.
			return palName != DefaultPaletteName;
		}
	}
}

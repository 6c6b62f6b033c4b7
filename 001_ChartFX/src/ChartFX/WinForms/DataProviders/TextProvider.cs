/*
 * Reads comma- or tab-separated text from a file or a reader as forward-only chart data.
 * GetItemProperties reads the first line and builds one column descriptor per field; when that
 * line is a header, it reads a second line to choose the column types. It leaves the next unread
 * data line in m_buffer. MoveNext moves that line into m_buffer2 and reads ahead, and Current
 * splits m_buffer2 into m_values, which ColumnDescriptor converts on demand. ParseData is the
 * field scanner shared by both passes.
 */
using System;
using System.Collections;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.DataProviders
{
	public class TextProvider : ChartFX.WinForms.Internal.IDataProvider
	{
		#region fields
		private System.IO.TextReader m_reader;
		private char[] m_separator;
		/// <summary>
		/// Look-ahead line: after GetItemProperties and after each MoveNext it holds the next
		/// unconsumed line, or null at end of input.
		/// </summary>
		private string m_buffer;
		/// <summary>
		/// Line of the current row, re-parsed by Current.
		/// </summary>
		private string m_buffer2;
		private System.Text.StringBuilder m_sb;
		/// <summary>
		/// Text of the last field ParseData scanned.
		/// </summary>
		private string m_value;
		private int m_columnCount;
		private bool m_hasColumnNames;
		private char m_decimalSeparator;
		private bool m_openedByFileName;
		private System.ComponentModel.PropertyDescriptorCollection m_descriptors;
		private string m_dateFormat;
		/// <summary>
		/// Field strings of the current row, indexed by column position; null marks a field missing
		/// from the line.
		/// </summary>
		private string[] m_values;
		private System.Globalization.CultureInfo m_culture;

		#endregion

		#region constructor
		public TextProvider() 
		{
		}

		public TextProvider(string fileName)
		{
			Open(fileName);
		}

		public TextProvider(System.IO.TextReader reader)
		{
			Open(reader);
		}

		/// <summary>
		/// Both Open overloads call this, so Separators and Culture set before Open are reset to
		/// comma/tab and en-US; DateFormat is not reset.
		/// </summary>
		void Initialize()
		{
			m_separator = new char[]{',','\t'};
			m_sb = new System.Text.StringBuilder();
			m_hasColumnNames = false;
			m_decimalSeparator = '.';
			m_culture = new System.Globalization.CultureInfo("en-US");
			m_descriptors = null;
		}
		#endregion



		#region IDataProvider methods
		public void Open(string fileName)
		{
			m_reader = System.IO.File.OpenText(fileName);
			m_openedByFileName = true;
			Initialize();
		}
		
		public void Open(System.IO.TextReader reader)
		{
			m_reader = reader;
			m_openedByFileName = false;
			Initialize();
		}
		/// <summary>
		/// Closes the reader however it was opened and drops the cached descriptors, so the next
		/// GetItemProperties parses again.
		/// </summary>
		public void Close()
		{
			if (m_reader != null)
			{
				m_reader.Close();
				m_reader = null;
			}
			m_descriptors = null;
		}

		#region Properties

		object IDataProvider.Current
		{
			get
			{
				ParseFlags flags = 0;

				// Each call rescans m_buffer2 from its start; when the line runs out early the
				// rest are null, e.g. "A" against three columns gives {"A", null, null}.
				int stringLength = m_buffer2.Length;
				int i = 0;
				int j = 0;
				for(; j < m_columnCount; j ++) 
				{
					flags = ParseData(m_buffer2, stringLength, ref i, false);
					m_values[j] = m_value;
					if ((flags & ParseFlags.Separator) != 0)
					{
						// end of line reached, the remaining columns are empty
						for (j ++; j < m_columnCount; j ++)
							m_values[j] = null;
					}
				}
				// Returns the provider itself; ColumnDescriptor.GetValue reads m_values from it.
				return this;
			}

		}

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			// Cached after the first call until Close.
			if (m_descriptors != null)
			{
				return m_descriptors;
			}
			ParseFlags flags;
			int j;
			bool hasLegend;
			char aChar;
			ArrayList list;
			bool allStrings;
			int end;
			int start;
			Type type;
			string columnName;

			hasLegend = false;
			if (m_dateFormat == null)
			{
				// The default comes from the culture's short date pattern and stays set for later
				// calls.
				m_dateFormat = m_culture.DateTimeFormat.ShortDatePattern;
			}

			// a first line starting with a separator holds the column names and a legend column
			m_buffer = m_reader.ReadLine();
			aChar = m_buffer[0];
			foreach (char separatorChar in m_separator)
			{
				if (aChar == separatorChar)
				{
					m_hasColumnNames = true;
					hasLegend = true;
					break;
				}
			}

			list = new ArrayList();
			allStrings = true;
			end = m_buffer.Length;
			start = 0;
			j = 0;
			if (hasLegend)
			{
				// Skip the leading separator; e.g. ",Jan,Feb" yields Legend, Jan, Feb at positions
				// 0, 1, 2.
				start ++;
				list.Add(new ColumnDescriptor(0, "Legend", typeof(string)));
				j ++;
			}
			// One field per pass until ParseData reports end of line, so a trailing separator adds
			// no column: "a,b," gives two. An empty name is replaced by the column's position.
			do
			{
				flags = ParseData(m_buffer, end, ref start, true);
				type = GetColumnType(flags);
				columnName = m_value.Trim();
				if (columnName.Length == 0)
				{
					columnName = j.ToString(m_culture);
				}
				list.Add(new ColumnDescriptor(j, columnName, type));
				if (type != typeof(string))
					allStrings = false;
				j ++;
			}
			while ((flags & ParseFlags.Separator) == 0);

			m_columnCount = list.Count;
			m_values = new string[m_columnCount];

			// the first line was a header: take the column types from the next line
			if (allStrings || m_hasColumnNames)
			{
				// This line is the first data row and stays in m_buffer for MoveNext; its fields
				// retype the header's columns. With a legend its first field is skipped, so the
				// legend stays string. Fields absent from the line scan as empty, which counts as
				// numeric, so they type as double.
				m_buffer = m_reader.ReadLine();
				end = (m_buffer != null) ? m_buffer.Length : 0;
				start = 0;
				j = 0;
				if (hasLegend)
				{
					ParseData(m_buffer, end, ref start, true);
					j ++;
				}
				for (; m_buffer != null && j < m_columnCount; j ++)
				{
					flags = ParseData(m_buffer, end, ref start, true);
					type = GetColumnType(flags);
					ColumnDescriptor td = (ColumnDescriptor)list[j];
					ColumnDescriptor ntd = new ColumnDescriptor(j, td.Name, type);
					list[j] = ntd;
				}
				// Set even for an all-string first line without a legend, so Flags reports
				// ColumnNames.
				m_hasColumnNames = true;
			}
			PropertyDescriptor[] pdArray = (PropertyDescriptor[])list.ToArray(typeof(PropertyDescriptor));
			m_descriptors = new PropertyDescriptorCollection(pdArray);
			return m_descriptors;
		}
		int IDataProvider.Position
		{
			get
			{
				// No position or row count is known, so -1 is reported and the setter ignores its
				// value.
				return -1;
			}
			set
			{}
		}

		int IDataProvider.Count
		{
			get
			{
				return -1;
			}
		}

		bool IDataProvider.MoveNext()
		{
			// Reading rows without asking for properties first still consumes the header line.
			if (m_descriptors == null)
			{
				((IDataProvider)this).GetItemProperties();
			}
			m_buffer2 = m_buffer;
			if (m_buffer2 != null) 
			{
				m_buffer = m_reader.ReadLine();
				return true;
			}
			// Only a reader this class opened is closed here; a caller's reader stays open.
			if (m_openedByFileName) 
			{
				m_reader.Close();
				m_reader = null;
			}
			return false;
		}
		DataProviderFlags IDataProvider.Flags
		{
			get
			{
				DataProviderFlags dataProviderFlags = DataProviderFlags.None;
				if (m_hasColumnNames)
				{
					dataProviderFlags |= DataProviderFlags.ColumnNames;
				}
				return dataProviderFlags;
			}
		}

		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add
			{
				// data provider is static
			}
			remove
			{
				// nothing to remove
			}
		}
		#endregion


		#region Properties
		public string Separators
		{
			get 
			{
				return new string(m_separator);
			}
			set 
			{
				// Each character is a separator on its own, e.g. ";|" splits on either.
				m_separator = value.ToCharArray();
			}
		}

		public string DateFormat
		{
			get 
			{
				return this.m_dateFormat;
			}
			set
			{
				m_dateFormat = value;
			}
		}

		public System.Globalization.CultureInfo Culture
		{
			get 
			{
				return m_culture;
			}
			set
			{
				m_culture = value;
				// Only the first character of the decimal separator is used for number detection
				// in ParseData.
				m_decimalSeparator = m_culture.NumberFormat.NumberDecimalSeparator[0];
			}
		}
		#endregion
		#endregion
		#region Helper methods
		/// <summary>
		/// Scans one field from indexBegin and leaves indexBegin just past the separator that ended
		/// it, with the text in m_value. With columnNames set, the result flags Quoted when the
		/// text held only digits, '-', the decimal separator or nothing, and flags Empty2
		/// otherwise. It flags Separator when the end of the string was reached.
		/// </summary>
		ParseFlags ParseData(string aString, int stringLength, ref int indexBegin, bool columnNames)
		{ 
			int counter = 0;
			char aChar;
			bool doubleQuotes = false;
			bool isNumber = true;
			bool escaped = false;
			ParseFlags dataFlags = 0;
			bool done = false;
			m_sb.Length = 0;

			while (!done && indexBegin < stringLength)
			{
				aChar = aString[indexBegin];
				bool regular = false;

				switch (aChar) 
				{
					case '\0':
						done = true;
						break;
					case '\n':
						// A newline is kept only after the field has begun; leading ones are
						// dropped.
						regular = (counter != 0);
						break;
					case '"':
						// A quote toggles quoted mode and is not stored; after a backslash outside
						// quotes, the stored backslash becomes a literal quote instead.
						if (!escaped || doubleQuotes)
							doubleQuotes = !doubleQuotes;
						else
							m_sb[counter - 1] = '"';
						isNumber = false;
						break;
					case '\\':
						// Inside quotes a backslash is literal. Outside quotes, the first
						// backslash is stored and starts an escape, and a second one cancels it,
						// so \\ leaves one backslash. The continue skips the reset below, so the
						// escape reaches the next character.
						if (doubleQuotes)
						{
							m_sb.Append('\\');
							counter ++;
						}
						else
						{
							escaped = !escaped;
							if (escaped)
							{
								m_sb.Append('\\');
								counter ++;
								isNumber = false;
							}
						}
						indexBegin ++;
						continue;
					case 'n':
						if (escaped)
						{
							// The stored backslash becomes CR and LF is appended, so counter still
							// equals the builder's length.
							m_sb[counter - 1] = '\r';
							m_sb.Append('\n');
						}
						else
							m_sb.Append('n');
						counter ++;
						isNumber = false;
						break;
					case 't':
						if (escaped)
							m_sb[counter - 1] = '\t';
						else
						{
							m_sb.Append('t');
							counter ++;
						}
						isNumber = false;
						break;
					default:
						regular = true;
						break;
				}

				if (regular)
				{
					bool append = true;
					// Digits, the decimal separator and '-' keep the field numeric; any other
					// character is either an unquoted separator, which ends the field unstored, or
					// plain text.
					if (!((aChar >= '0' && aChar <= '9') || aChar == m_decimalSeparator || aChar == '-'))
					{
						// searching for delimiter sign
						bool isSeparator = false;
						foreach (char separatorChar in m_separator)
						{
							if (aChar == separatorChar)
							{
								isSeparator = true;
								break;
							}
						}
						if (isSeparator && !doubleQuotes)
						{
							append = false;
							done = true;
						}
						else
							isNumber = false;
					}
					if (append)
					{
						m_sb.Append(aChar);
						counter ++;
					}
				}

				escaped = false;
				indexBegin ++;
			}

			m_value = m_sb.ToString();
			if (columnNames)
			{
				if (isNumber)
					dataFlags |= ParseFlags.Quoted;
				else
					dataFlags |= ParseFlags.Empty2;
			}
			if (indexBegin == stringLength)
				dataFlags |= ParseFlags.Separator;
			return dataFlags;
		}

		/// <summary>
		/// Quoted means double; otherwise m_value is tried as a date in m_dateFormat and m_culture,
		/// falling back to string.
		/// </summary>
		Type GetColumnType(ParseFlags flag)
		{
			System.DateTime adate;
			if ((flag & ParseFlags.Quoted) != 0)
			{
				return typeof(double);
			}
			// if not a number, try to parse a datetime
			if (m_value != null) 
			{
				if (ChartUtilities.TryParseDateTime(m_value, m_dateFormat, m_culture, out adate)) 
				{
					return typeof(System.DateTime);
				}
				return typeof(string);
			} 
			return typeof(string);
		}
		#endregion

		#region nested types
		/// <summary>
		/// Describes one column by its position in m_values; GetValue converts the current row's
		/// string on each call.
		/// </summary>
		class ColumnDescriptor : ChartFX.WinForms.Internal.TypedDescriptor 
		{
			int m_position;

			public ColumnDescriptor(int position, string name, Type type) : base(name, type)
			{
				m_position = position;
			}

			public override object GetValue(object target) 
			{
				TextProvider tp = (TextProvider)target;
				string s;
				object result;

				s = tp.m_values[this.m_position];
				// Missing and empty fields both read as null.
				if (s == null) 
					return null;
				if (s.Length == 0)
					return null;

				try 
				{
					switch (System.Type.GetTypeCode(this.m_type)) 
					{
						case TypeCode.Int32:
							result = Int32.Parse(s, tp.m_culture);
							break;
						case TypeCode.Double:
							result = Double.Parse(s, tp.m_culture);
							break;
						case TypeCode.Decimal:
							result = s;
							break;
						case TypeCode.DateTime:
							result = System.DateTime.ParseExact(s, tp.m_dateFormat, tp.m_culture);
							break;
						case TypeCode.String:
							result = s;
							break;
						default:
							result = s;
							break;
					}
				}
				catch (System.FormatException)
				{
					// Text that fails to parse comes back as the raw string instead of throwing.
					result = s;
				}
				return result;
			}
		}
		#endregion
	}
}

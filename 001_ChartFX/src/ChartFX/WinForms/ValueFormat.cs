/*
 * Holds how chart values are shown as text and turns doubles into strings and back. The pattern
 * used is either one the user set or one built from Format and Decimals, and the HasCustomFormat
 * flag tells which. RefreshFormat rebuilds a generated pattern and, once an ambient owner is
 * attached, asks it to repaint. Formatting and parsing use a culture taken from the ambient state,
 * and Serialize restores the flag and separator index before refreshing.
 */
namespace ChartFX.WinForms
{
	using System;
	using System.ComponentModel;
	using System.Globalization;
	using System.Runtime.CompilerServices;
	using ChartFX.WinForms.Internal;

	[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
	public sealed class ValueFormat : object, IPersistable, IRequiresAmbient
	{
		/// <summary>
		/// Ambient owner used for repaints and culture lookup. It is null until the internal
		/// constructor or SetAmbient supplies it, and while null RefreshFormat skips the repaint.
		/// </summary>
		private IAmbient stateobject;
		private ValueFormatFlags flags;
		private AxisFormat format;
		/// <summary>
		/// Holds either the user pattern or the generated one, so it is never treated as user-set
		/// unless HasCustomFormat is on.
		/// </summary>
		private string customformat;
		private int decimals;
		/// <summary>
		/// Index of the first ';' in a user pattern, or -1 when there is none. Only FormatDateTime
		/// reads it.
		/// </summary>
		private int sectionSeparatorIndex;
		private AmbientCulture culture;
		private RepaintFlags affectedmargins;

		public ValueFormat()
			:
			base()
		{
			// With Format None and Decimals 0 this fills the pattern with "f0". No repaint happens
			// because no owner is attached yet.
			this.RefreshFormat(false);
			sectionSeparatorIndex = -1;
			culture = new AmbientCulture();
		}

		internal ValueFormat(IAmbient state)
			:
			this()
		{
			this.stateobject = state;
		}

		internal RepaintFlags AffectedMargins
		{
			get
			{
				return affectedmargins;
			}
			set
			{
				affectedmargins = value;
			}
		}

		void IPersistable.Serialize(bool saving, IPersistBase pb)
		{
			this.format = (AxisFormat)pb.Serialize("Format", this.format, AxisFormat.None);
			pb.Serialize("Decimals", ref this.decimals, 0);

			// Saving skips writing a generated pattern: only a user-set CustomFormat is
			// persisted, otherwise an empty value is exchanged.
			if (saving && ((this.flags & ValueFormatFlags.HasCustomFormat) == 0))
			{
				string emptyFormat = null;

				pb.Serialize("CustomFormat", ref emptyFormat);
			}
			else
			{
				// When loading, the custom state is cleared first, so the flag only reflects a
				// non-empty value that was actually read.
				if (!saving)
				{
					this.customformat = null;
					this.sectionSeparatorIndex = -1;
					this.flags &= ~ValueFormatFlags.HasCustomFormat;
				}

				pb.Serialize("CustomFormat", ref this.customformat);

				if (!saving && !string.IsNullOrEmpty(this.customformat))
				{
					this.flags |= ValueFormatFlags.HasCustomFormat;
					this.sectionSeparatorIndex = this.customformat.IndexOf(';');
				}
			}

			this.culture.Serialize("Culture", saving, pb);

			if (!saving)
			{
				// Rebuilds the generated pattern from the loaded Format and Decimals when no
				// custom pattern was read.
				this.RefreshFormat(false);
			}
		}

		void IRequiresAmbient.SetAmbient(IAmbient state)
		{
			this.stateobject = state;
		}

		/// <summary>
		/// Returns '_' as a marker when the pattern is null or empty, so callers can compare
		/// leading characters without a bounds check.
		/// </summary>
		internal char FirstFormatChar()
		{
			if (string.IsNullOrEmpty(this.customformat))
			{
				return '_';
			}
			else
			{
				return this.customformat[0];
			}
		}

		internal void RefreshFormat(bool repaint)
		{
			// Captured before the rebuild so a change of leading character can be detected, for
			// example Number with 2 decimals ("N2") switching to Date ("d").
			char previous = this.FirstFormatChar();

			if ((this.flags & ValueFormatFlags.HasCustomFormat) == 0)
			{
				this.customformat = this.GetFormat();
			}

			if (repaint && (this.stateobject != null))
			{
				// The repaint request combines the margins set through AffectedMargins with fixed
				// flags, and one more flag is added below when the leading character changes.
				RepaintFlags flags1 = (RepaintFlags)((int)this.AffectedMargins | 0x20 | 0x100);

				if (this.FirstFormatChar() != previous)
				{
					flags1 = (RepaintFlags)((int)flags1 | 0x200000);
				}

				this.stateobject.Repaint(flags1);
			}
		}

		/// <summary>
		/// Builds a standard .NET format string. For example, Currency with Decimals 2 gives "C2".
		/// The date kinds ignore Decimals, and any value not listed falls back to fixed-point.
		/// </summary>
		private string GetFormat()
		{
			switch (this.Format)
			{
				case AxisFormat.None:
					{
							return ("f" + this.decimals);
						}

				case AxisFormat.Number:
					{
							return ("N" + this.decimals);
						}

				case AxisFormat.Currency:
					{
							return ("C" + this.decimals);
						}

				case AxisFormat.Scientific:
					{
						return ("E" + this.decimals);
					}

				case AxisFormat.Percentage:
					{
						return ("P" + this.decimals);
					}

				case AxisFormat.Date:
					{
						return "d";
					}

				case AxisFormat.LongDate:
					{
						return "D";
					}

				case AxisFormat.Time:
					{
						return "T";
					}

				case AxisFormat.DateTime:
					{
						return "G";
					}
			}

			return ("f" + this.decimals);
		}

		private string FormatNumber(double d, CultureInfo culture)
		{
			switch (this.Format)
			{
				case AxisFormat.Percentage:
					{
						// The culture is cloned because a shared or read-only culture must not be
						// changed. Pattern 1 writes percentages as "n%" with no space.
						culture = (CultureInfo)culture.Clone();
						culture.NumberFormat.PercentPositivePattern = 1;
						break;
					}

				case AxisFormat.Date:
				case AxisFormat.LongDate:
				case AxisFormat.Time:
				case AxisFormat.DateTime:
					{
						// Date kinds read the double as a date serial through
						// ChartUtilities.FromOADate and use the date pattern.
						return this.FormatDateTime(ChartUtilities.FromOADate(d), culture);
					}
			}

			// Percentage reaches this line with the cloned culture. The "P" specifier multiplies
			// by 100, so 0.25 with "P0" gives "25%".
			return d.ToString(this.customformat, culture);
		}

		private double ParseNumber(string s, CultureInfo culture)
		{
			double divisor = 1;
			NumberStyles styles = NumberStyles.AllowLeadingSign | NumberStyles.AllowTrailingSign | NumberStyles.AllowParentheses | NumberStyles.AllowDecimalPoint;
			AxisFormat format1 = this.Format;

			switch (format1)
			{
				case AxisFormat.Number:
					{
						styles |= NumberStyles.AllowThousands;
						break;
					}

				case AxisFormat.Currency:
					{
						styles |= NumberStyles.AllowThousands | NumberStyles.AllowCurrencySymbol;
						break;
					}

				case AxisFormat.Scientific:
					{
						styles |= NumberStyles.AllowExponent;
						break;
					}

				case AxisFormat.Percentage:
					{
						// Drops the percent sign and anything after it, and the divisor of 100
						// undoes FormatNumber, so "25%" parses to 0.25.
						int percentIndex = s.IndexOf('%');

						if (percentIndex >= 0)
						{
							s = s.Substring(0, percentIndex);
						}

						styles |= NumberStyles.AllowTrailingWhite | NumberStyles.AllowThousands;
						divisor = 100;
						break;
					}

				case AxisFormat.Date:
				case AxisFormat.LongDate:
				case AxisFormat.Time:
				case AxisFormat.DateTime:
					{
						// Date strings go through DateTime.Parse, which throws FormatException on
						// text it can't read, and are encoded back into a double.
						return ChartUtilities.EncodeDate(DateTime.Parse(s, culture));
					}
			}

			// double.Parse throws on text that does not match the allowed styles.
			return double.Parse(s, styles, culture) / divisor;
		}

		internal ValueFormat CreateCopy()
		{
			// Shallow copy, so the copy shares the AmbientCulture instance and the ambient owner
			// with this object.
			return (ValueFormat)this.MemberwiseClone();
		}

		internal string FormatTemporary(double d)
		{
			// Formats with the generated pattern even when a user pattern is set, then puts the
			// user pattern and separator index back.
			string savedFormat = this.customformat;
			int savedSeparatorIndex = this.sectionSeparatorIndex;
			this.customformat = this.GetFormat();
			this.sectionSeparatorIndex = -1;
			string result = this.FormatNumber(d);
			this.customformat = savedFormat;
			this.sectionSeparatorIndex = savedSeparatorIndex;
			return result;
		}

		public override string ToString()
		{
			return this.Format.ToString();
		}

		[DefaultValue("")]
		[SfxDescription("ValueFormat.CustomFormat")]
		[NotifyParentProperty(true)]
		public string CustomFormat
		{
			get
			{
				// Returns "" while the pattern is generated, so only user-set values appear as
				// CustomFormat.
				if ((this.flags & ValueFormatFlags.HasCustomFormat) != 0)
				{
					return this.customformat;
				}
				return "";
			}
			set
			{
				this.customformat = value;
				if (!string.IsNullOrEmpty(this.customformat))
				{
					this.flags |= ValueFormatFlags.HasCustomFormat;
					this.sectionSeparatorIndex = this.customformat.IndexOf(';');
				}
				else
				{
					this.flags &= ~ValueFormatFlags.HasCustomFormat;
					this.sectionSeparatorIndex = -1;
				}

				// After a clear, this regenerates the pattern from Format and Decimals.
				this.RefreshFormat(true);
			}
		}

		[DefaultValue(AxisFormat.None)]
		[SfxDescription("ValueFormat.Format")]
		[NotifyParentProperty(true)]
		public AxisFormat Format
		{
			get
			{
				return this.format;
			}
			set
			{
				this.format = value;
				this.RefreshFormat(true);
			}
		}

		[SfxDescription("ValueFormat.Decimals")]
		[DefaultValue(0)]
		[NotifyParentProperty(true)]
		public int Decimals
		{
			get
			{
				return this.decimals;
			}
			set
			{
				this.decimals = value;
				this.RefreshFormat(true);
			}
		}

		public string FormatNumber(double d)
		{
			return this.FormatNumber(d, this.Culture);
		}

		public string FormatDateTime(DateTime dt)
		{
			return this.FormatDateTime(dt, this.Culture);
		}

		public string FormatDateTime(DateTime dt, IFormatProvider format)
		{
			// An index of 0 is not taken as a section break. For example, "d;x" has the separator
			// at 1, so "d" is used.
			if (this.sectionSeparatorIndex > 0)
			{
				return dt.ToString(this.customformat.Substring(0, this.sectionSeparatorIndex), format);
			}
			else
			{
				return dt.ToString(this.customformat, format);
			}
		}

		public double Parse(string s)
		{
			return this.ParseNumber(s, this.Culture);
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public CultureInfo Culture
		{
			get
			{
				// The culture is resolved through the ambient owner on every read.
				return this.culture.Get(this.stateobject);
			}
			set
			{
				this.culture.Set(value);
			}
		}

		[Browsable(false)]
		public bool IsDateTime
		{
			get
			{
				// Treats every AxisFormat value at or above Date as a date kind.
				return this.Format >= AxisFormat.Date;
			}
		}

		[Browsable(false)]
		public bool IsDate
		{
			get
			{
				if (this.Format == AxisFormat.Date)
				{
					return true;
				}

				return (this.Format == AxisFormat.LongDate);
			}
		}

		[Browsable(false)]
		public bool IsTime
		{
			get
			{
				return ((this.Format == AxisFormat.DateTime) || (this.Format == AxisFormat.Time));
			}
		}

		[Browsable(false)]
		public bool IsPercentage
		{
			get
			{
				return (this.Format == AxisFormat.Percentage);
			}
		}

		[Flags]
		private enum ValueFormatFlags : int
		{
			HasCustomFormat = 1
		}
	}
}

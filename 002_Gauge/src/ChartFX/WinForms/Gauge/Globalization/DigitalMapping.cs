using System.Collections;
using ChartFX.WinForms.Gauge.Shapes.Core;

namespace ChartFX.WinForms.Gauge.Globalization
{
	/// <summary>
	/// The characters a kind of digital display can show and the segments each lights; lower case
	/// letters show as upper case. A character it cannot show maps to null.
	/// </summary>
	internal sealed class DigitalMapping
	{
		private readonly Hashtable glyphs = new Hashtable();

		private readonly CharacterSets characterSet;

		private DigitalMapping(CharacterSets characterSet)
		{
			this.characterSet = characterSet;
		}

		public SegmentGlyph this[char c]
		{
			get { return (SegmentGlyph)this.glyphs[char.ToUpperInvariant(c)]; }
		}

		public CharacterSets CharacterSet
		{
			get { return this.characterSet; }
		}

		private void Add(string characters, params int[] segments)
		{
			for (int i = 0; i < characters.Length; i++)
			{
				this.glyphs[characters[i]] = new SegmentGlyph(segments[i]);
			}
		}

		/// <summary>
		/// Seven segments (the middle bar lights both of its halves): digits, the minus sign and the
		/// letters seven segments can draw.
		/// </summary>
		public static DigitalMapping CreateSevenSegments()
		{
			DigitalMapping mapping = new DigitalMapping(CharacterSets.DigitCharacter);
			mapping.Add("0123456789- ", 63, 6, 219, 207, 230, 237, 253, 7, 255, 239, 192, 0);
			mapping.Add("ABCDEFHLOPRU", 247, 252, 57, 222, 249, 241, 246, 56, 63, 243, 208, 62);
			return mapping;
		}

		/// <summary>Fourteen segments: digits, signs and every letter.</summary>
		public static DigitalMapping CreateFourteenSegments()
		{
			DigitalMapping mapping = new DigitalMapping(CharacterSets.All);
			mapping.Add("0123456789-+ ", 3135, 6, 219, 143, 230, 237, 253, 7, 255, 239, 192, 4800, 0);
			mapping.Add("ABCDEFGHIJKLM", 247, 4751, 57, 4623, 121, 113, 189, 246, 4617, 30, 9328, 56, 1334);
			mapping.Add("NOPQRSTUVWXYZ", 8502, 63, 243, 8255, 8435, 237, 4609, 62, 3120, 10294, 11520, 5376, 3081);
			return mapping;
		}
	}
}

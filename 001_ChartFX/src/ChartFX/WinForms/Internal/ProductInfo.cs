/*
 * Holds the mutable drawing attributes of a chart series or point, and reads and writes them by
 * AttributeCode. SetAttribute also records, in multiMaskSet, a MultiFlag for each code it has
 * assigned, using a table indexed by the code's integer value. The embedded line, border and
 * point-label settings are structs that persist through IPersistBase, where each field is read or
 * written in the same call under a fixed key and default. ProductInfo finds the installation
 * folder from a machine-wide registry key, and a static InstallFolder, when set, takes precedence
 * over it. The converter lets designer serialization recreate objects through a parameterless
 * constructor.
 */
#region Imports

using System;
using System.IO;
using System.Globalization;
using Microsoft.Win32;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Runtime.InteropServices;
using System.ComponentModel.Design.Serialization;

#endregion Imports

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// One instance carries every per-series or per-point setting. GetAttribute, SetAttribute and
	/// SetFlag give generic access by code and keep the inverted boolean codes consistent with the
	/// underlying flag bits.
	/// </summary>
	public sealed class AttributesBase
	{
		/// <summary>
		/// These defaults match the defaults used when persisting: border width 1, and label
		/// alignment Center with line alignment Far. The line width here is 2, while
		/// LineInfo.Serialize uses 1 as its width default.
		/// </summary>
		public AttributesBase()
		{
			this.line.width = 2;
			this.border.width = 1;
			this.flags = default(AttributesFlags);
			this.volume = 75;
			this.pointLabels = default(PointLabelAttributesBase);
			// Alignment is set after the struct is reset to its default, which would otherwise
			// leave both alignments at Near, the zero value of StringAlignment.
			this.pointLabels.alignment = StringAlignment.Center;
			this.pointLabels.lineAlignment = StringAlignment.Far;
			this.fillMode = FillMode.Solid;
			this.color = Color.Empty;
			this.alternateColor = Color.Empty;
			this.gallery = Gallery.Lines;
			this.stacked = Stacked.No;
			this.markerStep = 1;
			this.markerShape = MarkerShapeDefault;
			this.markerSize = 3;
			this.borderEffect = BorderEffectDefault;
			this.text = String.Empty;
			this.barShape = BarShape.Rectangle;
			// -1 lies outside the values that HatchStyle defines, so this default cannot be
			// mistaken for a real hatch style.
			this.pattern = (HatchStyle)(-1);
		}

		/// <summary>
		/// Visible and Border_Visible are stored inverted, as the HideSeries and NoBorders bits, so
		/// the default of no bits set means the series is visible and bordered.
		/// </summary>
		public AttributesFlags flags;
		public short volume;
		public BorderEffect borderEffect;
		public BarShape barShape;
		public Image image;
		public FillMode fillMode;
		public Color color;
		public Color alternateColor;
		public HatchStyle pattern;

		public Link link;
		public short sliceSeparation;

		public LineInfo border;

		public LineInfo line;
		public short markerSize;
		public MarkerShape markerShape;
		public PointLabelAttributesBase pointLabels;

		public AxisX axisX;

		public AxisY axisY;
		public string text;
		public Stacked stacked;
		public Gallery gallery;
		public short markerStep;
		public Font markerFont;
		public int seriesIndex;
		public int pointIndex;
		public object source;
		public MultiFlag multiMask;
		/// <summary>
		/// OR-accumulated by SetAttribute, so it lists every attribute group assigned since
		/// construction. Clone keeps it unchanged.
		/// </summary>
		public MultiFlag multiMaskSet;
		public IGalleryType galleryType;
		public IGalleryTypeEx galleryTypeEx;
		public int galleryIndex;
		public GalleryProp typeProp;

		/// <summary>
		/// MemberwiseClone is a shallow copy. The struct fields line, border and pointLabels get
		/// independent copies, but reference fields such as image, markerFont and pointLabels.font
		/// stay shared with the original. The clone starts with no source and an empty multiMask.
		/// </summary>
		public AttributesBase Clone()
		{
			AttributesBase retval = (AttributesBase)MemberwiseClone();
			retval.source = null;
			retval.multiMask = (MultiFlag)0;
			return retval;
		}

		/// <summary>
		/// True if any bit of the given mask is set, not necessarily all of them.
		/// </summary>
		public bool IsFlag(AttributesFlags flag)
		{
			return ((this.flags & flag) != 0);
		}

		/// <summary>
		/// Sets or clears exactly the bits in the mask and leaves every other flag untouched.
		/// </summary>
		public void SetFlag(AttributesFlags flag, bool p_set)
		{
			if (p_set)
			{
				this.flags |= flag;
			}
			else
			{
				this.flags &= ~flag;
			}
		}

		/// <summary>
		/// Asks the assigned gallery type how many series it needs for galleryIndex, so galleryType
		/// must be assigned before this call.
		/// </summary>
		public int GetReqSeries()
		{
			return galleryType.GetNumSeries(galleryIndex);
		}

		/// <summary>
		/// Returns the value boxed. Boolean codes for flags are computed from the bits, and two
		/// codes have no backing field at all.
		/// </summary>
		public object GetAttribute(AttributeCode attributeCode)
		{
			switch (attributeCode)
			{
				case AttributeCode.Color:
					return color;
				case AttributeCode.AlternateColor:
					return alternateColor;
				case AttributeCode.MarkerSize:
					return markerSize;
				case AttributeCode.MarkerShape:
					return markerShape;
				case AttributeCode.MarkerStep:
					return markerStep;
				case AttributeCode.MarkerFont:
					return markerFont;
				case AttributeCode.Volume:
					return volume;
				case AttributeCode.PointLabels_Font:
					return pointLabels.font;
				case AttributeCode.PointLabels_TextColor:
					return pointLabels.textColor;
				case AttributeCode.PointLabels_BackColor:
					return pointLabels.backColor;
				case AttributeCode.PointLabels_BorderColor:
					return pointLabels.borderColor;
				case AttributeCode.PointLabels_BorderWidth:
					return pointLabels.borderWidth;
				case AttributeCode.PointLabels_Alignment:
					return pointLabels.alignment;
				case AttributeCode.PointLabels_LineAlignment:
					return pointLabels.lineAlignment;
				case AttributeCode.PointLabels_Visible:
					return pointLabels.visible;
				case AttributeCode.PointLabels_Offset:
					return pointLabels.offset;
				case AttributeCode.PointLabels_Format:
					return pointLabels.format;
				case AttributeCode.PointLabels_Angle:
					return pointLabels.angle;
				case AttributeCode.PointLabels_RichText:
					return pointLabels.richText;
				case AttributeCode.FillMode:
					return fillMode;
				case AttributeCode.BarShape:
					return barShape;
				case AttributeCode.Link:
					return link;
				case AttributeCode.Stacked:
					return stacked;
				case AttributeCode.Gallery:
					return gallery;
				case AttributeCode.Picture:
					return image;
				// Tag is not stored in this class, so reading it always yields null, and
				// DelayedMultiMask always yields a boxed int 0.
				case AttributeCode.Tag:
					return null;
				case AttributeCode.SeparateSlice:
					return sliceSeparation;
				case AttributeCode.AxisY:
					return axisY;
				case AttributeCode.AxisX:
					return axisX;
				case AttributeCode.Border_UseForLines:
					return IsFlag(AttributesFlags.UseBorderForLines);
				case AttributeCode.Border_BetweenSegments:
					return IsFlag(AttributesFlags.InternalBorder);
				case AttributeCode.Border_Visible:
					return !IsFlag(AttributesFlags.NoBorders);
				case AttributeCode.Border_Effect:
					return borderEffect;
				case AttributeCode.Border_Style:
					return border.dashStyle;
				case AttributeCode.Border_Width:
					return border.width;
				case AttributeCode.Border_Color:
					return border.color;
				case AttributeCode.Line_Style:
					return line.dashStyle;
				case AttributeCode.Line_Width:
					return line.width;
				case AttributeCode.Line_StartCap:
					return line.startCap;
				case AttributeCode.Line_EndCap:
					return line.endCap;
				case AttributeCode.Visible:
					return !IsFlag(AttributesFlags.HideSeries);
				case AttributeCode.Pattern:
					return pattern;
				case AttributeCode.DelayedMultiMask:
					return 0;
				case AttributeCode.Text:
					return text;
			}
			// Codes with no case here throw ArgumentException with a localized message.
			throw new System.ArgumentException(Chart.GetResourceString("ErrAttrCode"));
		}

		/// <summary>
		/// Each value is unboxed to the field's exact type, so the boxed type must match exactly.
		/// For example, a boxed int passed for MarkerSize throws InvalidCastException, because only
		/// a boxed short unboxes to short. A failed cast or an unknown code throws before the mask
		/// is updated.
		/// </summary>
		public void SetAttribute(AttributeCode attributeCode, object thisValue)
		{
			switch (attributeCode)
			{
				case AttributeCode.Color:
					color = (Color)thisValue;
					break;
				case AttributeCode.AlternateColor:
					alternateColor = (Color)thisValue;
					break;
				// short fields such as MarkerSize, MarkerStep, Volume, Border_Width and Line_Width
				// all need boxed short values.
				case AttributeCode.MarkerSize:
					markerSize = (short)thisValue;
					break;
				case AttributeCode.MarkerShape:
					markerShape = (MarkerShape)thisValue;
					break;
				case AttributeCode.MarkerStep:
					markerStep = (short)thisValue;
					break;
				case AttributeCode.MarkerFont:
					markerFont = (Font)thisValue;
					break;
				case AttributeCode.Volume:
					volume = (short)thisValue;
					break;
				case AttributeCode.PointLabels_Font:
					pointLabels.font = (Font)thisValue;
					break;
				case AttributeCode.PointLabels_TextColor:
					pointLabels.textColor = (Color)thisValue;
					break;
				case AttributeCode.PointLabels_BackColor:
					pointLabels.backColor = (Color)thisValue;
					break;
				case AttributeCode.PointLabels_BorderColor:
					pointLabels.borderColor = (Color)thisValue;
					break;
				case AttributeCode.PointLabels_BorderWidth:
					pointLabels.borderWidth = (short)thisValue;
					break;
				case AttributeCode.PointLabels_Alignment:
					pointLabels.alignment = (StringAlignment)thisValue;
					break;
				case AttributeCode.PointLabels_LineAlignment:
					pointLabels.lineAlignment = (StringAlignment)thisValue;
					break;
				case AttributeCode.PointLabels_Visible:
					pointLabels.visible = (bool)thisValue;
					break;
				case AttributeCode.PointLabels_Offset:
					pointLabels.offset = (Point)thisValue;
					break;
				case AttributeCode.PointLabels_Format:
					pointLabels.format = (string)thisValue;
					break;
				case AttributeCode.PointLabels_Angle:
					pointLabels.angle = (short)thisValue;
					break;
				case AttributeCode.PointLabels_RichText:
					pointLabels.richText = (bool)thisValue;
					break;
				case AttributeCode.FillMode:
					fillMode = (FillMode)thisValue;
					break;
				case AttributeCode.BarShape:
					barShape = (BarShape)thisValue;
					break;
				case AttributeCode.Link:
					link = (Link)thisValue;
					break;
				case AttributeCode.Stacked:
					stacked = (Stacked)thisValue;
					break;
				case AttributeCode.Gallery:
					gallery = (Gallery)thisValue;
					break;
				case AttributeCode.Picture:
					image = (Image)thisValue;
					break;
				case AttributeCode.SeparateSlice:
					sliceSeparation = (short)thisValue;
					break;
				case AttributeCode.AxisY:
					axisY = (AxisY)thisValue;
					break;
				case AttributeCode.AxisX:
					axisX = (AxisX)thisValue;
					break;
				case AttributeCode.Border_UseForLines:
					SetFlag(AttributesFlags.UseBorderForLines, (bool)thisValue);
					break;
				case AttributeCode.Border_BetweenSegments:
					SetFlag(AttributesFlags.InternalBorder, (bool)thisValue);
					break;
				// Visible and Border_Visible invert the incoming bool. Passing false sets the
				// NoBorders or HideSeries bit, passing true clears it.
				case AttributeCode.Border_Visible:
					SetFlag(AttributesFlags.NoBorders, !((bool)thisValue));
					break;
				case AttributeCode.Border_Effect:
					borderEffect = (BorderEffect)thisValue;
					break;
				case AttributeCode.Border_Style:
					border.dashStyle = (DashStyle)thisValue;
					break;
				case AttributeCode.Border_Width:
					border.width = (short)thisValue;
					break;
				case AttributeCode.Border_Color:
					border.color = (Color)thisValue;
					break;
				case AttributeCode.Line_Style:
					line.dashStyle = (DashStyle)thisValue;
					break;
				case AttributeCode.Line_Width:
					line.width = (short)thisValue;
					break;
				case AttributeCode.Line_StartCap:
					line.startCap = (LineCap)thisValue;
					break;
				case AttributeCode.Line_EndCap:
					line.endCap = (LineCap)thisValue;
					break;
				case AttributeCode.Visible:
					SetFlag(AttributesFlags.HideSeries, !((bool)thisValue));
					break;
				// Pattern takes a boxed short and converts it to HatchStyle, whereas GetAttribute
				// returns the HatchStyle itself.
				case AttributeCode.Pattern:
					pattern = (HatchStyle)((short)thisValue);
					break;
				// These codes change no field, but they still reach the mask update below: Tag
				// adds MultiFlag.Tag and DelayedMultiMask adds 0.
				case AttributeCode.Tag:
				case AttributeCode.DelayedMultiMask:
					break;
				case AttributeCode.Text:
					text = (string)thisValue;
					break;
				default:
					throw new System.ArgumentException(Chart.GetResourceString("ErrAttrCode"));
			}
			// Records which attribute group was assigned. Codes that share a flag, such as
			// Line_Width and Border_Width, mark the same bit.
			multiMaskSet |= AttributeCodeToMultiFlag(attributeCode);
		}

		/// <summary>
		/// Entry i is the flag for the AttributeCode whose integer value is i, so the order must
		/// follow the enum's numbering. Several codes share one flag. For example,
		/// PointLabels_Visible, Offset, Format and RichText all map to MultiFlag.PointLabels, and
		/// both line caps map to LineCap.
		/// </summary>
		private static MultiFlag[] Attribute2Multi = new MultiFlag[]
		{
			/* BarShape */ 				MultiFlag.CylSides,
			/* MarkerShape */ 			MultiFlag.MarkerShape,
			/* MarkerSize */ 			MultiFlag.MarkerSize,
			/* Picture */ 				MultiFlag.Picture,
			/* Volume */ 				MultiFlag.Volume,
			/* Line_Width */ 		 MultiFlag.BorderWidth,
			/* Line_Style */ 		 MultiFlag.BorderStyle,
			/* Border_Width */ 		 MultiFlag.BorderWidth,
			/* Border_Style */ 		 MultiFlag.BorderStyle,
			/* Border_Color */ 		 MultiFlag.BorderColor,
			/* PointLabels_Alignment */ MultiFlag.PointLabelAlignment,
			/* PointLabels_Angle */ 		MultiFlag.PointLabelAngle,
			/* FillMode */ 				MultiFlag.FillMode,
			/* Border_Effect */ 		 MultiFlag.BorderEffect,
			/* Color */ 				MultiFlag.Color,
			/* AlternateColor */ 		MultiFlag.BkColor,
			/* Link */ 					MultiFlag.Link,
			/* MarkerStep */ 			MultiFlag.MarkerStep,
			/* Stacked */ 				MultiFlag.Stacked,
			/* AxisY */ 					MultiFlag.AxisY,
			/* AxisX */ 					MultiFlag.AxisX,
			/* Gallery */ 				MultiFlag.Gallery,
			/* Pattern */			  MultiFlag.Pattern,
			/* Visible */ 		 MultiFlag.Visible,
			/* Border_Visible */ 	 MultiFlag.Border,
			/* PointLabels_Visible */ 	MultiFlag.PointLabels,
			/* SeparateSlice */ 		MultiFlag.SeparateSlice,
			/* PointLabels_TextColor */ MultiFlag.PointLabelTextColor,
			/* PointLabels_BackColor */ MultiFlag.PointLabelBackColor,
			/* PointLabels_BorderColor */ MultiFlag.PointLabelBorderColor,
			/* PointLabels_BorderWidth */ MultiFlag.PointLabelBorderWidth,
			/* PointLabels_Font */ 		MultiFlag.PointLabelFont,
			/* Tag */ 					MultiFlag.Tag,
			/* Text */ 					MultiFlag.Text,
			/* Line_StartCap */ 		 MultiFlag.LineCap,
			/* Line_EndCap */ 		 MultiFlag.LineCap,
			/* BetweenSegments */ 	 MultiFlag.InternalBorder,
			/* MarkerFont */ 			MultiFlag.MarkerFont,
			/* PointLabels_LineAlignment */ MultiFlag.PointLabelAlignment,
			/* PointLabels_Offset */ 	MultiFlag.PointLabels,
			/* PointLabels_Format */ 	MultiFlag.PointLabels,
			/* PointLabels_RichText */ 		MultiFlag.PointLabels,
			/* UseBorderForLines */ 	 MultiFlag.Border,
			/* DelayedMultiMask */ 		0
		};

		/// <summary>
		/// Plain array lookup. A code whose integer value is negative, or 44 or more, throws
		/// IndexOutOfRangeException.
		/// </summary>
		public static MultiFlag AttributeCodeToMultiFlag(AttributeCode attribute)
		{
			return Attribute2Multi[(int)attribute];
		}

		public const MarkerShape MarkerShapeDefault = MarkerShape.Marble;

		public const BorderEffect BorderEffectDefault = BorderEffect.Dark;
	}

	/// <summary>
	/// Pen settings stored by value. Equality compares all five fields.
	/// </summary>
	public struct LineInfo : IPersistable
	{
		public short width;
		public Color color;
		public DashStyle dashStyle;
		public LineCap startCap;
		public LineCap endCap;

		/// <summary>
		/// The caller owns the returned Pen and must dispose it. When dashStyle is Custom, no dash
		/// pattern is supplied here, so the pen keeps its default solid style. The short width
		/// converts to the float pen width, for example 2 becomes 2.0.
		/// </summary>
		public Pen CreatePen()
		{
			Pen retval = new Pen(color, width);
			if (dashStyle != DashStyle.Custom)
			{
				retval.DashStyle = dashStyle;
			}
			retval.StartCap = startCap;
			retval.EndCap = endCap;
			return retval;
		}

		/// <summary>
		/// The same calls serve loading and saving. Fields passed by ref are filled or written
		/// directly, and the enum overloads return the resulting value, which is stored back. The
		/// defaults are width 1, Solid and Flat caps.
		/// </summary>
		public void Serialize(bool saving, IPersistBase pers)
		{
			pers.Serialize("Width", ref this.width, 1);
			pers.Serialize("Color", ref this.color);
			this.dashStyle = (DashStyle)pers.Serialize("Style", this.dashStyle, DashStyle.Solid);
			this.startCap = (LineCap)pers.Serialize("StartCap", this.startCap, LineCap.Flat);
			this.endCap = (LineCap)pers.Serialize("EndCap", this.endCap, LineCap.Flat);
		}

		public override bool Equals(object obj)
		{
			if (obj == null)
			{
				return false;
			}
			if (obj.GetType() != typeof(LineInfo))
			{
				return false;
			}
			LineInfo line = (LineInfo)obj;
			return Equals(ref line);
		}

		/// <summary>
		/// Uses only width and color. Values that are equal by Equals therefore always hash alike,
		/// and lines that differ only in style or caps share a hash.
		/// </summary>
		public override int GetHashCode()
		{
			return width + color.GetHashCode();
		}

		/// <summary>
		/// Field-by-field comparison, used by both the object override and the == and != operators.
		/// </summary>
		public bool Equals(ref LineInfo line)
		{
			return (width == line.width && color == line.color
				&& dashStyle == line.dashStyle
				&& startCap == line.startCap && endCap == line.endCap);
		}

		public static bool operator ==(LineInfo a, LineInfo b)
		{
			return a.Equals(ref b);
		}

		public static bool operator !=(LineInfo a, LineInfo b)
		{
			return !a.Equals(ref b);
		}
	}

	/// <summary>
	/// Label settings grouped so that persistence can save each group selectively.
	/// </summary>
	public struct PointLabelAttributesBase : IPersistable
	{
		public bool visible;
		public short angle;
		public StringAlignment alignment;
		public StringAlignment lineAlignment;
		public Font font;
		public Color textColor;
		public Color backColor;
		public Color borderColor;
		public short borderWidth;
		public Point offset;
		public string format;
		public bool richText;

		/// <summary>
		/// The FileContents bitmask chooses which groups are read or written. For example, with
		/// only Fonts set, only Font is processed and every other field keeps its current value.
		/// The defaults Center and Far match the AttributesBase constructor.
		/// </summary>
		public void Serialize(bool saving, IPersistBase pers)
		{
			FileContents fc = (FileContents)pers.FileContents;
			if ((fc & FileContents.General) != 0)
			{
				pers.Serialize("Visible", ref visible, false);
				pers.Serialize("Angle", ref angle, 0);
				pers.Serialize("Format", ref format);
				alignment = (StringAlignment)pers.Serialize("Alignment", alignment, StringAlignment.Center);
				lineAlignment = (StringAlignment)pers.Serialize("LineAlignment", lineAlignment, StringAlignment.Far);
				pers.Serialize("Offset", ref offset);
				pers.Serialize("RichText", ref richText, false);
			}
			if ((fc & FileContents.ColorsAndStyles) != 0)
			{
				pers.Serialize("TextColor", ref textColor);
				pers.Serialize("BackColor", ref backColor);
				pers.Serialize("BorderColor", ref borderColor);
				pers.Serialize("BorderWidth", ref borderWidth, 1);
			}
			if ((fc & FileContents.Fonts) != 0)
			{
				pers.Serialize("Font", ref font);
			}
		}
	}

	public struct Point3D
	{
		public int x, y, z;
		public Point3D(int x, int y, int z)
		{
			this.x = x;
			this.y = y;
			this.z = z;
		}
		/// <summary>
		/// Formats as "x,y,z" using the current culture, so new Point3D(1, -2, 3) gives "1,-2,3"
		/// where the culture's negative sign is a hyphen.
		/// </summary>
		public override string ToString()
		{
			return string.Format(CultureInfo.CurrentCulture, "{0},{1},{2}", this.x, this.y, this.z);
		}
	}

	/// <summary>
	/// Static helpers only. The private constructor prevents instances.
	/// </summary>
	public sealed class ProductInfo
	{
		public const string Name = "ChartFX for .NET";
		public const string Version = "7.0";
		public const string VirtualFolder = "chartfx70";
		/// <summary>
		/// When non-null, GetInstallPath uses this folder instead of looking up the registry.
		/// </summary>
		static internal string InstallFolder;

		private ProductInfo() { }

		/// <summary>
		/// Builds the key beneath Software from a fixed segment followed by Name and Version,
		/// formatted with the invariant culture so the key is the same under every locale.
		/// </summary>
		public static string RegistryPath
		{
			get
			{
				return string.Format(CultureInfo.InvariantCulture, @"Software\SysaVo, Inc.\{0}\{1}", Name, Version);
			}
		}

		/// <summary>
		/// Reads PathName from the machine configuration and disposes the reader. If the value is
		/// missing, the root becomes empty, so Path.Combine("", "bin") yields the relative path
		/// "bin". If folder is null, the root is returned alone.
		/// </summary>
		public static string GetSubdirectory(string folder)
		{
			string root = null;
			IPersistBase pb = ReadMachineConfiguration(null);
			pb.Serialize("PathName", ref root);
			((IDisposable)pb).Dispose();
			if (root == null)
			{
				root = String.Empty;
			}
			if (folder != null)
			{
				root = System.IO.Path.Combine(root, folder);
			}
			return root;
		}

		/// <summary>
		/// A non-null value is appended as a subkey, with a backslash inserted unless it already
		/// starts with one. For example, "Opts" and "\Opts" both become RegistryPath + "\Opts". An
		/// empty string throws IndexOutOfRangeException when the first character is read.
		/// </summary>
		public static IPersistBase ReadMachineConfiguration(string value)
		{
			string regBase = RegistryPath;
			if (value != null)
			{
				if (value[0] != '\\')
				{
					regBase += @"\";
				}
				regBase += value;
			}
			IPersistBase retval = new RegistryPersistReader(Registry.LocalMachine, regBase);
			// If the registry reader cannot start, for example because the key does not exist, a
			// FlagsPersistStore opened for reading is returned instead, so callers always get a
			// reader.
			if (!retval.Start(null, null, PersFlags.RegRead))
			{
				retval = new FlagsPersistStore(PersFlags.Read);
			}
			return retval;
		}

		/// <summary>
		/// The folder is resolved on every call. With InstallFolder set to "R", the call
		/// GetInstallPath("a.png") gives "R\a.png". Otherwise the registry PathName plus "bin" is
		/// used.
		/// </summary>
		static internal string GetInstallPath(string p_path)
		{
			string drawResDir;
			if (ProductInfo.InstallFolder != null)
			{
				drawResDir = ProductInfo.InstallFolder;
			}
			else
			{
				drawResDir = GetSubdirectory("bin");
			}
			return System.IO.Path.Combine(drawResDir, p_path);
		}

		static internal string GetInstallUrl(string p_path, bool p_browserUrl)
		{
			string retval = GetInstallPath(p_path);
			if (p_browserUrl)
			{
				return "file:///" + retval.Replace(@"\", "/");
			}
			else
			{
				return retval;
			}
		}
	}

	/// <summary>
	/// Adds InstanceDescriptor conversion to ExpandableObjectConverter so that designer
	/// serialization can emit construction code for the value.
	/// </summary>
	[ComVisible(false)]
	public class InstanceDescriptorConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor))
			{
				return true;
			}
			return base.CanConvertTo(context, destinationType);
		}

		/// <summary>
		/// Describes the value as a call to its public parameterless constructor with no arguments.
		/// Passing false for isComplete tells the serializer to write the object's properties after
		/// construction.
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor))
			{
				ConstructorInfo ctor = value.GetType().GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(ctor, null, false);
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}

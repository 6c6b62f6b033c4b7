/*
 * Loads an adornment's layout (rectangles, border settings, colors, caption text and parts) from
 * an IDataReader that hands out values in a fixed order. ReadProperties finds a labelled section
 * and reads the flags first, because they decide which optional values follow. It then reads a
 * fixed run of rectangles, counts and segment lists, then the gradient data when the flags ask for
 * it, then whatever a subclass adds in ReadCustom, and finally discards the rest of the section.
 * ReadFlags is a lighter pass that returns only the flags.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using ChartFX.WinForms;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	internal abstract partial class AdornmentPainter : IDisposable
	{
    public AdornmentPainter()
    {
      // Element stays the fill color kind unless the stream supplies a color word without commas.
      FillColorKind = ElementColor.Element;
    }

		internal Rectangle ContentRect;
		internal Rectangle OuterRect;
		internal Rectangle PaddingRect;
		internal Rectangle MarginRect;
		internal Rectangle LabelRect;
		internal Rectangle TextRect;
		internal Rectangle ImageRect;
		internal int BorderWidth;
		internal int Spacing;
		internal string Caption;
		internal string Title;
    internal PainterFlags Flags;
		internal ElementAdornment[] Parts;
		internal BorderSegment[] Edges;
		internal Rectangle HeaderRect;
		internal Rectangle FooterRect;
    internal SimpleBorderType BorderType;
    internal BorderSegment[] Borders;
    internal LinearGradientMode GradientMode;
    internal ElementColor GradientColorKind;
    internal Color BorderColor;
    internal ElementColor FillColorKind;

    public virtual void Dispose() { ReleaseRecolor(); }

    public virtual AdornmentLayout GetLayout() { return Layout; }

    /// <summary>
    /// The four ints are read as X, Y, Width, Height, so the stream must store them in that order.
    /// </summary>
    internal static Rectangle ReadRectangle(IDataReader oReader)
    {
      int nX=oReader.ReadInt();
      int nY=oReader.ReadInt();
      int nWidth=oReader.ReadInt();
      int nHeight=oReader.ReadInt();
      return new Rectangle(nX, nY, nWidth, nHeight);
    }

    /// <summary>
    /// Null or empty gives Transparent, three or four comma-separated parts give a color, and any
    /// other count gives Color.Empty; for example "128,0,0,255" yields alpha 128 with blue 255.
    /// Parts that are not integers make int.Parse throw.
    /// </summary>
    internal static Color ParseColor(string sColor)
    {
      if ((sColor==null) || (sColor.Length==0))
        return Color.Transparent;
      string[] aParts=sColor.Split(new char[] { ',' });
      int nAlpha;
      int nIndex;
      if (aParts.Length==3)
      {
        nIndex=0;
        // Three parts give full alpha, so "255,0,0" yields an opaque red.
        nAlpha=255;
      }
      else if (aParts.Length==4)
      {
        // With four parts the alpha comes first, so the color channels start at index 1.
        nIndex=1;
        nAlpha=int.Parse(aParts[0]);
      }
      else
        return Color.Empty;
      int nRed=int.Parse(aParts[nIndex++]);
      int nGreen=int.Parse(aParts[nIndex++]);
      int nBlue=int.Parse(aParts[nIndex++]);
      return Color.FromArgb(nAlpha, nRed, nGreen, nBlue);
    }

    internal static Color ReadColor(IDataReader oReader)
    {
      return ParseColor(oReader.ReadString());
    }

    /// <summary>
    /// A leading count of zero yields null rather than an empty array, so Edges and Borders may be
    /// null. Each segment takes five ints: kind, X, Y, Width, Height.
    /// </summary>
    internal static BorderSegment[] ReadSegments(IDataReader oReader)
    {
      int nSegments=oReader.ReadInt();
      if (nSegments==0)
        return null;
      BorderSegment[] aSegments=new BorderSegment[nSegments];
      for (int nSegment=0; nSegment < nSegments; nSegment++)
      {
        aSegments[nSegment].Kind=(SegmentKind)oReader.ReadInt();
        aSegments[nSegment].X=oReader.ReadInt();
        aSegments[nSegment].Y=oReader.ReadInt();
        aSegments[nSegment].Width=oReader.ReadInt();
        aSegments[nSegment].Height=oReader.ReadInt();
      }
      return aSegments;
    }

    /// <summary>
    /// Names are matched without regard to case, and an unknown name makes Enum.Parse throw.
    /// </summary>
    private static Enum GetEnumValue(IDataReader oReader, Type oType)
    {
      string sValue=oReader.ReadString();
			return (Enum)(Enum.Parse(oType, sValue, true));
		}

    protected void ReadProperties(IDataReader oReader, string pathLabel, string sLabel)
    {
			if (oReader==null)
				return;
			// With no label given, the label is resolved through ReadElement from pathLabel and
			// the ".txt" extension.
			if (sLabel == null)
				sLabel = oReader.ReadElement(null, pathLabel, ".txt", PainterResources.Labels);
			// If the section is missing, every field keeps its previous value.
			if (!oReader.Read(sLabel))
				return;
			Flags=(PainterFlags)GetEnumValue(oReader, typeof(PainterFlags));
			if ((Flags & PainterFlags.InternalRectObj)!=0)
			{
				BorderType=(SimpleBorderType)(GetEnumValue(oReader, typeof(SimpleBorderType)));
			}
			if ((Flags & PainterFlags.BorderColor)!=0)
			{
				// A value with no comma is taken as an ElementColor name for FillColorKind, such
				// as "Element". A value like "0,0,0" is parsed as an explicit BorderColor instead.
				string sColor=oReader.ReadString();
				if (sColor.IndexOf(',')==-1)
				{
					FillColorKind=(ElementColor)Enum.Parse(typeof(ElementColor), sColor, true);
				}
				else
					BorderColor=ParseColor(sColor);
			}
			// This order must match the stream exactly; BorderWidth sits between ImageRect and
			// TextRect, and Spacing follows TextRect. Moving any read shifts every later value.
			Title=oReader.ReadString();
			Caption=oReader.ReadString();
			OuterRect=ReadRectangle(oReader);
			PaddingRect=ReadRectangle(oReader);
			LabelRect=ReadRectangle(oReader);
			ContentRect=ReadRectangle(oReader);
			ImageRect=ReadRectangle(oReader);
			BorderWidth=oReader.ReadInt();
			TextRect=ReadRectangle(oReader);
			Spacing=oReader.ReadInt();
			HeaderRect=ReadRectangle(oReader);
			FooterRect=ReadRectangle(oReader);
			Edges=ReadSegments(oReader);
			MarginRect=ReadRectangle(oReader);
			// A count of zero leaves Parts as it was.
			int nParts=oReader.ReadInt();
			if (nParts!=0)
			{
				Parts=new ElementAdornment[nParts];
				for (int nPart=0; nPart < nParts; nPart++)
				{
					Parts[nPart]=new ElementAdornment(oReader);
				}
			}
			if ((Flags & PainterFlags.GradientList)!=0)
			{
				GradientMode= (LinearGradientMode)(GetEnumValue(oReader, typeof(LinearGradientMode)));
				GradientColorKind	= (ElementColor)(GetEnumValue(oReader, typeof(ElementColor)));
				Borders=ReadSegments(oReader);
			}
			// Subclass values come after all base values and before Discard, which drops anything
			// left unread.
			ReadCustom(oReader);
			oReader.Discard();
		}

    protected virtual void ReadCustom(IDataReader oReader)
		{
		}
    
    /// <summary>
    /// The InternalRectObj string is read and thrown away only to move past it before Discard.
    /// pathLabel is set to null on every path.
    /// </summary>
    public static PainterFlags ReadFlags(IDataReader oReader, string sLabel, out string pathLabel)
    {
			PainterFlags lFlags=0;
			pathLabel=null;
			if (oReader.Read(sLabel))
			{
				lFlags=(PainterFlags)(GetEnumValue(oReader, typeof(PainterFlags)));
				if ((lFlags & PainterFlags.InternalRectObj)!=0)
				{
					oReader.ReadString();
				}
				oReader.Discard();
			}
			return lFlags;
		}
	}
}

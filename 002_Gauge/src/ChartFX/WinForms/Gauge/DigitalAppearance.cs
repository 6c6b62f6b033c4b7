/*
 * Builds the rendered digits for a DigitalPanel. On each update it formats the panel's value and
 * picks an adapter from the current style's mapping type. It then lays out one unit-wide visual
 * per character, plus separators, in a container node that is scaled and shifted into place, with
 * a background shape sized to match. Setting Style, Size or OffDigitTransparency calls
 * NotifyUpdate. Style also decides which adapter and mapping are used, so a style change can swap
 * the adapter on its next access. Serialization round-trips layout, off-digit transparency, size
 * and style.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Gauge.Designer;
using ChartFX.WinForms.Gauge.Globalization;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.Primitives;
using ChartFX.WinForms.Gauge.Rendering.Core;
using ChartFX.WinForms.Gauge.Shapes.Core;
using ChartFX.WinForms.Gauge.Customization;
using System.Drawing.Design;
using ChartFX.WinForms.Gauge.Rendering.Shapes;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Gauge
{
    /// <summary>
    /// <para>Represents characters containing digital information aligned one near each other.</para>
    /// </summary>
    [TypeConverter(typeof(DigitalAppearanceConverter))]
    public class DigitalAppearance : BaseElement, IHasLayout, IHitTestTarget, IDigitalContainer, ISizeable
    {
        /// <summary>
        /// DefaultSize holds 15 and is the default for OffDigitTransparency (constructor,
        /// serialization and DefaultValue attribute), not for Size; defaultSize (0.4) is the Size
        /// default.
        /// </summary>
        private const byte DefaultSize = 15;
        /// <summary>
        /// Gap between consecutive characters, in character-width units; a separator is centered
        /// inside this gap.
        /// </summary>
        private const float defaultSegmentDistance = 0.25f;
        private const float defaultSize = 0.4f;

        private float mSize;
        private DigitalCharacterStyle mStyle;
        private byte mTransparency;
        private readonly LayoutAttributes mAttributes;
        private IDigitalAdapter mAdapter;
        private readonly DigitalPanel mContainer;

        internal DigitalAppearance(DigitalPanel container)
        {
            mContainer = container;
            mAttributes = new LayoutAttributes(this);
            mSize = defaultSize;
            mTransparency = DefaultSize;
            mStyle = DefaultStyle;
        }

        /// <summary>
        /// Serializes the digital appearance.
        /// </summary>
        /// <param name="bSaving">A value indicating whether it is serialization or deserialization.</param>
        /// <param name="pers">Specifies the destination.</param>
        protected override void SerializeImpl(bool bSaving, IPersistBase pers)
        {
            base.SerializeImpl(bSaving, pers);

            pers.Serialize("Layout", mAttributes, null, ObjFlags.Serializable);

            // The persistence call takes an int, so the byte is widened for saving and narrowed
            // back with a cast when loading; a loaded value outside 0–255 wraps on that cast.
            var tmpTransp = (int)mTransparency;
            pers.Serialize("OffDigitTransparency", ref tmpTransp, DefaultSize);
            if (!bSaving)
                mTransparency = (byte)tmpTransp;

            pers.Serialize("Size", ref mSize, defaultSize);

            // Assigned through the Style property rather than the field, so loading a style also
            // raises NotifyUpdate.
            Style = (DigitalCharacterStyle)DeserializeValue(bSaving, pers, mStyle, DefaultStyle);
        }

        /// <summary>
        /// <para>Gets or sets the off digital characters` transparency.</para>
        /// <para>If it is set to 0 the alternative (off) digital characters are not shown. If it is set to 255 they are completely visible in the area of the <see cref="DigitalAppearance.Size"/> aligned inside the <see cref="DigitalPanel.Bounds"/>.</para>
        /// </summary>
        [DefaultValue(DefaultSize), NotifyParentProperty(true)]
        [Percentage(0, byte.MaxValue, 0)]
        [ResourceKey("DigitalAppearance.OffDigitTransparency")]
        [Editor("ChartFX.Designer.Gauge.PercentageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce", typeof(System.Drawing.Design.UITypeEditor))]
        public byte OffDigitTransparency
        {
            get
            {
                return mTransparency;
            }
            set
            {
                mTransparency = value;
                NotifyUpdate();
            }
        }

        /// <summary>
        /// Fixed at defaultSegmentDistance; rootNode_Update uses it both in the total width and as
        /// the step added after each character.
        /// </summary>
        private float DistanceBetweenSegments
        {
            get
            {
                return defaultSegmentDistance;
            }
        }

        /// <summary>
        /// Looks up resource metadata for the current Style; its Mapping type drives the adapter
        /// choice and the Mapping property.
        /// </summary>
        internal MetaDataDigitalCharacter GetMetaDataCharacter()
        {
            return ResourceLibrary.Current.Find(Style);
        }


        private static readonly DigitalCharacterStyle DefaultStyle = DigitalCharacterStyle.FourteenSegments02;

        /// <summary>
        /// Indicates whether the <see cref="Style"/> differs from its default value.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeStyle()
        {
            return Style != DefaultStyle;
        }

        /// <summary>
        /// Resets the <see cref="Style"/> to its default value.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetStyle()
        {
            Style = DefaultStyle;
        }

        /// <summary>
        /// <para>Gets or sets the design of the digital characters aligned inside the <see cref="DigitalPanel.Bounds"/>.</para>
        /// <para><see cref="DigitalCharacterStyle.SevenSegments"/>, <see cref="DigitalCharacterStyle.FourteenSegments02"/> or <see cref="DigitalCharacterStyle.SixteenSegments"/> can be set to represent numbers - from 0 to 9.</para>
        /// <para><see cref="DigitalCharacterStyle.FourteenSegments02"/> and <see cref="DigitalCharacterStyle.SixteenSegments"/> can be set to represent alphabetical characters - e.g. <see cref="DigitalCharacterStyle.FourteenSegments02"/> is a font to represent English letters - from A to Z.</para>
        /// </summary>
        /// <see cref="DigitalCharacterStyle.SevenSegments"/>
        /// <see cref="DigitalCharacterStyle.FourteenSegments02"/>
        /// <see cref="DigitalCharacterStyle.SixteenSegments"/>
        [SfxCategory(SfxCategoryType.Appearance)]
        [ResourceKey("DigitalAppearance.Style")]
        [Editor("ChartFX.Designer.Gauge.StyleEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce", typeof(System.Drawing.Design.UITypeEditor))]
        [NotifyParentProperty(true)]
        public DigitalCharacterStyle Style
        {
            get
            {
                return mStyle;
            }
            set
            {
                mStyle = value;
                NotifyUpdate();
            }
        }

        /// <summary>
        /// Lazily creates the adapter that matches the current style's mapping type: a
        /// LedDigitalAdapter when the mapping is Led, otherwise a SegmentDigitalAdapter. An
        /// existing instance is kept while its type still matches and is replaced after Style moves
        /// to a style of the other mapping type. The metadata is looked up again on every access.
        /// </summary>
        private IDigitalAdapter DigitalAdapter
        {
            get
            {
                if (mAdapter == null || !(mAdapter is LedDigitalAdapter))
                    if (GetMetaDataCharacter().Mapping == DigitalMappingType.Led)
                        mAdapter = new LedDigitalAdapter(this);

                if (mAdapter == null || !(mAdapter is SegmentDigitalAdapter))
                    if (GetMetaDataCharacter().Mapping != DigitalMappingType.Led)
                        mAdapter = new SegmentDigitalAdapter(this);

                return mAdapter;
            }
        }

        /// <summary>
        /// Resolves the character mapping for the current style; SupportCharacter treats a null
        /// entry as an unsupported character.
        /// </summary>
        internal DigitalMapping Mapping
        {
            get
            {
                return ResourceLibrary.Current.Find(GetMetaDataCharacter().Mapping);
            }
        }



        internal override BaseGauge RelatedGauge
        {
            get
            {
                return mContainer;
            }
        }




        internal override PaletteKind PaletteTarget
        {
            get
            {
                return PaletteKind.Tertiary;
            }
        }

        /// <summary>
        /// <para>Contains layout information of the digital appearance.</para>
        /// <para>These information affect how the model of the digital appearance will be transformed.</para>
        /// </summary>
        [NotifyParentProperty(true)]
        [SfxCategory(SfxCategoryType.Layout)]
        [ResourceKey("DigitalAppearance.Layout")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LayoutAttributes Layout
        {
            get
            {
                return mAttributes;
            }
        }

        /// <summary>
        /// <para>Gets or sets the approximate size of the digital characters` area relative to the <see cref="DigitalPanel.Bounds"/> bounds.</para>
        /// </summary>
        [DefaultValue(DigitalAppearance.defaultSize)]
        [ResourceKey("DigitalAppearance.Size")]
        [Percentage(0.1f, 1)]
        [Editor("ChartFX.Designer.Gauge.PercentageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce", typeof(System.Drawing.Design.UITypeEditor))]
        [NotifyParentProperty(true)]
        public float Size
        {
            get
            {
                return mSize;
            }
            set
            {
                // Zero and negative sizes are rejected; the setter itself does not enforce the
                // 0.1–1 range given to the editor.
                if (value <= 0)
                    throw new ArgumentException("The length should be greater than zero.");
                mSize = value;
                NotifyUpdate();
            }
        }

        /// <summary>
        /// Size is a fraction of the rendering area's width, e.g. 0.4 × an available width of 200
        /// gives 80, before TransformWidth converts it.
        /// </summary>
        private float AppliedSize
        {
            get
            {
                return Size * RelatedGauge.RenderingSystem.AvailableArea.Width;
            }
        }

        /// <summary>
        /// Rebuilds the root node from scratch; clearing first means a hidden element or an empty
        /// formatted value leaves nothing drawn rather than stale characters.
        /// </summary>
        internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
        {
            RootNode.RenderingItems.Clear();

            if (!Visible)
                return;

            string characters = mContainer.FormatValue(mContainer.Value, mContainer.ValuePadding);

            if (characters == string.Empty)
                return;

            // Only non-separator characters count toward the width; separators are placed inside
            // the gaps.
            double totalCharacterSize = 0;

            foreach (char character in characters)
            {
                if (!DigitalAdapter.TreatAsSeparator(character))
                    totalCharacterSize++;
            }

            // E.g. "12.5" with '.' handled as a separator: 3 characters, so the width is 3 + 0.25
            // × 2 = 3.5 units.
            double totalWidth = totalCharacterSize + DistanceBetweenSegments * (totalCharacterSize - 1);

            PointF truePoint = RelatedGauge.RenderingSystem.TransformPoint(Layout.AnchorPoint);


            float desiredWidth = RelatedGauge.RenderingSystem.TransformWidth(AppliedSize);
            // Despite its name this is a width candidate: the transformed applied size times the
            // unit width, divided by the character height. With a transformed size of 40, width
            // 3.5 and character height 2 it is 40 × 3.5 / 2 = 70.
            float height = RelatedGauge.RenderingSystem.TransformWidth(AppliedSize) * (float)totalWidth / DigitalAdapter.CharacterHeight();

            float actualWidth = height;

            // If that candidate exceeds the saved area's width, the transformed applied size is
            // used instead.
            if (actualWidth > RelatedGauge.RenderingSystem.SavedArea.Width)
                actualWidth = desiredWidth;

            // Scale per unit width: 70 / 3.5 = 20, so each unit-wide character is drawn 20 wide.
            float actualHeight = actualWidth / (float)totalWidth;

            var panel = new ContainerNode();
            RootNode.RenderingItems.Add(panel);

            double offset = 0;

            foreach (char character in characters)
            {
                if (DigitalAdapter.TreatAsSeparator(character))
                {
                    ContainerNode visSeparator = DigitalAdapter.GetSeparator(character);
                    // The offset already sits past the previous gap, so subtracting half a gap
                    // centers the separator: in "12.5" the '.' lands at 2.5 − 0.125 = 2.375 and
                    // the '5' at 2.5.
                    visSeparator.Offset(new PointF((float)offset - DistanceBetweenSegments / 2f, 0));
                    panel.RenderingItems.Add(visSeparator);
                }
                else
                {
                    ContainerNode visual = DigitalAdapter.GetDigit(character);
                    visual.Offset(new PointF((float)offset, 0));
                    panel.RenderingItems.Add(visual);

                    // Only digits advance the cursor, by one character width plus one gap.
                    offset++;
                    offset += DistanceBetweenSegments;
                }
            }

            // Zoom converts the unit layout to rendered size; the offset then moves the row by
            // minus its rendered height on y (2 × 20 = 40 in the example).
            panel.Zoom(actualHeight);
            panel.Offset(new PointF(0, -DigitalAdapter.CharacterHeight() * actualHeight));

            // The background spans the row's rendered width and height: actualWidth by
            // actualHeight × CharacterHeight.
            CharacterShape background = new CharacterShape(this, new SizeF(actualWidth, actualHeight * DigitalAdapter.CharacterHeight()), PointF.Empty);

            RootNode.Insert(background.Render());
        }

        #region IDigitalContainer Members

        CharacterSets IDigitalContainer.SupportedCharacterSet
        {
            get
            {
                return DigitalAdapter.SupportedCharacters;
            }
        }

        /// <summary>
        /// A character counts as supported if the style's mapping has an entry for it or the
        /// adapter handles it as a separator.
        /// </summary>
        bool IDigitalContainer.SupportCharacter(char c)
        {
            return Mapping[c] != null || DigitalAdapter.TreatAsSeparator(c);
        }

        #endregion
    }
}

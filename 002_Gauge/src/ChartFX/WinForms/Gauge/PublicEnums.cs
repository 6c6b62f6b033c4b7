/*
 * Public enumerations for gauge annotations, antialiasing, character sets, digital mappings, file
 * formats and filler origins. The flag enums combine single bits into named unions.
 */
using System;

namespace ChartFX.WinForms.Gauge
{
    [DesignerEnum]
    public enum AnnotationVerticalPosition
    {
        BehindIndicators = 0,
        AboveIndicators = 1,
        OutsideBorder = 2,
        /// <summary>
        /// The name older designers wrote for an annotation in the middle of the gauge; it is drawn
        /// as BehindIndicators.
        /// </summary>
        Center = 3,
    }

    [Flags]
    public enum AntialiasingModes
    {
        None = 0,
        Text = 1,
        Graphic = 2,
        /// <summary>
        /// Equals Text | Graphic.
        /// </summary>
        All = 3,
    }

    [Flags]
    public enum CharacterSets
    {
        None = 0,
        DigitCharacter = 1,
        NonDigitLowerCaseCharacter = 2,
        NonDigitUpperCaseCharacter = 4,
        /// <summary>
        /// Equals the three single-character bits combined: 1 | 2 | 4.
        /// </summary>
        All = 7,
    }

    public delegate void CustomPaintEventHandler(object sender, CustomPaintEventArgs e);

    /// <summary>
    /// Numbering starts at 1, so the default value 0 has no name.
    /// </summary>
    public enum DigitalMappingType
    {
        SevenSegments = 1,
        FourteenSegments = 2,
        Led = 3,
    }

    [DesignerEnum]
    public enum FileFormat
    {
        Xml = 0,
        Binary = 1,
        BinaryTemplate = 2,
        XmlTemplate = 3,
    }

    [DesignerEnum]
    public enum FillerOrigin
    {
        /// <summary>
        /// With OriginAtMin as zero, it is the default value of the type.
        /// </summary>
        OriginAtMin = 0,
        CustomOrigin = 1,
    }
}

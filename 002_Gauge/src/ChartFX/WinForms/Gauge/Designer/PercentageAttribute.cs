/*
 * Property attribute that carries an allowed range and a count of decimal places, checked together
 * when the attribute is built. The two-argument constructor takes its precision from the digit
 * places of the bounds reported by DesignerUtilities.FirstDigitPlace.
 */
using System;
using ChartFX.WinForms.Gauge.Designer.Services;

namespace ChartFX.WinForms.Gauge.Designer
{
    [AttributeUsage(AttributeTargets.Property)]
    internal class PercentageAttribute : Attribute, IPercentageAttribute
    {
        /// <summary>
        /// The two bounds and the precision are fixed once the constructor has checked them.
        /// </summary>
        private readonly float m_min;
        private readonly float m_max;
        private readonly int m_precision;

        /// <summary>
        /// Throws unless min is strictly below max and precision is zero or more. The precision
        /// must also cover the decimals of both bounds: if min's first digit place is -2, then
        /// precision 1 throws and precision 2 passes.
        /// </summary>
        public PercentageAttribute(float min, float max, int precision)
        {
            if (min >= max) throw new ArgumentException("The min value should be greater than the max.");
            if (0 > precision) throw new ArgumentException("The precision should be greater than or equal to zero.");
            int minCount = GetDecimalCount(min);
            int maxCount = GetDecimalCount(max);
            if (precision < minCount || precision < maxCount) throw new ArgumentException("The precision is too low for the min or max arguments.");
            m_max = max;
            m_min = min;
			m_precision = precision;
        }

        /// <summary>
        /// Default precision is taken from the bounds through FirstDigitPlace, e.g. for 0.1 and
        /// 2.0 as used on BaseImage.Size.
        /// </summary>
        public PercentageAttribute(float min, float max):this(min, max, Math.Abs(Math.Min(DesignerUtilities.FirstDigitPlace(min), DesignerUtilities.FirstDigitPlace(max))))
        {
        }

        /// <summary>
        /// A non-negative digit place counts as zero decimals. A negative place p counts as -p
        /// decimals, so -3 gives 3.
        /// </summary>
        private static int GetDecimalCount(float value)
        {
            return Math.Abs(Math.Min(0, DesignerUtilities.FirstDigitPlace(value)));
        }

        #region IPercentageAttribute Membersh

        public float Min
        {
            get { return m_min; }
        }

        public float Max
        {
            get { return m_max; }
        }

		public int Precision
		{
			get { return m_precision; }
		}

        #endregion
    }
}

/*
 * Reduces an inclusive index range of one series in an IDataArray to a single value, for use when
 * data is compacted. Each private formula reads data[serie, i] from startIndex through endIndex.
 * The public properties wrap these formulas as CompactFormulaHandler delegates and create a new
 * delegate on every get. The two financial formulas pick a reducer by series number, so the order
 * of series in the data decides which of low, open, high and close each series yields.
 */
using System.Runtime.CompilerServices;
using ChartFX.WinForms.Internal;
namespace ChartFX.WinForms
{
	public sealed class CompactFormulas
	{	private CompactFormulas() {}
        private static double MinFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            // Starting at PositiveInfinity means an empty range (endIndex below startIndex)
            // returns PositiveInfinity; a NaN point never compares less, so it never replaces the
            // running value.
            double value = double.PositiveInfinity;
            for (int i = startIndex; i <= endIndex; i++)
            {
                double dataPoint = data[serie, i];

                if (dataPoint < value)
                    value = dataPoint;
            }
            return value;

        }
        private static double MaxFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            // Mirrors MinFormula: an empty range returns NegativeInfinity, and NaN points never
            // replace the running value.
            double value = double.NegativeInfinity;

            for (int i = startIndex; i <= endIndex; i++)
            {
                double dataPoint = data[serie, i];

                if (dataPoint > value)
                    value = dataPoint;
            }
            return value;
        }
        private static double AverageFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            double value = 0;

            for (int i = startIndex; i <= endIndex; i++)
                value += data[serie, i];

            // The divisor counts the inclusive range: indices 3..5 holding 2, 4 and 9 give 15 / 3
            // = 5.
            return value / (endIndex - startIndex + 1);
        }
        private static double FirstFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            return data[serie, startIndex];
        }
        private static double LastFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            return data[serie, endIndex];
        }
        private static double HiLowCloseFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            // Series 0 takes the lowest value of the range and series 2 the highest; every other
            // series, such as 1, takes the last value.
            switch(serie)
            {
            case 0:
                return MinFormula(data, serie, startIndex, endIndex);
            case 2:
              return MaxFormula(data, serie, startIndex, endIndex);
            default:
              return LastFormula(data, serie, startIndex, endIndex);
            }
        }
        private static double OpenHiLowCloseFormula(IDataArray data, int serie, int startIndex, int endIndex)
        {
            // Series 0 gives the range minimum, 1 its first value and 3 its maximum; any other
            // series, such as 2, gives the last value.
            switch(serie)
            {
            case 0:
                return MinFormula(data, serie, startIndex, endIndex);
            case 1:
                return FirstFormula(data, serie, startIndex, endIndex);
            case 3:
                return MaxFormula(data, serie, startIndex, endIndex);

            default:
                return LastFormula(data, serie, startIndex, endIndex);
            }
        }
		public static CompactFormulaHandler OpenHiLowClose
		{
			get { return new CompactFormulaHandler(CompactFormulas.OpenHiLowCloseFormula); }
		}
		public static CompactFormulaHandler HiLowClose
		{
			get { return new CompactFormulaHandler(CompactFormulas.HiLowCloseFormula); }
		}
		public static CompactFormulaHandler Last
		{
			get { return new CompactFormulaHandler(CompactFormulas.LastFormula); }
		}
		public static CompactFormulaHandler First
		{
			get { return new CompactFormulaHandler(CompactFormulas.FirstFormula); }
		}
        public static CompactFormulaHandler Average
        {
            get { return new CompactFormulaHandler(CompactFormulas.AverageFormula); }
        }
        public static CompactFormulaHandler Max
		{
			get { return new CompactFormulaHandler(CompactFormulas.MaxFormula); }
		}
		public static CompactFormulaHandler Min
		{
			get { return new CompactFormulaHandler(CompactFormulas.MinFormula); }
		}
	}
}

/*
 * Computes date-axis ticks and labels, treating a step as a count of days and snapping
 * whole-month, 15-day, 7-day and year-sized steps to calendar boundaries. ComputeDateStep rounds a
 * raw step to a major and minor step from a threshold table. ComputeNextDate then classifies the
 * step into the period flags, picks label formats and aligns the first tick. AdvanceValue and
 * ComputeBounds step onward using those flags, and FormatLabel uses the formats chosen.
 * ComputeNextDate clears all flags and lastYear, so it has to run first in each pass.
 */
using System;
using System.Globalization;

namespace ChartFX.WinForms
{
	internal partial class DateAxisScale : AxisScaleBase, IScaleCalculator
	{
		/// <summary>
		/// Set by ComputeNextDate only when AutoFirstLabel is on. It makes each monthly advance
		/// land on the last day of the month.
		/// </summary>
		private bool alignToMonthEnd;
		private bool monthly;
		private bool yearly;
		private bool halfMonthly;
		private bool weekly;
		private bool quarterly;
		/// <summary>
		/// Year of the last monthly label that carried the year suffix. It is -1 after
		/// ComputeNextDate, so the first monthly label always shows the year.
		/// </summary>
		private int lastYear;
		/// <summary>
		/// When null, FormatLabel falls back to plain number formatting.
		/// </summary>
		private string labelFormat;
		private string yearFormat;

		public DateAxisScale(Axis axis, IDataArray dataArray, int dataCount) : base(axis, dataArray, dataCount)
		{
		}

		public void ResetRange(ref double min, ref double max)
		{
		}

		public void ComputeDateStep(double range, ref double step, ref double minorStep)
		{
			// Steps longer than a year round up to whole 365-day years, with a minor step of a
			// tenth as many years, rounded up. For example, 800 gives 3 years, so the step is 1095
			// and the minor step is 365.
			if (step > 365.0)
			{
				double yr = Math.Ceiling(step / 365.0);
				step = yr * 365.0;
				minorStep = Math.Ceiling(yr / 10.0) * 365.0;
				return;
			}
			double tableStep = 0.0;
			double tableMinorStep = 0.0;
			AxisFormat axisFormat = ScaleAxis.LabelsFormat.Format;
			// The table is searched only for time formats or steps of at least 1. Otherwise the
			// step is forced to 1, and since tableStep stays 0 the minor step equals the step.
			if (axisFormat == AxisFormat.Time || axisFormat == AxisFormat.DateTime || !(step < 1.0))
			{
				int tableLength = DateAxisScale.StepTable.Length;
				// StepTable is read as rows of three: threshold, major step, minor step.
				// Thresholds descend, so the first row below step wins. If no row matches, tableStep
				// stays 0 and step is kept.
				for (int i = 0; i < tableLength; i += 3)
				{
					// Example: for a step of 100, the 180 row fails and the 90 row matches, giving
					// a major step of 180 and a minor step of 30.
					if (step > DateAxisScale.StepTable[i])
					{
						tableStep = DateAxisScale.StepTable[i + 1];
						tableMinorStep = DateAxisScale.StepTable[i + 2];
						break;
					}
				}
			}
			else
			{
				step = 1.0;
			}
			if (tableStep == 0.0)
			{
				minorStep = step;
				return;
			}
			step = tableStep;
			// Without AutoMinorStep the minor step is cleared to 0 instead of taken from the
			// table.
			if ((ScaleAxis.Style & AxisStyles.AutoMinorStep) == AxisStyles.None)
			{
				minorStep = 0.0;
				return;
			}
			minorStep = tableMinorStep;
		}

		public double ComputeNextDate(double value, double offset, double step, ref bool isLabel)
		{
			bool singleUnit = false;
			this.Initialize();
			this.Step = Math.Abs(step);
			value = base.SeekStart(value, offset);
			// Clearing the flags from a previous call means only the classification below decides
			// how AdvanceValue and FormatLabel behave.
			this.monthly = (this.yearly = (this.halfMonthly = (this.weekly = (this.alignToMonthEnd = (this.quarterly = false)))));
			this.lastYear = -1;
			if (this.Step >= 365.0)
			{
				this.yearly = true;
				// singleUnit marks a step of exactly one calendar unit (a year, a month or a
				// quarter). Only those steps turn on centred labels under AutoCenter.
				singleUnit = (this.Step < 730.0);
			}
			else
			{
				// A step that is an exact multiple of 30 counts as whole months: 90 gives 3 months
				// and quarterly, 60 gives 2 months, and 45 fails the check.
				int months = (int)this.Step / 30;
				if (months * 30 == this.Step)
				{
					this.monthly = true;
					if (months == 3)
					{
						this.quarterly = true;
						singleUnit = true;
					}
					else
					{
						singleUnit = (months == 1);
					}
				}
				else if (this.Step == 15.0)
				{
					this.halfMonthly = true;
				}
				else if (this.Step == 7.0)
				{
					this.weekly = true;
				}
			}
			this.labelFormat = null;
			this.yearFormat = null;
			// Without AutoFirstLabel the flags are set but the label formats stay null and
			// alignToMonthEnd stays false, so labels print as numbers.
			if ((ScaleAxis.Style & AxisStyles.AutoFirstLabel) == AxisStyles.None)
			{
				return 0.0;
			}
			if ((ScaleAxis.Style & AxisStyles.AutoCenter) != AxisStyles.None && singleUnit)
			{
				isLabel = true;
			}
			this.alignToMonthEnd = true;
			if (isLabel)
			{
				this.labelFormat = ScaleAxis.LabelsFormat.CustomFormat;
				this.yearFormat = null;
				if (!string.IsNullOrEmpty(this.labelFormat))
				{
					// The custom format is split on ';' as 0 other, 1 month, 2 year suffix, 3
					// quarter, 4 year. Split always returns at least one element, so formats[0]
					// exists.
					string[] formats = this.labelFormat.Split(new char[]
					{
						';'
					});
					if (this.monthly)
					{
						if (this.quarterly)
						{
							this.labelFormat = ((formats.Length >= 4) ? formats[3] : null);
						}
						else
						{
							this.labelFormat = ((formats.Length >= 2) ? formats[1] : null);
						}
						this.yearFormat = ((formats.Length >= 3) ? formats[2] : null);
					}
					else if (this.yearly)
					{
						this.labelFormat = ((formats.Length >= 5) ? formats[4] : null);
					}
					else
					{
						this.labelFormat = formats[0];
					}
				}
				// The year suffix defaults to a two-digit year. FormatLabel appends it to the
				// first monthly label of each year.
				if (this.yearFormat == null)
				{
					this.yearFormat = " `yy";
				}
				// Empty or missing entries fall back to built-in formats. For steps that are
				// neither monthly nor yearly, labelFormat stays null and FormatLabel prints
				// numbers.
				if (string.IsNullOrEmpty(this.labelFormat))
				{
					if (this.monthly)
					{
						if (this.quarterly)
						{
							this.labelFormat = "Q{q}";
						}
						else
						{
							this.labelFormat = ((ScaleAxis.LabelsFormat.Format == AxisFormat.LongDate) ? "MMMM" : "MMM");
						}
					}
					else if (this.yearly)
					{
						this.labelFormat = "yyyy";
					}
					else
					{
						this.labelFormat = null;
					}
				}
			}
			// The start moves forward to the end of its period: the quarter end, the month end,
			// the 15th or the month end, the next Sunday, or the year end. Other steps round up to
			// a multiple of the step.
			DateTime dateTime = ChartUtilities.FromOADate(value);
			if (this.monthly)
			{
				if (this.quarterly)
				{
					// Example: May is month 5, and (5 + 2) / 3 * 3 = 6, so the date moves to the
					// last day of June.
					int quarterEndMonth = (dateTime.Month + 2) / 3 * 3;
					dateTime = new DateTime(dateTime.Year, quarterEndMonth, DateTime.DaysInMonth(dateTime.Year, quarterEndMonth));
				}
				else
				{
					int daysInMonth = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
					if (dateTime.Day != daysInMonth)
					{
						dateTime = new DateTime(dateTime.Year, dateTime.Month, daysInMonth);
					}
				}
			}
			else if (this.halfMonthly)
			{
				if (dateTime.Day <= 15)
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, 15);
				}
				else
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, DateTime.DaysInMonth(dateTime.Year, dateTime.Month));
				}
			}
			else if (this.weekly)
			{
				// DayOfWeek is 0 for Sunday, so a Sunday moves a full week ahead and a Saturday
				// moves one day.
				dateTime = dateTime.AddDays((double)(7 - (int)dateTime.DayOfWeek));
			}
			else if (this.yearly)
			{
				dateTime = new DateTime(dateTime.Year, 12, DateTime.DaysInMonth(dateTime.Year, 12));
			}
			else
			{
				// Example: value 10.3 with step 0.5 gives ceiling(20.6) * 0.5 = 10.5.
				dateTime = ChartUtilities.FromOADate(Math.Ceiling(value / this.Step) * this.Step);
			}
			double first = ChartUtilities.EncodeDate(dateTime);
			// first minus value is the distance from the start to the aligned first tick.
			return this.NextSample(true, first - value, ref first);
		}

		public double ComputeBounds(double value, double offset, out bool fromData, out bool showLabel, ref double previous)
		{
			showLabel = true;
			fromData = this.HasData();
			// Comparisons with NaN are false, so a NaN value or offset also takes this branch.
			if (!(value >= offset))
			{
				value = this.ResolveValue(value);
				double next = this.AdvanceValue(value);
				return this.NextSample(false, next - value, ref previous);
			}
			if (this.HasData())
			{
				previous = this.ResolveValue(value);
			}
			return 1.0;
		}

		protected override double AdvanceValue(double value)
		{
			DateTime dateTime = ChartUtilities.FromOADate(value);
			if (this.monthly)
			{
				// The month count comes from Step / 30. Realigning to the month end is needed
				// because AddMonths from a 31st can land earlier: Jan 31 plus one month is Feb 28,
				// and then Mar 28 unless it is pushed to Mar 31.
				dateTime = dateTime.AddMonths((int)(this.Step / 30.0));
				if (this.alignToMonthEnd)
				{
					int daysInMonth = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
					if (dateTime.Day < daysInMonth)
					{
						dateTime = dateTime.AddDays((double)(daysInMonth - dateTime.Day));
					}
				}
			}
			else if (this.yearly)
			{
				dateTime = dateTime.AddYears((int)(this.Step / 365.0));
			}
			else if (this.halfMonthly)
			{
				// Half-monthly ticks alternate: a day before the 15th goes to the 15th, the 15th
				// up to the day before month end goes to the last day, and the last day goes to
				// the 15th of the next month.
				int daysInMonth = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
				if (dateTime.Day < 15)
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, 15);
				}
				else if (dateTime.Day != daysInMonth)
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, daysInMonth);
				}
				else
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, 15);
					dateTime = dateTime.AddMonths(1);
				}
			}
			else
			{
				// Weekly and all other steps add the plain day count.
				return value + this.Step;
			}
			return ChartUtilities.EncodeDate(dateTime);
		}

		public string FormatLabel(double value, ValueFormat valueFormat)
		{
			if (this.labelFormat == null)
			{
				return valueFormat.FormatNumber(value);
			}
			DateTime d = ChartUtilities.FromOADate(value);
			int year = d.Year;
			CultureInfo culture = valueFormat.Culture;
			string format = this.labelFormat;
			if (this.quarterly)
			{
				// Example: August is month 8, and (8 - 1) / 3 + 1 = 3, so {q} becomes 3.
				int quarter = (d.Month - 1) / 3 + 1;
				format = this.labelFormat.Replace("{q}", quarter.ToString(culture));
			}
			// Only the first monthly label of each new year gets the year suffix, so labels
			// formatted in ascending order show each year once.
			if (this.monthly && this.lastYear != year)
			{
				this.lastYear = year;
				return d.ToString(format + this.yearFormat, culture);
			}
			return d.ToString(format, culture);
		}

		/// <summary>
		/// Its length has to stay a multiple of three, because ComputeDateStep reads entries i + 1
		/// and i + 2 of each row. It holds 23 rows with strictly descending thresholds.
		/// </summary>
		private static double[] StepTable = new double[]
		{
			180.0,
			365.0,
			30.0,
			90.0,
			180.0,
			30.0,
			60.0,
			90.0,
			30.0,
			30.0,
			60.0,
			15.0,
			14.0,
			30.0,
			7.0,
			7.0,
			15.0,
			7.0,
			1.0,
			7.0,
			1.0,
			0.5,
			1.0,
			1.0,
			0.25,
			0.5,
			0.041666666666666664,
			0.125,
			0.25,
			0.041666666666666664,
			0.08333333333333333,
			0.125,
			0.041666666666666664,
			0.041666666666666664,
			0.08333333333333333,
			0.041666666666666664,
			0.020833333333333332,
			0.041666666666666664,
			0.010416666666666666,
			0.010416666666666666,
			0.020833333333333332,
			0.003472222222222222,
			0.006944444444444444,
			0.010416666666666666,
			0.003472222222222222,
			0.003472222222222222,
			0.006944444444444444,
			0.003472222222222222,
			0.0006944444444444445,
			0.003472222222222222,
			0.0006944444444444445,
			0.00034722222222222224,
			0.0006944444444444445,
			0.00017361111111111112,
			0.00017361111111111112,
			0.00034722222222222224,
			5.787037037037037e-05,
			0.00011574074074074075,
			0.00017361111111111112,
			5.787037037037037e-05,
			5.787037037037037e-05,
			0.00011574074074074075,
			5.787037037037037e-05,
			1.1574074074074073e-05,
			5.787037037037037e-05,
			1.1574074074074073e-05,
			5.787037037037037e-06,
			1.1574074074074073e-05,
			1.1574074074074073e-05
		};
	}
}

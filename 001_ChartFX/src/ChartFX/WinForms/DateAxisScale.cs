using System;
using System.Globalization;

namespace ChartFX.WinForms
{
	internal partial class DateAxisScale : AxisScaleBase, IScaleCalculator
	{
		private bool alignToMonthEnd;
		private bool monthly;
		private bool yearly;
		private bool halfMonthly;
		private bool weekly;
		private bool quarterly;
		private int lastYear;
		private string labelFormat;
		private string yearFormat;

		public DateAxisScale(Axis A_0, IDataArray A_1, int A_2) : base(A_0, A_1, A_2)
		{
		}

		public void ResetRange(ref double A_0, ref double A_1)
		{
		}

		public void ComputeDateStep(double A_0, ref double A_1, ref double A_2)
		{
			// Over a year the step is rounded up to whole 365-day years, and the minor step is a
			// tenth of that, rounded up to a whole year. For example, 800 gives yr 3, a step of
			// 1095 and a minor step of 365.
			if (A_1 > 365.0)
			{
				double yr = Math.Ceiling(A_1 / 365.0);
				A_1 = yr * 365.0;
				A_2 = Math.Ceiling(yr / 10.0) * 365.0;
				return;
			}
			double num = 0.0;
			double num2 = 0.0;
			AxisFormat axisFormat = ScaleAxis.LabelsFormat.Format;
			// The table is searched only for time formats or steps of at least 1. Otherwise the
			// step is forced to 1, and since num stays 0 the minor step equals the step.
			if (axisFormat == AxisFormat.Time || axisFormat == AxisFormat.DateTime || !(A_1 < 1.0))
			{
				int num3 = DateAxisScale.StepTable.Length;
				// StepTable is read as rows of three: threshold, major step, minor step.
				// Thresholds descend, so the first row below A_1 wins. If no row matches, num
				// stays 0 and A_1 is kept.
				for (int i = 0; i < num3; i += 3)
				{
					if (A_1 > DateAxisScale.StepTable[i])
					{
						num = DateAxisScale.StepTable[i + 1];
						num2 = DateAxisScale.StepTable[i + 2];
						break;
					}
				}
			}
			else
			{
				A_1 = 1.0;
			}
			if (num == 0.0)
			{
				A_2 = A_1;
				return;
			}
			A_1 = num;
			// Without AutoMinorStep the minor step is 0.
			if ((ScaleAxis.Style & AxisStyles.AutoMinorStep) == AxisStyles.None)
			{
				A_2 = 0.0;
				return;
			}
			A_2 = num2;
		}

		public double ComputeNextDate(double A_0, double A_1, double A_2, ref bool A_3)
		{
			bool singleUnit = false;
			this.Initialize();
			this.Step = Math.Abs(A_2);
			A_0 = base.SeekStart(A_0, A_1);
			this.monthly = (this.yearly = (this.halfMonthly = (this.weekly = (this.alignToMonthEnd = (this.quarterly = false)))));
			this.lastYear = -1;
			// Steps of 365 to 729 count as a single year. Exact multiples of 30 count as months,
			// so 90 becomes 3 months, which is a quarter.
			if (this.Step >= 365.0)
			{
				this.yearly = true;
				singleUnit = (this.Step < 730.0);
			}
			else
			{
				int num = (int)this.Step / 30;
				if (num * 30 == this.Step)
				{
					this.monthly = true;
					if (num == 3)
					{
						this.quarterly = true;
						singleUnit = true;
					}
					else
					{
						singleUnit = (num == 1);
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
			// Flags are already set here, so AdvanceValue still steps by calendar units.
			// labelFormat stays null, which makes FormatLabel fall back to numeric formatting.
			if ((ScaleAxis.Style & AxisStyles.AutoFirstLabel) == AxisStyles.None)
			{
				return 0.0;
			}
			if ((ScaleAxis.Style & AxisStyles.AutoCenter) != AxisStyles.None && singleUnit)
			{
				A_3 = true;
			}
			this.alignToMonthEnd = true;
			if (A_3)
			{
				this.labelFormat = ScaleAxis.LabelsFormat.CustomFormat;
				this.yearFormat = null;
				if (!string.IsNullOrEmpty(this.labelFormat))
				{
					// The custom format is split on ';' as 0 other, 1 month, 2 year suffix, 3
					// quarter, 4 year. Split always returns at least one element, so array[0]
					// exists.
					string[] array = this.labelFormat.Split(new char[]
					{
						';'
					});
					if (this.monthly)
					{
						if (this.quarterly)
						{
							this.labelFormat = ((array.Length >= 4) ? array[3] : null);
						}
						else
						{
							this.labelFormat = ((array.Length >= 2) ? array[1] : null);
						}
						this.yearFormat = ((array.Length >= 3) ? array[2] : null);
					}
					else if (this.yearly)
					{
						this.labelFormat = ((array.Length >= 5) ? array[4] : null);
					}
					else
					{
						this.labelFormat = array[0];
					}
				}
				if (this.yearFormat == null)
				{
					this.yearFormat = " `yy";
				}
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
			DateTime dateTime = ChartUtilities.a(A_0);
			if (this.monthly)
			{
				if (this.quarterly)
				{
					// This moves to the last day of the quarter's end month. For example, month 5
					// gives (5+2)/3*3 = 6, so June 30.
					int num = (dateTime.Month + 2) / 3 * 3;
					dateTime = new DateTime(dateTime.Year, num, DateTime.DaysInMonth(dateTime.Year, num));
				}
				else
				{
					int num = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
					if (dateTime.Day != num)
					{
						dateTime = new DateTime(dateTime.Year, dateTime.Month, num);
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
				// Sunday is 0, so this always lands on the following Sunday, a full week ahead
				// when the date is already a Sunday.
				dateTime = dateTime.AddDays((double)(7 - (int)dateTime.DayOfWeek));
			}
			else if (this.yearly)
			{
				dateTime = new DateTime(dateTime.Year, 12, DateTime.DaysInMonth(dateTime.Year, 12));
			}
			else
			{
				// This rounds up to the next whole multiple of Step.
				dateTime = ChartUtilities.a(Math.Ceiling(A_0 / this.Step) * this.Step);
			}
			double num2 = ChartUtilities.a(dateTime);
			return this.NextSample(true, num2 - A_0, ref num2);
		}

		public double ComputeBounds(double A_0, double A_1, out bool A_2, out bool A_3, ref double A_4)
		{
			A_3 = true;
			A_2 = this.HasData();
			if (!(A_0 >= A_1))
			{
				A_0 = this.ResolveValue(A_0);
				double num = this.AdvanceValue(A_0);
				return this.NextSample(false, num - A_0, ref A_4);
			}
			if (this.HasData())
			{
				A_4 = this.ResolveValue(A_0);
			}
			return 1.0;
		}

		protected override double AdvanceValue(double A_0)
		{
			DateTime dateTime = ChartUtilities.a(A_0);
			if (this.monthly)
			{
				// AddMonths clamps the day, so Jan 31 becomes Feb 28. Without realigning to month
				// end, later ticks would drift to the 28th.
				dateTime = dateTime.AddMonths((int)(this.Step / 30.0));
				if (this.alignToMonthEnd)
				{
					int num = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
					if (dateTime.Day < num)
					{
						dateTime = dateTime.AddDays((double)(num - dateTime.Day));
					}
				}
			}
			else if (this.yearly)
			{
				dateTime = dateTime.AddYears((int)(this.Step / 365.0));
			}
			else if (this.halfMonthly)
			{
				int num = DateTime.DaysInMonth(dateTime.Year, dateTime.Month);
				if (dateTime.Day < 15)
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, 15);
				}
				else if (dateTime.Day != num)
				{
					dateTime = new DateTime(dateTime.Year, dateTime.Month, num);
				}
				else
				{
					// From month end the next tick is the 15th of the following month.
					dateTime = new DateTime(dateTime.Year, dateTime.Month, 15);
					dateTime = dateTime.AddMonths(1);
				}
			}
			else
			{
				return A_0 + this.Step;
			}
			return ChartUtilities.a(dateTime);
		}

		public string FormatLabel(double A_0, ValueFormat A_1)
		{
			if (this.labelFormat == null)
			{
				return A_1.FormatNumber(A_0);
			}
			DateTime d = ChartUtilities.a(A_0);
			int year = d.Year;
			CultureInfo culture = A_1.Culture;
			string format = this.labelFormat;
			if (this.quarterly)
			{
				// Month 8 gives quarter 3.
				int num = (d.Month - 1) / 3 + 1;
				format = this.labelFormat.Replace("{q}", num.ToString(culture));
			}
			// The year suffix is added only to the first label seen in each year. lastYear is
			// reset in ComputeNextDate, so labels must be formatted in ascending order for this to
			// hold.
			if (this.monthly && this.lastYear != year)
			{
				this.lastYear = year;
				return d.ToString(format + this.yearFormat, culture);
			}
			return d.ToString(format, culture);
		}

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

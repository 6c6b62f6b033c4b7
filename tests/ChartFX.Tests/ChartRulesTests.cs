/*
 * Tests for value formatting and parsing, data arrays, compacting, the text and crosstab data
 * providers, binary and XML round trips of a value format, axis step rounding, and refusal without
 * a licence. The Percent helper builds a zero-decimal percentage format with the invariant
 * culture, so results do not depend on the machine's culture. The Values stub ignores the series
 * index, so a formula sees one flat list of points.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using ChartFX.WinForms;
using ChartFX.WinForms.DataProviders;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartRulesTests
    {
        private static ValueFormat Percent()
        {
            ValueFormat format = new ValueFormat();
            format.Culture = CultureInfo.InvariantCulture;
            format.Format = AxisFormat.Percentage;
            format.Decimals = 0;
            return format;
        }

        [Fact]
        public void PercentageIsWrittenWithTheSignRightAfterTheNumber()
        {
            // 0.25 is scaled by 100 and written with no decimals and no space before the sign,
            // giving "25%".
            Assert.Equal("25%", Percent().FormatNumber(0.25));
        }

        [Fact]
        public void PercentageTextParsesBackToAFraction()
        {
            // Parsing tolerates a space before the sign and divides by 100. The last argument is
            // the number of decimal places compared.
            Assert.Equal(0.25, Percent().Parse("25 %"), 10);
        }

        [Fact]
        public void OnlyDateAndTimeFormatsCountAsDateTime()
        {
            ValueFormat format = Percent();
            Assert.False(format.IsDateTime);
            format.Format = AxisFormat.Time;
            Assert.True(format.IsDateTime);
        }

        [Fact]
        public void DataArrayReadsPastItsSizeAsTheEmptyValue()
        {
            DataArray data = new DataArray();
            // A new array has no size, so even index 0 is out of range.
            Assert.Throws<ArgumentOutOfRangeException>(() => data[0, 0]);
            data.SetSize(2, 3, false);
            // After sizing, a read beyond the stored points returns 1e108 instead of throwing.
            Assert.Equal(1e108, data[0, 5]);
        }

        /// <summary>
        /// Minimal IDataArray over a fixed list of values, where both indexers read the same slot
        /// for a point.
        /// </summary>
        private sealed class Values : IDataArray
        {
            private readonly double[] values;

            public Values(params double[] values)
            {
                this.values = values;
            }

            public double this[int series, int point]
            {
                get { return values[point]; }
                set { values[point] = value; }
            }

            public double this[int point]
            {
                get { return values[point]; }
                set { values[point] = value; }
            }

            public bool HasData
            {
                get { return values.Length != 0; }
            }

            public bool Shared { get; set; }
        }

        [Fact]
        public void AverageCompactsAnInclusiveRange()
        {
            // Both ends of the range are included: points 1 to 3 hold 2, 3 and 4, and their
            // average is 9 / 3 = 3. Leaving out point 3 would give 2.5.
            Assert.Equal(3.0, CompactFormulas.Average(new Values(1, 2, 3, 4), 0, 1, 3));
        }

        [Fact]
        public void TextProviderTypesNumericColumnsAndReadsTheirRows()
        {
            // The first line names the columns. "1.5" and "2" both parse as numbers, so Sales is
            // typed as double, while Name stays a string.
            IDataProvider provider = new TextProvider(new StringReader("Name,Sales\nNorth,1.5\nSouth,2\n"));
            PropertyDescriptorCollection columns = provider.GetItemProperties();
            Assert.Equal(typeof(string), columns[0].PropertyType);
            Assert.Equal(typeof(double), columns[1].PropertyType);
            Assert.True(provider.MoveNext());
            object row = provider.Current;
            Assert.Equal("North", columns[0].GetValue(row));
            Assert.Equal(1.5, columns[1].GetValue(row));
        }

        [Fact]
        public void BinaryWriterAndReaderRoundTripAValueFormat()
        {
            MemoryStream stream = new MemoryStream();
            ValueFormat saved = new ValueFormat();
            saved.Format = AxisFormat.Currency;
            saved.Decimals = 3;
            BinaryPersister writer = new BinaryPersister(stream);
            writer.Start(saved, "CFX", PersFlags.None);
            ((IPersistable)saved).Serialize(true, writer);
            writer.Dispose();

            // The writer leaves the stream at its end, so it must be rewound before the reader can
            // find the header.
            stream.Position = 0;
            ValueFormat loaded = new ValueFormat();
            BinaryPersistReader reader = new BinaryPersistReader(stream);
            Assert.True(reader.Start(loaded, "CFX", PersFlags.None));
            ((IPersistable)loaded).Serialize(false, reader);
            Assert.Equal(AxisFormat.Currency, loaded.Format);
            Assert.Equal(3, loaded.Decimals);
        }

        [Fact]
        public void XmlWriterAndReaderRoundTripAValueFormat()
        {
            MemoryStream stream = new MemoryStream();
            ValueFormat saved = new ValueFormat();
            saved.Format = AxisFormat.Scientific;
            saved.Decimals = 4;
            XmlPersistWriter writer = new XmlPersistWriter(stream, CultureInfo.InvariantCulture, PersFlags.None);
            writer.Start(saved, "CFX", PersFlags.None);
            ((IPersistable)saved).Serialize(true, writer);
            writer.Dispose();

            ValueFormat loaded = new ValueFormat();
            XmlPersistReader reader = new XmlPersistReader(new MemoryStream(stream.ToArray()), loaded, CultureInfo.InvariantCulture);
            reader.Start(loaded, "CFX", PersFlags.None);
            ((IPersistable)loaded).Serialize(false, reader);
            Assert.Equal(AxisFormat.Scientific, loaded.Format);
            Assert.Equal(4, loaded.Decimals);
        }

        [Fact]
        public void AxisStepIsRoundedUpToTheUnitOfTheRange()
        {
            TickScale scale = new TickScale(new AxisY(), null, 0);
            // The minor step starts at 0 and is passed by reference, so ComputeStep can write back
            // both steps.
            double step = 17, minorStep = 0;
            scale.ComputeStep(100, ref step, ref minorStep);
            // For a range of 100, a requested step of 17 is rounded up to 20.
            Assert.Equal(20, step);
        }

        [Fact]
        public void CrosstabTurnsRowHeadingsIntoSeriesAndAddsValuesMeetingInACell()
        {
            System.Data.DataTable table = new System.Data.DataTable();
            table.Columns.Add("RowDesc1", typeof(string));
            table.Columns.Add("RowDesc3", typeof(string));
            table.Columns.Add("Amount", typeof(decimal));
            table.Rows.Add("Sales", "2008", 10m);
            table.Rows.Add("Cost", "2008", 5m);
            table.Rows.Add("Cost", "2008", 1m);
            table.Rows.Add("Sales", "2009", 12m);
            CrosstabDataProvider crosstab = new CrosstabDataProvider();
            crosstab.DataSource = table;
            IDataProviderEx provider = crosstab;
            FieldMapCollection fields = new FieldMapCollection();
            fields.Add(new FieldMap("RowDesc1", FieldUsage.Label));
            fields.Add(new FieldMap("RowDesc3", FieldUsage.XValue));
            fields.Add(new FieldMap("Amount", FieldUsage.Value));
            // The label column's values become series and the X-value column's values become rows.
            // The returned map names the pivoted columns to read from each row.
            FieldMapCollection pivoted = provider.TransformFieldMap(fields);
            PropertyDescriptorCollection columns = provider.GetItemProperties();
            string rows = "";
            // Setting the position to -1 lets the first MoveNext land on the first row.
            provider.Position = -1;
            while (provider.MoveNext())
            {
                foreach (FieldMap map in pivoted)
                    rows += columns.Find(map.Name, true).GetValue(provider.Current) + "|";
                rows += ";";
            }
            string series = "";
            foreach (PropertyDescriptor column in provider.PostColumnItems())
                series += column.DisplayName + "|";
            // The series appear in the order their labels first occur in the table: Sales, then
            // Cost.
            Assert.Equal("Sales|Cost|", series);
            // Cost in 2008 adds 5 and 1 to give 6. No Cost row exists for 2009, so that cell is
            // empty.
            Assert.Equal("2008|10|6|;2009|12||;", rows);
        }

        [Fact]
        public void ChartWithoutLicenceIsRefused()
        {
            // Creating the control with no licence available must throw, and the message is
            // checked for the run-time licence text.
            Exception refused = Assert.Throws<LicenseException>(() => new Chart());
            Assert.Contains("Couldn't get Run Time license", refused.Message);
        }

        [Fact]
        public void GaugeWithoutLicenceIsRefused()
        {
            Exception refused = Assert.Throws<LicenseException>(() => new ChartFX.WinForms.Gauge.RadialGauge());
            Assert.Contains("Couldn't get Run Time license", refused.Message);
        }
    }
}

using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using ChartFX.WinForms;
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
            Assert.Equal("25%", Percent().FormatNumber(0.25));
        }

        [Fact]
        public void PercentageTextParsesBackToAFraction()
        {
            Assert.Equal(0.25, Percent().Parse("25 %"), 10);
        }

        [Fact]
        public void DataArrayKeepsEachSeriesPointValue()
        {
            DataArray data = new DataArray();
            data.SetSize(2, 3, false);
            data[1, 2] = 7.5;
            Assert.Equal(7.5, data[1, 2]);
            Assert.Equal(0, data[0, 2]);
        }

        [Fact]
        public void AverageCompactsAnInclusiveRange()
        {
            DataArray data = new DataArray();
            data.SetSize(1, 4, false);
            for (int i = 0; i < 4; i++)
                data[0, i] = i + 1;
            Assert.Equal(3.0, CompactFormulas.Average(data, 0, 1, 3));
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
            ((IPersistable)saved).Serialize(false, writer);
            writer.Dispose();

            stream.Position = 0;
            ValueFormat loaded = new ValueFormat();
            BinaryPersistReader reader = new BinaryPersistReader(stream);
            Assert.True(reader.Start(loaded, "CFX", PersFlags.None));
            ((IPersistable)loaded).Serialize(true, reader);
            Assert.Equal(AxisFormat.Currency, loaded.Format);
            Assert.Equal(3, loaded.Decimals);
        }

        [Fact]
        public void ChartWithoutLicenceIsRefused()
        {
            LicenseContext context = new LicenseContext();
            Exception refused = Assert.Throws<LicenseException>(() => new ChartLicenseProvider().GetLicense(context, typeof(DataArray), null, true));
            Assert.Contains("Couldn't get Run Time license", refused.Message);
        }
    }
}

using System;
using System.Globalization;
using System.IO;
using System.Threading;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartPersistenceTests
    {
        [Fact]
        public void LoadingAFormatWithoutACustomPatternDropsTheOldCustomPattern()
        {
            MemoryStream stream = new MemoryStream();
            ValueFormat saved = new ValueFormat();
            saved.Format = AxisFormat.Number;
            saved.Decimals = 2;
            BinaryPersister writer = new BinaryPersister(stream);
            writer.Start(saved, "CFX", PersFlags.None);
            ((IPersistable)saved).Serialize(true, writer);
            writer.Dispose();

            stream.Position = 0;
            ValueFormat loaded = new ValueFormat();
            loaded.CustomFormat = "0.000";
            BinaryPersistReader reader = new BinaryPersistReader(stream);
            Assert.True(reader.Start(loaded, "CFX", PersFlags.None));
            ((IPersistable)loaded).Serialize(false, reader);
            loaded.Culture = CultureInfo.InvariantCulture;
            Assert.Equal("", loaded.CustomFormat);
            Assert.Equal("1,234.50", loaded.FormatNumber(1234.5));
        }

        [Fact]
        public void DateFormatWithASectionedCustomPatternFormatsWithItsOwnPattern()
        {
            ValueFormat format = new ValueFormat();
            format.Culture = CultureInfo.InvariantCulture;
            format.Format = AxisFormat.Date;
            format.CustomFormat = "yyyy-MM;0.00";
            DateTime day = new DateTime(2020, 3, 14);
            Assert.Equal(day.ToString("d", CultureInfo.InvariantCulture), format.FormatTemporary(day.ToOADate()));
        }

        [Fact]
        public void XmlWriterWritesNumbersInItsOwnCultureWhateverTheThreadCulture()
        {
            CultureInfo threadCulture = Thread.CurrentThread.CurrentCulture;
            MemoryStream stream = new MemoryStream();
            PointLabelOrganizer saved = new PointLabelOrganizer();
            saved.MaximumCollisions = 0.25;
            try
            {
                Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                XmlPersistWriter writer = new XmlPersistWriter(stream, CultureInfo.InvariantCulture, PersFlags.None);
                writer.Start(saved, "CFX", PersFlags.None);
                ((IPersistable)saved).Serialize(true, writer);
                writer.Dispose();
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = threadCulture;
            }

            PointLabelOrganizer loaded = new PointLabelOrganizer();
            XmlPersistReader reader = new XmlPersistReader(new MemoryStream(stream.ToArray()), loaded, CultureInfo.InvariantCulture);
            reader.Start(loaded, "CFX", PersFlags.None);
            ((IPersistable)loaded).Serialize(false, reader);
            Assert.Equal(0.25, loaded.MaximumCollisions);
        }
    }
}

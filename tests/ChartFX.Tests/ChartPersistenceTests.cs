/*
 * Tests for saving and loading through the binary and XML persisters, and for value formatting.
 * Each round trip calls Start on the writer, serializes with true, and disposes the writer. It
 * then calls Start on a reader over the same bytes and serializes with false. XML readers get a
 * fresh stream built from the written bytes. Binary readers reuse the stream after rewinding it to
 * position 0.
 */
using System;
using System.Drawing;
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
            // The target starts with its own custom pattern. The load must clear it, because the
            // saved format had none.
            loaded.CustomFormat = "0.000";
            BinaryPersistReader reader = new BinaryPersistReader(stream);
            Assert.True(reader.Start(loaded, "CFX", PersFlags.None));
            ((IPersistable)loaded).Serialize(false, reader);
            // The culture is set after the load so that the expected group and decimal separators
            // are the invariant ones. 1234.5 with the two saved decimals gives "1,234.50".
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
            // The date goes in as its OLE Automation number. The test expects the same text that
            // the invariant short-date pattern "d" gives.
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
                // Under this culture 0.25 would print as "0,25". The writer is given the invariant
                // culture, so the saved text must not follow the thread.
                Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                XmlPersistWriter writer = new XmlPersistWriter(stream, CultureInfo.InvariantCulture, PersFlags.None);
                writer.Start(saved, "CFX", PersFlags.None);
                ((IPersistable)saved).Serialize(true, writer);
                writer.Dispose();
            }
            finally
            {
                // The thread culture is restored even if writing throws, so later tests on this
                // thread are not run under the changed culture.
                Thread.CurrentThread.CurrentCulture = threadCulture;
            }

            PointLabelOrganizer loaded = new PointLabelOrganizer();
            // ToArray still works after a MemoryStream is closed, and the new stream starts at
            // position 0 for the reader.
            XmlPersistReader reader = new XmlPersistReader(new MemoryStream(stream.ToArray()), loaded, CultureInfo.InvariantCulture);
            reader.Start(loaded, "CFX", PersFlags.None);
            ((IPersistable)loaded).Serialize(false, reader);
            Assert.Equal(0.25, loaded.MaximumCollisions);
        }

        /// <summary>
        /// Frame that counts Add calls, so a test can see how many bars a load restores.
        /// </summary>
        private sealed class BarFrame : DockableFrameCore
        {
            public int Added;

            public BarFrame() : base(null)
            {
            }

            public override Rectangle OutsideRectangle
            {
                get { return Rectangle.Empty; }
                set { }
            }

            public override void PostAdd(IDockableBar bar)
            {
            }

            public override void Add(IDockableBar bar, bool designMode)
            {
                // Stops a load that keeps adding the same bar instead of running on forever.
                Assert.True(++Added <= 2, "the load added more bars than were saved");
                base.Add(bar, designMode);
            }
        }

        [Fact]
        public void XmlLoadOfAFrameRestoresEachSavedBarOnce()
        {
            // Only the loaded frame's count is checked, so the two adds made here while building
            // the saved frame do not matter.
            BarFrame saved = new BarFrame();
            LegendBox left = new LegendBox();
            left.Dock = DockArea.Left;
            LegendBox bottom = new LegendBox();
            bottom.Dock = DockArea.Bottom;
            saved.Add(left, false);
            saved.Add(bottom, false);
            MemoryStream stream = new MemoryStream();
            XmlPersistWriter writer = new XmlPersistWriter(stream, CultureInfo.InvariantCulture, PersFlags.None);
            writer.Start(saved, "CFX", PersFlags.None);
            ((IPersistable)saved).Serialize(true, writer);
            writer.Dispose();

            BarFrame loaded = new BarFrame();
            XmlPersistReader reader = new XmlPersistReader(new MemoryStream(stream.ToArray()), loaded, CultureInfo.InvariantCulture);
            reader.Start(loaded, "CFX", PersFlags.None);
            ((IPersistable)loaded).Serialize(false, reader);
            Assert.Equal(2, loaded.Added);
            // The array holds exactly two bars. The Added check above has already limited the load
            // to two, and the loop then checks that the bars come back in saved order.
            IDockableBar[] bars = new IDockableBar[2];
            int count = 0;
            foreach (IDockableBar bar in loaded.Bars)
                bars[count++] = bar;
            Assert.Equal(DockArea.Left, bars[0].Dock);
            Assert.Equal(DockArea.Bottom, bars[1].Dock);
        }
    }
}

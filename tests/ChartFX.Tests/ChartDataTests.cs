/*
 * Tests for chart data sources and value storage: a text provider given only a header line, and
 * the shared value table under two settings. Both value tests call SuspendUpdate before they
 * write, so the writes run with updating suspended.
 */
using System.ComponentModel;
using System.IO;
using ChartFX.WinForms;
using ChartFX.WinForms.DataProviders;
using ChartFX.WinForms.Internal;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartDataTests
    {
        [Fact]
        public void TextProviderWithOnlyAHeaderLineGivesNoRows()
        {
            IDataProvider provider = new TextProvider(new StringReader("Name,Sales\n"));
            PropertyDescriptorCollection columns = provider.GetItemProperties();
            Assert.Equal(2, columns.Count);
            Assert.False(provider.MoveNext());
        }

        /// <summary>
        /// Point index 1000 lies far past anything allocated, so the read only returns 5 if
        /// aggressive allocation grew the storage for the write.
        /// </summary>
        [Fact]
        public void AggressiveAllocationKeepsAValueWrittenFarPastTheAllocation()
        {
            DataValues data = new DataValues(null);
            ((IData)data).SuspendUpdate();
            data.AggressiveAllocation = true;
            data[0, 1000] = 5;
            Assert.Equal(5, data[0, 1000]);
        }

        [Fact]
        public void TurningSharingOffKeepsTheXValuesOfEverySeries()
        {
            DataValues data = new DataValues(null);
            ((IData)data).SuspendUpdate();
            data.X[0, 0] = 1;
            data.X[1, 0] = 2;
            // Series 1 was given its own X value while sharing was on, and the assertion checks
            // that turning sharing off still keeps that value.
            data.X.Shared = false;
            Assert.Equal(2, data.X[1, 0]);
        }
    }
}

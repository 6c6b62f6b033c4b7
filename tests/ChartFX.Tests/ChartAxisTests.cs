using ChartFX.WinForms;
using Xunit;

namespace ChartFX.Tests
{
    public class ChartAxisTests
    {
        [Fact]
        public void GalleryIsRemovedFromACollectionWithNoRegisteredGalleries()
        {
            ExtensionCollection extensions = new ExtensionCollection();
            ChartFX.WinForms.Galleries.Line line = new ChartFX.WinForms.Galleries.Line();
            extensions.Add(line);
            extensions.Remove(line);
            Assert.Equal(0, extensions.Count);
        }
    }
}

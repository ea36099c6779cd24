using System.Drawing;
using System.Windows.Forms;
using Ralvenor.VoyagerLibrary.Core.WinForms.Persistance;
using Xunit;

namespace SmallParts2.Tests
{
    public class WinFormsPersistanceTests
    {
        private static SplitContainer Split(int width, int distance, FixedPanel fixedPanel)
        {
            var split = new SplitContainer { Name = "split" + fixedPanel, Width = width, Height = 200, FixedPanel = fixedPanel };
            split.SplitterDistance = distance;
            return split;
        }

        [Fact]
        public void FormBoundsAndSplitterComeBackOnANewForm()
        {
            using (var saved = new Form { Name = "layoutForm", StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(-40, 120, 500, 400) })
            using (var split = Split(400, 100, FixedPanel.None))
            {
                WinFormsPersistanceHelper.SaveState(saved);
                WinFormsPersistanceHelper.SaveState(split);
            }

            using (var restored = new Form { Name = "layoutForm", StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(10, 10, 300, 300) })
            using (var split = Split(800, 300, FixedPanel.None))
            {
                Assert.True(WinFormsPersistanceHelper.RestoreState(restored).DidMoveForm);
                // A negative left edge is set to zero.
                Assert.Equal(new Rectangle(0, 120, 500, 400), restored.Bounds);

                WinFormsPersistanceHelper.RestoreState(split);
                Assert.Equal(200, split.SplitterDistance);
            }
        }
    }
}

using System.Linq;
using System.Windows.Forms;
using ActiproSoftware.Wizard;
using Xunit;

namespace Stubs021.Tests
{
    public class WizardTests
    {
        private static void Press(Wizard wizard, string text) =>
            wizard.Controls.OfType<Button>().Single(b => b.Text == text).PerformClick();

        [Fact]
        public void NextAndBackStepThroughThePages()
        {
            using (var form = new Form())
            {
                var wizard = new Wizard { Dock = DockStyle.Fill };
                WizardPage one = new WizardWelcomePage(), two = new WizardPage();
                wizard.Pages.AddRange(new[] { one, two });
                form.Controls.Add(wizard);
                form.Show();

                Press(wizard, "Next >");
                Assert.Same(two, wizard.SelectedPage);
                Press(wizard, "< Back");
                Assert.Same(one, wizard.SelectedPage);
            }
        }
    }
}

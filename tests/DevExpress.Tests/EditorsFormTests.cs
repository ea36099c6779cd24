using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTab;
using DevExpress.XtraWizard;
using Xunit;

namespace DevExpress.Tests
{
    public class EditorsFormTests
    {
        [Fact]
        public void FormOfEditorsShowsAndGivesBackTheValuesSetInIt()
        {
            var table = new DataTable();
            table.Columns.Add("Id", typeof(int));
            table.Columns.Add("Name", typeof(string));
            table.Rows.Add(1, "One");
            table.Rows.Add(2, "Two");

            using (var form = new XtraForm { ClientSize = new Size(640, 480), Text = "Editors" })
            {
                var tabs = new XtraTabControl { Dock = DockStyle.Fill };
                var page = new XtraTabPage { Text = "Editors" };
                tabs.TabPages.AddRange(new[] { page, new XtraTabPage { Text = "Other" } });
                var text = new TextEdit { Location = new Point(10, 10) };
                var check = new CheckEdit { Location = new Point(10, 40), Width = 150 };
                check.Properties.Caption = "Checked";
                var combo = new ComboBoxEdit { Location = new Point(10, 70) };
                combo.Properties.Items.AddRange(new object[] { "a", "b", "c" });
                var lookUp = new LookUpEdit { Location = new Point(10, 100) };
                lookUp.Properties.DataSource = table;
                lookUp.Properties.DisplayMember = "Name";
                lookUp.Properties.ValueMember = "Id";
                var spin = new SpinEdit { Location = new Point(10, 130) };
                var date = new DateEdit { Location = new Point(10, 160) };
                var radio = new RadioGroup { Location = new Point(200, 10), Size = new Size(200, 60) };
                radio.Properties.Items.AddRange(new[] { new RadioGroupItem(10, "Ten"), new RadioGroupItem(20, "Twenty") });
                var list = new CheckedListBoxControl { Location = new Point(200, 80), Size = new Size(200, 60) };
                var button = new ButtonEdit { Location = new Point(200, 150) };
                var progress = new ProgressBarControl { Location = new Point(200, 180) };
                page.Controls.AddRange(new Control[] { text, check, combo, lookUp, spin, date, radio, list, button, progress,
                    new LabelControl { Text = "Label", Location = new Point(10, 190) }, new SimpleButton { Text = "OK", Location = new Point(10, 215) } });
                form.Controls.Add(tabs);

                int changes = 0, clicks = 0;
                text.EditValueChanged += (s, e) => changes++;
                text.EditValueChanging += (s, e) => e.Cancel = "refused".Equals(e.NewValue);
                button.ButtonClick += (s, e) => clicks++;
                form.Show();
                Application.DoEvents();

                text.Text = "typed";
                text.EditValue = "refused";
                check.Checked = true;
                combo.SelectedIndex = 1;
                lookUp.EditValue = 2;
                spin.Value = 7;
                date.DateTime = new DateTime(2020, 5, 17);
                radio.SelectedIndex = 1;
                list.Items.Add("x");
                list.Items.Add("y", true);
                button.PerformClick(button.Properties.Buttons[0]);
                progress.Position = 40;
                tabs.SelectedTabPageIndex = 1;
                Application.DoEvents();
                using (var bmp = new Bitmap(form.Width, form.Height))
                    form.DrawToBitmap(bmp, new Rectangle(Point.Empty, form.Size));

                Assert.Equal("typed", text.EditValue);
                Assert.Equal(1, changes);
                Assert.True(check.Checked);
                Assert.Equal("b", combo.EditValue);
                Assert.Equal("Two", lookUp.Text);
                Assert.Equal(7m, spin.EditValue);
                Assert.Equal(new DateTime(2020, 5, 17), date.EditValue);
                Assert.Equal(20, radio.EditValue);
                Assert.Equal(CheckState.Checked, list.Items[1].CheckState);
                Assert.Equal(CheckState.Checked, list.GetItemCheckState(1));
                Assert.Equal(1, clicks);
                Assert.Equal(40, progress.Position);
                Assert.Equal("Other", tabs.SelectedTabPage.Text);
            }
        }
    }
}

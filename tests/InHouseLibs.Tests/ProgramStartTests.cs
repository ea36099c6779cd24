using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AbFlexTrans;
using AbLiteRegistration;
using Obrotia.Configuration;
using Xunit;

namespace InHouseLibs.Tests
{
    /// <summary>
    /// Programs started through their Main, as the in-house libraries serve them: 005's editor and 007's registration.
    /// </summary>
    public class ProgramStartTests
    {
        static ProgramStartTests()
        {
            // 007 keeps its settings under the user's folders; point them at a new folder.
            string home = Path.Combine(Path.GetTempPath(), "InHouseLibs.Tests-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(home, "data"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, "config"));
        }

        /// <summary>
        /// Runs a program's Main on a thread of its own, as its process would; drive looks at the open windows
        /// every 100 ms on that thread until it returns true. Main must end within 30 s.
        /// </summary>
        private static void RunMain(string assembly, string type, string[] args, Func<Form[], bool> drive)
        {
            Exception error = null;
            Thread thread = new Thread(() =>
            {
                try
                {
                    bool done = false;
                    System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
                    timer.Tick += delegate
                    {
                        if (!done)
                            done = drive(Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToArray());
                    };
                    timer.Start();
                    Assembly.Load(assembly).GetType(type).GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic)
                        .Invoke(null, new object[] { args });
                    timer.Dispose();
                }
                catch (Exception e)
                {
                    error = e;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            Assert.True(thread.Join(30000), "Main did not end");
            Assert.Null(error);
        }

        private static IEnumerable<Control> All(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (Control grandChild in All(child))
                    yield return grandChild;
            }
        }

        [Fact]
        public void EditorStartedWithDefaultOpensTheDefaultLanguageForTheUsersCulture()
        {
            string[][] rows = null;
            string[] boxes = null;
            bool[] boxesShowTheirText = null;
            RunMain("AbFlexTransEditor", "AbFlexTransEditor.Program", new[] { "default" }, forms =>
            {
                Form editor = forms.OfType<AbFlexTransEditor.EditorForm>().SingleOrDefault();
                if (editor == null)
                    return false;
                rows = All(editor).OfType<DataGridView>().Single().Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
                    .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToArray();
                ToolStripTextBox[] textBoxes = All(editor).OfType<ToolStrip>().Single().Items.OfType<ToolStripTextBox>().ToArray();
                boxes = textBoxes.Select(t => t.Text).ToArray();
                boxesShowTheirText = textBoxes.Select(t => t.TextBox.Width >= TextRenderer.MeasureText(t.Text, t.Font).Width).ToArray();
                editor.Close();
                return true;
            });

            // Each key of the default (English) language, its text taken over as the text to edit.
            LanguageInfo english = LanguageInfo.Load(Path.Combine(AbFlexTrans.AbFlexTrans.LanguageFolder, "en.xml"));
            Assert.Equal(english.Entries.Select(e => new[] { e.Key, e.Value, e.Value }), rows);
            // The new language is named after the user's culture (LANG=en_US.UTF-8).
            Assert.Equal(new[] { "English (United States)", "en", "US" }, boxes);
            Assert.Equal(new[] { true, true, true }, boxesShowTheirText);
        }

        [Fact]
        public void MoneyManagersRegistrationDialogRefusesAndTheStartEndsWhenItIsClosed()
        {
            var windows = new List<string>();
            string refusal = null;
            bool registerClicked = false, openAfterRefusal = false;
            RunMain("MiveNor", "Obrotia.MoneyManager.Program", new string[0], forms =>
            {
                windows.AddRange(forms.Select(f => f.GetType().Name).Where(n => !windows.Contains(n)).ToArray());
                LiteRegistrationDefaultGUI dialog = forms.OfType<LiteRegistrationDefaultGUI>().SingleOrDefault();
                Form message = forms.FirstOrDefault(f => f != dialog);
                if (message != null)
                {
                    refusal = message.Text;
                    message.Close();
                    return false;
                }
                if (dialog == null)
                    return false;
                List<Control> controls = All(dialog).ToList();
                if (!registerClicked)
                {
                    registerClicked = true;
                    TextBox[] boxes = controls.OfType<TextBox>().ToArray();
                    boxes[0].Text = "user@example.org";
                    boxes[1].Text = "ABCD-1234";
                    // Clicked once this tick has ended: the timer does not tick while its handler runs.
                    Button register = controls.OfType<Button>().Single(b => b.Text == "Register");
                    dialog.BeginInvoke((MethodInvoker)register.PerformClick);
                    return false;
                }
                openAfterRefusal = dialog.Visible && dialog.DialogResult != DialogResult.OK;
                controls.OfType<Button>().Single(b => b.Text == "Close").PerformClick();
                return true;
            });

            // The dialog and the refusal's message box over it, and no other window (none at all while another
            // MiveNor holds the single-instance lock).
            Assert.Equal(new[] { "LiteRegistrationDefaultGUI", "MessageBoxForm" }, windows);
            Assert.Equal("Registration", refusal);
            Assert.True(openAfterRefusal);
            // Nothing was stored, and the start ended before the trial began.
            Assert.Null(Config.SettingsKeeper.GetEntry(Config.SettingsKeeper.AppName + ".Registration.EMail"));
            Assert.Null(Config.Installed);
        }
    }
}

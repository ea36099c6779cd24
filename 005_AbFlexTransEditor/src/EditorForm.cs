using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using AbFlexTrans;

namespace AbFlexTransEditor
{
    /// <summary>
    /// Editor of one AbFlexTrans language file: its name and culture and the text of each key beside the default (English) text.
    /// </summary>
    public class EditorForm : Form
    {
        private readonly ToolStripTextBox txtName = new ToolStripTextBox();
        private readonly ToolStripTextBox txtCulture = new ToolStripTextBox();
        private readonly ToolStripTextBox txtSubculture = new ToolStripTextBox();
        private readonly DataGridView grid = new DataGridView();
        private string fileName;

        public EditorForm()
        {
            Text = "AbFlexTrans Editor";
            Width = 800;
            Height = 600;

            ToolStrip tools = new ToolStrip();
            tools.Items.Add("Open...", null, delegate { Open(); });
            tools.Items.Add("Save", null, delegate { Save(fileName); });
            tools.Items.Add("Save as...", null, delegate { Save(null); });
            tools.Items.Add(new ToolStripSeparator());
            tools.Items.Add(new ToolStripLabel("Name"));
            tools.Items.Add(txtName);
            tools.Items.Add(new ToolStripLabel("Culture"));
            txtName.TextBox.MinimumSize = new Size(180, 0);
            txtCulture.TextBox.MinimumSize = txtSubculture.TextBox.MinimumSize = new Size(40, 0);
            tools.Items.Add(txtCulture);
            tools.Items.Add(new ToolStripLabel("Subculture"));
            tools.Items.Add(txtSubculture);

            grid.Dock = DockStyle.Fill;
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            grid.Columns.Add("Key", "Key");
            grid.Columns.Add("Default", "Default text");
            grid.Columns.Add("Text", "Text");
            grid.Columns[1].ReadOnly = true;

            Controls.Add(grid);
            Controls.Add(tools);
        }

        /// <summary>
        /// Start with a new language for the user's culture, its texts taken from the default language.
        /// </summary>
        public bool StartDefault { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (StartDefault)
            {
                LanguageInfo language = new LanguageInfo();
                foreach (var entry in DefaultLanguage().Entries)
                {
                    language.Entries[entry.Key] = entry.Value;
                }
                CultureInfo culture = CultureInfo.CurrentUICulture;
                language.LanguageName = culture.NativeName;
                language.LanguageCultureName = culture.TwoLetterISOLanguageName;
                language.LanguageSubcultureName = culture.Name.Contains("-") ? culture.Name.Substring(culture.Name.IndexOf('-') + 1) : "";
                ShowLanguage(language, null);
            }
        }

        public void OpenFile(string path)
        {
            ShowLanguage(LanguageInfo.Load(path), path);
        }

        public void SaveFile(string path)
        {
            grid.EndEdit();
            LanguageInfo language = new LanguageInfo();
            language.LanguageName = txtName.Text;
            language.LanguageCultureName = txtCulture.Text;
            language.LanguageSubcultureName = txtSubculture.Text;
            foreach (DataGridViewRow row in grid.Rows)
            {
                string key = Convert.ToString(row.Cells[0].Value);
                if (!row.IsNewRow && key.Length > 0)
                {
                    language.Entries[key] = Convert.ToString(row.Cells[2].Value);
                }
            }
            language.Save(path);
            fileName = path;
            Text = "AbFlexTrans Editor - " + path;
        }

        private static LanguageInfo DefaultLanguage()
        {
            return new AbFlexTrans.AbFlexTrans().GetLanguage("en", "", true) ?? new LanguageInfo();
        }

        private void ShowLanguage(LanguageInfo language, string path)
        {
            LanguageInfo defaultLanguage = DefaultLanguage();
            txtName.Text = language.LanguageName;
            txtCulture.Text = language.LanguageCultureName;
            txtSubculture.Text = language.LanguageSubcultureName;
            grid.Rows.Clear();
            foreach (var entry in language.Entries)
            {
                string defaultText;
                defaultLanguage.Entries.TryGetValue(entry.Key, out defaultText);
                grid.Rows.Add(entry.Key, defaultText, entry.Value);
            }
            fileName = path;
            Text = "AbFlexTrans Editor" + (path == null ? "" : " - " + path);
        }

        private void Open()
        {
            using (OpenFileDialog dialog = new OpenFileDialog { Filter = "Language files (*.xml)|*.xml", InitialDirectory = AbFlexTrans.AbFlexTrans.LanguageFolder })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    OpenFile(dialog.FileName);
                }
            }
        }

        private void Save(string path)
        {
            if (path == null)
            {
                using (SaveFileDialog dialog = new SaveFileDialog { Filter = "Language files (*.xml)|*.xml", InitialDirectory = AbFlexTrans.AbFlexTrans.LanguageFolder, FileName = txtCulture.Text + ".xml" })
                {
                    if (dialog.ShowDialog(this) != DialogResult.OK)
                    {
                        return;
                    }
                    path = dialog.FileName;
                }
            }
            SaveFile(path);
        }
    }
}

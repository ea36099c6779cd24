using System;
using System.IO;
using System.Windows.Forms;
using AbFlexTrans;
using AbFlexTransEditor;
using Xunit;

namespace InHouseLibs.Tests
{
    public class EditorTests
    {
        [Fact]
        public void TheEditorSavesAnEditedText()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xml");
            File.Copy(Path.Combine(AbFlexTrans.AbFlexTrans.LanguageFolder, "de.xml"), file);
            using (Form1 editor = new Form1())
            {
                editor.OpenFile(file);
                DataGridView grid = (DataGridView)editor.Controls[0];
                grid.Rows[0].Cells[2].Value = "Anmeldung";
                editor.SaveFile(file);
            }
            LanguageInfo saved = LanguageInfo.Load(file);
            File.Delete(file);
            Assert.Equal("Anmeldung", saved.GetEntry("AbCore.AbLiteRegistrationGUI.Title"));
            Assert.Equal("Deutsch", saved.LanguageName);
            Assert.Equal(LanguageInfo.Load(Path.Combine(AbFlexTrans.AbFlexTrans.LanguageFolder, "de.xml")).Entries.Count, saved.Entries.Count);
        }
    }
}

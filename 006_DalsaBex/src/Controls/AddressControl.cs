using System.Windows.Forms;
using AbFlexTrans;
using DevExpress.XtraEditors;

namespace DalsaBex.Controls
{
    /// <summary>
    /// The vendor's postal address for orders by post, from the language file.
    /// </summary>
    public class AddressControl : XtraUserControl
    {
        public AddressControl()
        {
            Controls.Add(new Label { Dock = DockStyle.Fill, Text = LanguageManager.Instance.GetTranslation("AbCore.DalsaBex.Controls.AddressControl.Address", "") });
        }
    }
}

using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.Menus
{
    /// <summary>
    /// The Street View page (German users): how to object to pictures of one's house.
    /// </summary>
    public class GoogleStreetViewUserControl : XtraUserControl
    {
        public GoogleStreetViewUserControl()
        {
            var label = new LabelControl { AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical, Dock = DockStyle.Top };
            if (StaticLanguageManager.language != null)
                label.Text = StaticLanguageManager.language.GetEntry("StreetView.VetoForm.Text");
            Controls.Add(label);
        }
    }
}

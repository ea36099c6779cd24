/*
 * Shows a fixed upgrade notice whose command link opens Config.UpgradeURL; any exception from
 * opening it is ignored.
 */
using System;
using System.Windows.Forms;
using AbCommons.Internet;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.Upgrade
{
  public partial class UpgradeControl : DevExpress.XtraEditors.XtraUserControl
  {
    public UpgradeControl()
    {
      InitializeComponent();
    }

    private void commandLink1_Click(object sender, EventArgs e)
    {
      try
      {
        InternetTools.OpenURL(Config.UpgradeURL);
      }
      catch (Exception)
      { }
    }
  }
}

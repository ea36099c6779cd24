/*
 * Shows the payees of the loaded profile in a read-only grid and carries out the add, edit,
 * delete, export and print actions the host calls. RefreshData applies translated captions and
 * then, when a profile is loaded, reloads the payees from the data layer and binds them to the
 * grid. Every dialog closed with OK, and every deletion, calls it again. The payees field holds
 * the list last bound, and edit and delete find the chosen payee in it by data-source index.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
  public partial class PayeesViewer : DevExpress.XtraEditors.XtraUserControl
  {
    /// <summary>
    /// List last bound to bsPayees; OnEdit and OnDelete index into it, so it must be replaced
    /// together with the binding source's DataSource.
    /// </summary>
    private List<Payee> payees = new List<Payee>();

    public PayeesViewer()
    {
      InitializeComponent();
    }

    public void RefreshData()
    {
      // Captions are refreshed on every call, before the profile check, so a language change shows
      // even when no profile is loaded.
      lblTitle.Text = Config.Language.GetTranslation("PayeesViewer.lblTitle", "  Payees");
      gvPayees.GroupPanelText = Config.Language.GetTranslation("Common.GroupPanelText", "Drag a column header here to group by that column");
      colName.Caption = Config.Language.GetTranslation("ManagePayee.lblName", "Name");
      colAddress.Caption = Config.Language.GetTranslation("ManagePayee.lblAddress", "Address");
      colCity.Caption = Config.Language.GetTranslation("ManagePayee.lblCity", "City");
      colState.Caption = Config.Language.GetTranslation("ManagePayee.lblState", "State");
      colCountry.Caption = Config.Language.GetTranslation("ManagePayee.lblCountry", "Country");
      colZipCode.Caption = Config.Language.GetTranslation("ManagePayee.lblZip", "Zip");
      colFaxNo.Caption = Config.Language.GetTranslation("ManagePayee.lblFax", "Fax");
      colPhoneNo.Caption = Config.Language.GetTranslation("ManagePayee.lblPhone", "Phone");
      colEmailID.Caption = Config.Language.GetTranslation("ManagePayee.lblEmail", "Email");
      colWebSite.Caption = Config.Language.GetTranslation("ManagePayee.lblWebsite", "Website");
      colComment.Caption = Config.Language.GetTranslation("ManagePayee.lblComment", "Comment");

      // Without a loaded profile the grid keeps whatever rows were bound before.
      if (!DBManager.Instance.IsProfileLoaded)
      {
        return;
      }

      try
      {
        payees = DALManager.GetAllPayees();
        bsPayees.DataSource = payees;
        gvPayees.RefreshData();
      }
      catch (Exception ex)
      {
        // Errors are logged with the method name and rethrown unchanged, so the caller still sees
        // the failure.
        MyLog.Logging.Log("PayeesViewer.RefreshData", ex.Message, ex.StackTrace);
        throw;
      }
    }

    public void OnAdd()
    {
      // Opens the payee dialog with the string form of Guid.Empty in place of an existing payee
      // ID; only an OK result reloads the grid.
      ManagePayee dialog = new ManagePayee(Guid.Empty.ToString());
      if (dialog.ShowDialog() == DialogResult.OK)
      {
        RefreshData();
      }
    }

    public void OnEdit()
    {
      // With no selection there is nothing to edit; otherwise only the first selected row is used.
      if (gvPayees.SelectedRowsCount == 0)
      {
        return;
      }

      // Row handles follow the grid's sorted and filtered order, so the handle is mapped back to
      // its position in payees; a negative result stops here.
      int index = gvPayees.GetDataSourceRowIndex(gvPayees.GetSelectedRows()[0]);
      if (index < 0)
      {
        return;
      }
      ManagePayee dialog = new ManagePayee(payees[index].ID);
      if (dialog.ShowDialog() == DialogResult.OK)
      {
        RefreshData();
      }
    }

    public void OnDelete()
    {
      if (gvPayees.SelectedRowsCount == 0)
      {
        return;
      }

      // Confirmation comes before the row is resolved; any result other than OK, such as closing
      // the box, cancels.
      string question = Config.Language.GetTranslation("PayeesViewer.ConfirmDelete", "Are you sure you want to delete this payee?");
      string yes = Config.Language.GetTranslation("Yes", "Yes");
      string no = Config.Language.GetTranslation("No", "No");
      if (MyMessageBox.ShowBox(Config.ApplicationName, question, yes, no, MyMessageBoxImage.QuestionMark) != DialogResult.OK)
      {
        return;
      }

      int index = gvPayees.GetDataSourceRowIndex(gvPayees.GetSelectedRows()[0]);
      if (index < 0)
      {
        return;
      }
      // Deletes by ID and reloads the whole list, so the grid and payees stay in step.
      DALManager.DeletePayee(payees[index].ID);
      RefreshData();
    }

    private void gvPayees_DoubleClick(object sender, EventArgs e)
    {
      // Double-clicking a row behaves like the edit action.
      OnEdit();
    }

    public void Export()
    {
      ExportFileDialog dialog = new ExportFileDialog();
      // The default file is the desktop folder plus the translated title, with no extension, for
      // example Desktop\Payees.
      string defaultFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop),
        Config.Language.GetTranslation("Mainform.grpPayees", "Payees"));
      if (dialog.ShowFileDialog(defaultFile) != DialogResult.OK)
      {
        return;
      }

      // A format outside these four cases writes no file.
      switch (dialog.Format)
      {
        case ExportFileFormat.Pdf:
          grdPayees.ExportToPdf(dialog.FileName);
          break;
        case ExportFileFormat.Html:
          grdPayees.ExportToHtml(dialog.FileName);
          break;
        case ExportFileFormat.Excel:
          grdPayees.ExportToXls(dialog.FileName);
          break;
        case ExportFileFormat.Rtf:
          grdPayees.ExportToRtf(dialog.FileName);
          break;
      }
    }

    public void Print()
    {
      // Previews the grid as currently displayed, with its sorting and visible columns.
      grdPayees.ShowPrintPreview();
    }
  }
}

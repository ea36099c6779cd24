/*
 * Shows the loaded profile's bookings in a read-only grid and lets the hosting form add, edit,
 * delete, export or print them. RefreshData applies translated captions and then reloads the list
 * from DALManager into the binding source. The private bookings list is kept alongside the binding
 * source so that edit and delete can map a selected grid row back to its Booking. Add, edit and
 * delete each open a dialog or a confirmation first, and they reload the grid only when that step
 * succeeds.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using DevExpress.XtraGrid.Views.Base;
using Obrotia.MoneyManager.DAL;
using MyLog;
using System.IO;
namespace Obrotia.MoneyManager
{
    public partial class BookingsViewer : DevExpress.XtraEditors.XtraUserControl
    {
        #region Constructor

        /// <summary>
        /// Constructor
        /// </summary>
        public BookingsViewer()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Holds the same list that is given to bsBookings. OnEdit and OnDelete index into it with
        /// data-source row indexes, so it must always be replaced together with the binding source.
        /// </summary>
        private List<Booking> bookings = new List<Booking>();
        #endregion
        /// <summary>
        /// Fills the data into the data web
        /// </summary>
        public void RefreshData()
        {
            // Captions are set before the profile check, so the translated text shows even when no
            // profile is loaded; in that case the grid keeps whatever data it had before.
            lblTitle.Text = Config.Language.GetTranslation("BookingsViewer.lblTitle", "  Templates");
            gvBookings.GroupPanelText = Config.Language.GetTranslation("Common.GroupPanelText", "Drag a column header here to group by that column");
            colName.Caption = Config.Language.GetTranslation("ManageBooking.lblBookingName", "Name");
            colTransactionType.Caption = Config.Language.GetTranslation("BookingsViewer.colTransactionType", "Transaction Type");
            colAccountName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAccount1", "Account");
            colPayeeName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblPayee", "Payee");
            colCategoryName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblCategory", "Category");
            colSubCategoryName.Caption = Config.Language.GetTranslation("BookingsViewer.colSubCategoryName", "SubCategory");
            if (!DBManager.Instance.IsProfileLoaded)
                return;
            try
            {
                // If loading fails, the error is logged and rethrown to the caller, and neither
                // the list nor the grid is replaced.
                bookings = DALManager.GetAllBookings();
                bsBookings.DataSource = bookings;
                gvBookings.RefreshData();
            }
            catch (Exception exc)
            {
                Logging.Log("BookingsViewer.RefreshData", exc.Message, exc.StackTrace);
                throw;
            }

        }

        public void OnAdd(TransactionType transactionType)
        {
            // An empty Guid string is passed as the ID for a new booking. The grid is reloaded
            // only when the dialog returns OK.
            ManageBooking dialog = new ManageBooking(Guid.Empty.ToString(), transactionType);
            if (dialog.ShowDialog() == DialogResult.OK)
                this.RefreshData();
        }

        public void OnEdit()
        {
            if (gvBookings.SelectedRowsCount == 0)
                return;
            // Only the first selected row is used. Its row handle is converted to a data-source
            // index because sorting, filtering and grouping make row handles differ from list
            // positions. A negative or out-of-range index returns without doing anything.
            int index = gvBookings.GetDataSourceRowIndex(gvBookings.GetSelectedRows()[0]);
            if (index < 0 || index >= bookings.Count)
                return;
            Booking select = bookings[index];
            ManageBooking dialog = new ManageBooking(select.ID, select.TransactionType);
            if (dialog.ShowDialog() == DialogResult.OK)
                this.RefreshData();
        }

        public void OnDelete()
        {
            if (gvBookings.SelectedRowsCount == 0)
                return;
            int index = gvBookings.GetDataSourceRowIndex(gvBookings.GetSelectedRows()[0]);
            if (index < 0 || index >= bookings.Count)
                return;
            Booking select = bookings[index];
            string message = Config.Language.GetTranslation("BookingsViewer.ConfirmDelete", "Are you sure you want to delete this booking?");
            // Only an OK result from the message box continues; any other result leaves the
            // booking untouched.
            if (MyMessageBox.ShowBox(Config.ApplicationName, message, Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) != DialogResult.OK)
                return;

            try
            {
                // The booking is deleted by its ID and the grid is then reloaded. Any failure is
                // logged and rethrown.
                DALManager.DeleteBooking(select.ID);
                this.RefreshData();
            }
            catch (Exception exc)
            {
                Logging.Log("BookingsViewer.OnDelete", exc.Message, exc.StackTrace);
                throw;
            }


        }

        /// <summary>
        /// Double-clicking a row opens the same edit dialog as OnEdit.
        /// </summary>
        private void gvBookings_DoubleClick(object sender, EventArgs e)
        {
            OnEdit();
        }

        public void Export()
        {
            ExportFileDialog exprotFileDialog = new ExportFileDialog();
            // The suggested file name is the translated title, placed in the user's desktop
            // folder. The dialog returns the chosen path and format.
            string fullFileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Config.Language.GetTranslation("BookingsViewer.lblTitle", "Bookings"));
            if (exprotFileDialog.ShowFileDialog(fullFileName) == DialogResult.OK)
            {
                // Any format other than the four listed here writes no file.
                switch (exprotFileDialog.Format)
                {
                    case ExportFileFormat.Pdf:
                        this.grdBookings.ExportToPdf(exprotFileDialog.FileName);
                        break;
                    case ExportFileFormat.Html:
                        this.grdBookings.ExportToHtml(exprotFileDialog.FileName);
                        break;
                    case ExportFileFormat.Excel:
                        this.grdBookings.ExportToXls(exprotFileDialog.FileName);
                        break;
                    case ExportFileFormat.Rtf:
                        this.grdBookings.ExportToRtf(exprotFileDialog.FileName);
                        break;
                    default:
                        break;
                }
            }
        }

        public void Print()
        {
            // The preview reflects the grid as it is currently shown, including any sorting,
            // grouping and filtering.
            this.grdBookings.ShowPrintPreview();
        }

    }
}

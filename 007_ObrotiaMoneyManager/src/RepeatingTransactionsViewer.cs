/*
 * Shows repeating transactions in a read-only grid and lets the user add, edit, delete, print and
 * export them. RefreshData translates the captions and, once a profile is loaded, reloads the list
 * from DALManager into the binding source. Edit and delete turn the first selected grid row into
 * an index into that same list, so the list and the binding source have to stay in step. The
 * unbound Next Schedule column gets its text row by row: the stored recurrence XML is expanded
 * through a scheduler appointment, and the first occurrence not yet recurred is shown.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

using DevExpress.XtraEditors;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;

using MyLog;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.Xml;
using DevExpress.XtraGrid.Views.Base;

namespace Obrotia.MoneyManager
{
    public partial class RepeatingTransactionsViewer : XtraUserControl
    {
        /// <summary>
        /// The same instance is handed to bsRepeatingTransactions, so a grid data source row index
        /// points straight into this list; swapping one without the other would make OnEdit and
        /// OnDelete act on the wrong transaction.
        /// </summary>
        private List<RepeatingTransaction> repeatingTransactions = new List<RepeatingTransaction>();

        public RepeatingTransactionsViewer()
        {
            InitializeComponent();
        }

        public void RefreshData()
        {
            // Captions are set before the profile check, so they are translated even when no data
            // loads; each call takes a key and then the fallback text.
            this.lblTitle.Text = Config.Language.GetTranslation("RepeatingTransactionsViewer.lblTitle", "  Repeating Transactions");
            this.gvBookings.GroupPanelText = Config.Language.GetTranslation("Common.GroupPanelText", "Drag a column header here to group by that column");

            this.colBookingName.Caption = Config.Language.GetTranslation("ManageBooking.lblBookingName", "Name");
            this.colStartDate.Caption = Config.Language.GetTranslation("RepeatingTransactionsViewer.colStartDate", "Start Date");
            this.colRecurrenceType.Caption = Config.Language.GetTranslation("RepeatingTransactionsViewer.colRecurrenceType", "Recurrence Type");
            this.colDescription.Caption = Config.Language.GetTranslation("RepeatingTransactionsViewer.colDescription", "Description");
            this.colNextSchedule.Caption = Config.Language.GetTranslation("RepeatingTransactionsViewer.colNextSchedule", "Next Schedule");

            // With no profile loaded, the grid keeps whatever data it showed before.
            if (!DBManager.Instance.IsProfileLoaded) return;

            try
            {
                // A load failure is logged and then rethrown to the caller, which leaves the
                // earlier list in place.
                this.repeatingTransactions = DALManager.GetAllRepeatingTransactions();
                this.bsRepeatingTransactions.DataSource = this.repeatingTransactions;
                this.gvBookings.RefreshData();
            }
            catch (Exception e)
            {
                Logging.Log("RepeatingTransactionsViewer.RefreshData", e.Message, e.StackTrace);
                throw;
            }
        }

        public void OnAdd()
        {
            // OnEdit passes the selected transaction's ID here, while this passes Guid.Empty as a
            // string; the grid reloads only when the dialog returns OK.
            ManageRepeatingTransactions form = new ManageRepeatingTransactions(Guid.Empty.ToString());

            if (form.ShowDialog() == DialogResult.OK)
            {
                RefreshData();
            }
        }

        public void OnEdit()
        {
            if (this.gvBookings.SelectedRowsCount == 0) return;

            // Only the first selected row is used. GetDataSourceRowIndex turns the view's row
            // handle, which moves with sorting and grouping, into the position in the bound list.
            int index = this.gvBookings.GetDataSourceRowIndex(this.gvBookings.GetSelectedRows()[0]);

            // A negative index means the row has no data source row, so nothing is edited.
            if (index < 0) return;

            RepeatingTransaction booking = this.repeatingTransactions[index];

            ManageRepeatingTransactions form = new ManageRepeatingTransactions(booking.ID);

            if (form.ShowDialog() == DialogResult.OK)
            {
                RefreshData();
            }
        }

        public void OnDelete()
        {
            if (this.gvBookings.SelectedRowsCount == 0) return;

            int index = this.gvBookings.GetDataSourceRowIndex(this.gvBookings.GetSelectedRows()[0]);

            if (index < 0) return;

            RepeatingTransaction booking = this.repeatingTransactions[index];

            string message = Config.Language.GetTranslation("RepeatingTransactionsViewer.ConfirmDelete", "Are you sure you want to delete this repeating transaction?");

            // The delete goes ahead only when the box returns DialogResult.OK; any other result
            // returns without touching data.
            if (MyMessageBox.ShowBox(Config.ApplicationName, message, Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) != DialogResult.OK) return;

            try
            {
                // A failure in either the delete or the reload that follows is logged and
                // rethrown.
                DALManager.DeleteRepeatingTransaction(booking.ID);
              
                RefreshData();
            }
            catch (Exception e)
            {
                Logging.Log("RepeatingTransactionsViewer.OnDelete", e.Message, e.StackTrace);
                throw;
            }
        }

        private void gvBookings_DoubleClick(object sender, EventArgs e)
        {
            // A double-click goes through the same selection checks as the Edit command.
            this.OnEdit();
        }

        public void Export()
        {
            // Builds the same landscape grid document as Print; CreateDocument has to run before
            // any ExportTo call has content to write.
            CompositeLink composite = new CompositeLink(new PrintingSystem());

            composite.Landscape = true;

            PrintableComponentLink link1 = new PrintableComponentLink();

            link1.Component = this.grdBookings;

            composite.Links.Add(link1);

            composite.CreateDocument();

            ExportFileDialog dialog = new ExportFileDialog();

            string title = Config.Language.GetTranslation("RepeatingTransactionsViewer.lblTitle", "Repeating Transactions");

            // Get Save File Name
            string filename = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), title);

            if (dialog.ShowFileDialog(filename) == DialogResult.OK)
            {
                // Export File
                switch (dialog.Format)
                {
                    case ExportFileFormat.Pdf:
                        composite.PrintingSystem.ExportToPdf(dialog.FileName);
                        break;
                    case ExportFileFormat.Html:
                        composite.PrintingSystem.ExportToHtml(dialog.FileName);
                        break;
                    case ExportFileFormat.Rtf:
                        composite.PrintingSystem.ExportToRtf(dialog.FileName);
                        break;
                    case ExportFileFormat.Excel:
                        composite.PrintingSystem.ExportToXls(dialog.FileName);
                        break;
                }
            }
        }

        public void Print()
        {
            CompositeLink composite = new CompositeLink(new PrintingSystem());

            composite.Landscape = true;

            PrintableComponentLink link1 = new PrintableComponentLink();

            link1.Component = this.grdBookings;

            composite.Links.Add(link1);

            composite.CreateDocument();

            composite.ShowPreviewDialog();
        }

        private void gvBookings_CustomColumnDisplayText(object sender, DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs e)
        {
            // Only the unbound Next Schedule column is computed; every other column keeps its
            // default text.
            if (e.Column != this.colNextSchedule) return;

            RepeatingTransaction transaction = this.gvBookings.GetRow(e.RowHandle) as RepeatingTransaction;

            if (transaction == null) return;

            RecurrenceInfo recurrence = new RecurrenceInfo();

            RecurrenceInfoXmlPersistenceHelper helper = new RecurrenceInfoXmlPersistenceHelper(recurrence, DateSavingType.LocalTime);

            // FromXml's result replaces the empty RecurrenceInfo passed to the helper.
            recurrence = helper.FromXml(transaction.RecurrenceInfo) as RecurrenceInfo;

            // A one-minute pattern appointment starting at StartDate exists only to produce
            // occurrences; each recurrence field below is copied one by one from the parsed info.
            Appointment app = new Appointment(AppointmentType.Pattern, transaction.StartDate, transaction.StartDate.AddMinutes(1), "appointment");

            RecurrenceInfo info = app.RecurrenceInfo;

            info.Type = recurrence.Type;
            info.Range = recurrence.Range;
            info.WeekDays = recurrence.WeekDays;
            info.DayNumber = recurrence.DayNumber;
            info.Duration = recurrence.Duration;
            info.Month = recurrence.Month;
            info.Periodicity = recurrence.Periodicity;
            info.OccurrenceCount = recurrence.OccurrenceCount;
            info.End = recurrence.End;
            info.WeekOfMonth = recurrence.WeekOfMonth;

            // Occurrences are walked from index 0 upward, and any date whose day is in
            // RecurredDates is skipped. With a monthly pattern whose first two occurrence days are
            // already recurred, indexes 0 and 1 are skipped and index 2's date is shown. When
            // GetOccurrence returns null, or an ArgumentException is caught, the cell keeps its
            // default text.
            int ndx = 0;

            try {
                while (app.GetOccurrence(ndx) != null)
                {
                    DateTime date = app.GetOccurrence(ndx).Start;
                    ndx++;

                    if (!transaction.RecurredDates.Contains(date.Date))
                    {
                        e.DisplayText = date.ToShortDateString();

                        break;
                    }
                }
            }
            catch (ArgumentException) {
            }
        }

        private void gvBookings_CustomDrawCell(object sender, RowCellCustomDrawEventArgs e)
        {
            try
            {
                // Columns[2] is colRecurrenceType. Its enum value is shown through the key
                // "RecurrenceType." plus the value's name, falling back to the bare name; any
                // exception leaves the cell's text as it was.
                if (e.Column == this.gvBookings.Columns[2] && e.Column.ColumnType.Name == "RecurrenceType")
                {
                    BO.RecurrenceType type = (BO.RecurrenceType)e.CellValue;

                    e.DisplayText = Config.Language.GetTranslation("RecurrenceType." + type.ToString(), type.ToString()); ;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// colNextSchedule uses SortMode Custom, so its sort comparisons are raised here; this
        /// handler leaves the event arguments unchanged.
        /// </summary>
        private void gvBookings_CustomColumnSort(object sender, CustomColumnSortEventArgs e)
        {
        }
    }
}

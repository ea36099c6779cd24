/*
 * Lets the user pick a booking template and a weekly, monthly or yearly schedule for it, then
 * saves the result as a repeating transaction. The constructor fills the month and booking lists.
 * When given an existing ID, it loads that transaction, decodes its recurrence XML and places it
 * into the matching scheduler control. The radio group picks the visible tab. On OK,
 * GetRecurrenceInfo reads the chosen control and writes the type, a readable description built by
 * GetWeekDays, and the serialized XML into the shared repeatingTransaction field, which DALManager
 * then saves. New templates can be created, and the selected one edited, through ManageBooking
 * dialogs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.Xml;

namespace Obrotia.MoneyManager
{
    public partial class ManageRepeatingTransactions : DevExpress.XtraEditors.XtraForm
    {
        // The repeating transaction being edited
        RepeatingTransaction repeatingTransaction = null;

        /// <summary>
        /// Initializes a new instance of the ManageRepeatingTransactions class.
        /// </summary>
        public ManageRepeatingTransactions(string repeatingTransactionID)
        {
            

            InitializeComponent();

            // When the application skin is "DevExpress Style", the group box keeps the flat McSkin
            // look set in the designer. With any other skin it follows the default look and feel.
            if(grpSchedule.LookAndFeel.ParentLookAndFeel.ActiveSkinName.Equals("DevExpress Style"))
            {
                grpSchedule.LookAndFeel.UseDefaultLookAndFeel = false;
            }
            else
            {
               
                grpSchedule.LookAndFeel.UseDefaultLookAndFeel = true;
            }

            labelControlError.Visible = false;
            
            // The tab headers are hidden, so only the radio group, through
            // radioRecurrence_SelectedIndexChanged and the edit-mode code below, decides which
            // recurrence page is shown.
            tabRecurrence.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;


            // The twelve months are added in calendar order, each translated with its enum name as
            // both key and fallback. The list index is therefore month number minus one, a rule
            // that the edit-mode load and the monthly branch of GetRecurrenceInfo both depend on.
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.January.ToString(), Obrotia.MoneyManager.BO.Months.January.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.February.ToString(), Obrotia.MoneyManager.BO.Months.February.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.March.ToString(), Obrotia.MoneyManager.BO.Months.March.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.April.ToString(), Obrotia.MoneyManager.BO.Months.April.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.May.ToString(), Obrotia.MoneyManager.BO.Months.May.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.June.ToString(), Obrotia.MoneyManager.BO.Months.June.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.July.ToString(), Obrotia.MoneyManager.BO.Months.July.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.August.ToString(), Obrotia.MoneyManager.BO.Months.August.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.September.ToString(), Obrotia.MoneyManager.BO.Months.September.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.October.ToString(), Obrotia.MoneyManager.BO.Months.October.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.November.ToString(), Obrotia.MoneyManager.BO.Months.November.ToString()));
            comboBoxEditStartMonth.Properties.Items.Add(Obrotia.Configuration.Config.Language.GetTranslation(Obrotia.MoneyManager.BO.Months.December.ToString(), Obrotia.MoneyManager.BO.Months.December.ToString()));

            comboBoxEditStartMonth.SelectedIndex = 0;
            
            try
            {
                // The combo holds the Booking objects themselves, so SelectedItem can be cast back
                // to Booking in btnOK_Click and linkEditBooking_Click.
                List<Booking> bookings = DALManager.GetAllBookings();
                cboBookings.Properties.Items.AddRange(bookings);
                cboBookings.SelectedIndex = 0;

                // A fresh transaction serves the create case. The edit branch replaces it with the
                // stored one, and btnOK_Click fills and saves whichever object ends up here.
                repeatingTransaction = new RepeatingTransaction();
                Booking booking = new Booking();

                // Edit mode
                if (repeatingTransactionID != Guid.Empty.ToString())
                {
                    // An ID other than Guid.Empty's string form selects edit mode.
                    repeatingTransaction = DALManager.GetRepeatingTransaction(repeatingTransactionID);

                    // The stored start month is mapped back to the combo index; for example, a
                    // StartDate in March (month 3) selects index 2.
                    comboBoxEditStartMonth.SelectedIndex = repeatingTransaction.StartDate.Month - 1;


                    // The stored booking is matched by ID against the list that was just loaded,
                    // so the same object instance becomes the selection.
                    cboBookings.SelectedItem = bookings.Find(b => b.ID == repeatingTransaction.BookingID);

                    // The stored RecurrenceInfo string is XML written by GetRecurrenceInfo. It is
                    // parsed back with the same helper type and LocalTime saving, and the result
                    // replaces the empty instance passed to the helper.
                    RecurrenceInfo rcInfo = new RecurrenceInfo();
                    RecurrenceInfoXmlPersistenceHelper helper = new RecurrenceInfoXmlPersistenceHelper(rcInfo, DevExpress.XtraScheduler.DateSavingType.LocalTime);
                    rcInfo = helper.FromXml(repeatingTransaction.RecurrenceInfo) as RecurrenceInfo;

                    // The type name, such as "Monthly", matches the values of the radio items. The
                    // tab index is also set explicitly in each branch below; the page order
                    // Weekly, Monthly, Yearly gives indices 0, 1 and 2.
                    radioRecurrence.EditValue = rcInfo.Type.ToString();

                    if (rcInfo.Type == DevExpress.XtraScheduler.RecurrenceType.Weekly)
                    {
                        weeklyRecurrenceControl.RecurrenceInfo = rcInfo;
                        tabRecurrence.SelectedTabPageIndex = 0;
                    }

                    if (rcInfo.Type == DevExpress.XtraScheduler.RecurrenceType.Monthly)
                    {
                        monthlyRecurrenceControl.RecurrenceInfo = rcInfo;
                        tabRecurrence.SelectedTabPageIndex = 1;
                    }

                    if (rcInfo.Type == DevExpress.XtraScheduler.RecurrenceType.Yearly)
                    {
                        yearlyRecurrenceControl.RecurrenceInfo = rcInfo;
                        tabRecurrence.SelectedTabPageIndex = 2;
                    }
                }
            }
            catch (Exception ex)
            {
                // Load failures are logged and rethrown, so the exception leaves the constructor
                // and the form is not created.
                MyLog.Logging.Log("ManageRepeatingTransactions.RefreshData",ex.Message, ex.StackTrace);
                throw;
            }

            // Every caption is translated by key, with the English text as the fallback when the
            // key has no translation.
            this.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.Title", "Manage Repeating Transactions");
            btnOK.Text = Config.Language.GetTranslation("Common.OK", "OK");
            btnCancel.Text = Config.Language.GetTranslation("Common.Cancel", "Cancel");

            grpSchedule.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.grpSchedule", "Schedule Booking");
            lblSelectBooking.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.lblSelectBooking", "Select Booking");
            btnAddBooking.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.btnAddBooking", "Create new Booking Template");
            radioRecurrence.Properties.Items[0].Description = Config.Language.GetTranslation("ManageRepeatingTransactions.Weekly", "Weekly");
            radioRecurrence.Properties.Items[1].Description = Config.Language.GetTranslation("ManageRepeatingTransactions.Monthly", "Monthly");
            radioRecurrence.Properties.Items[2].Description = Config.Language.GetTranslation("ManageRepeatingTransactions.Yearly", "Yearly");

            addPaymentBookingToolStripMenuItem.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.addPaymentBookingToolStripMenuItem", "Add Payment Booking");
            addDepositBookingToolStripMenuItem.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.addDepositBookingToolStripMenuItem", "Add Deposit Booking");
            addTransferBookingToolStripMenuItem.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.addTransferBookingToolStripMenuItem", "Add Transfer Booking");
            linkEditBooking.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.editBookingButton", "Edit booking template");
            labelControlStartMonth.Text = Config.Language.GetTranslation("ManageRepeatingTransactions.StartMonth", "Start month");

            // Any exception from clearError is discarded here, for example one from reading the
            // profile, so the form still opens without the help hint.
            try
            {
                clearError();
            }
            catch (Exception)
            {
                
            }

        }


        /// <summary>
        /// Removes every error icon, then re-adds an Information hint on the booking combo when the
        /// profile's ShowHelp is set. The constructor, btnOK_Click and the booking selection change
        /// all call it, so the hint is restored each time.
        /// </summary>
        private void clearError()
        {
            dxErrorProvider1.ClearErrors();

            if (DBManager.Instance.Profile.ShowHelp)
            {
                dxErrorProvider1.SetError(cboBookings, Obrotia.Configuration.Config.Language.GetTranslation("Transaction.RepeatingDescription", "Please select a booking and enter the period to perform this tamplate. The tamplate will be shown in the dashboard indicated for perform!"), ErrorType.Information);
            }
        }

        #region Event handlers...
     
        /// <summary>
        /// The radio value is parsed by name into DevExpress's RecurrenceType; this works because
        /// the item values are spelled like the enum members. A value that is not a member name
        /// would make Enum.Parse throw.
        /// </summary>
        private void radioRecurrence_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch ((DevExpress.XtraScheduler.RecurrenceType)Enum.Parse(typeof(DevExpress.XtraScheduler.RecurrenceType), radioRecurrence.EditValue.ToString()))
            {
                case DevExpress.XtraScheduler.RecurrenceType.Weekly:
                    {
                        tabRecurrence.SelectedTabPage = tpWeekly;
                        break;
                    }
                case DevExpress.XtraScheduler.RecurrenceType.Monthly:
                    {
                        tabRecurrence.SelectedTabPage = tpMonthly;
                        break;
                    }
                case DevExpress.XtraScheduler.RecurrenceType.Yearly:
                    {
                        tabRecurrence.SelectedTabPage = tpYearly;
                        break;
                    }
            }
        }

        /// <summary>
        /// The steps run in order: clear old errors, require a booking, stamp BookingID and
        /// StartDate, build the recurrence, then save. A failed recurrence check returns early with
        /// the form still open and the label explaining why, but the fields set just before it stay
        /// changed on the object.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            clearError();

            labelControlError.Visible = false;

            // The combo's text is checked rather than SelectedItem; text editing is disabled in
            // the designer, so the text only changes through selection.
            if (string.IsNullOrEmpty(cboBookings.Text))
            {
                dxErrorProvider1.SetError(cboBookings, Config.Language.GetTranslation("Transaction.SelectionError", "No booking selected!"));
                return;
            }


            repeatingTransaction.BookingID = (cboBookings.SelectedItem as Booking).ID;
            // The current time is the start date for weekly and yearly schedules. The monthly
            // branch of GetRecurrenceInfo overwrites it.
            repeatingTransaction.StartDate = DateTime.Now;

            bool ret= GetRecurrenceInfo(repeatingTransaction);
            if (!ret)
            {
                return;
            }

            try
            {
                // Saving is logged and rethrown on failure. DialogResult is set to OK only after
                // the DAL call returns, so callers see OK only for a completed save.
                DALManager.AddEditRepeatingTransaction(repeatingTransaction);
                DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("ManageRepeatingTransactions.SaveData",ex.Message, ex.StackTrace);
                throw;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // The designer already gives this button DialogResult.Cancel and makes it the form's
            // CancelButton; this handler sets the same result and closes explicitly.
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Returns false only in the weekly case when no weekday is ticked; every other path
        /// returns true. It reads RecurrenceInfo from the control of the chosen type and writes
        /// RecurrenceType, Description and the serialized XML onto the given transaction. The
        /// monthly branch also writes StartDate.
        /// </summary>
        private bool GetRecurrenceInfo(RepeatingTransaction repeatingTransaction)
        {
            RecurrenceInfo rcInfo = new RecurrenceInfo();

            switch ((DevExpress.XtraScheduler.RecurrenceType)Enum.Parse(typeof(DevExpress.XtraScheduler.RecurrenceType), radioRecurrence.EditValue.ToString()))
            {
                case DevExpress.XtraScheduler.RecurrenceType.Weekly:
                    {
                        rcInfo = weeklyRecurrenceControl.RecurrenceInfo;
                        // WeekDays is a flag set, so zero means no day checkbox is ticked.
                        if (rcInfo.WeekDays == 0)
                        {
                            
                            labelControlError.Text = Config.Language.GetTranslation("Reccurence.NoDaySelected", "Please select at least one day!");
                            labelControlError.Visible = true;
                            return false;
                        }

                        repeatingTransaction.RecurrenceType = BO.RecurrenceType.Weekly;

                        

                        // A periodicity of 1 uses the singular wording. With the fallback texts, a
                        // periodicity of 2 with Monday and Friday gives "Recur every 2 weeks on
                        // Monday, Friday".
                        if (rcInfo.Periodicity == 1)
                        {
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Weekly1", "Recur every week on {0}"), GetWeekDays(rcInfo.WeekDays, true, true));
                        }
                        else
                        {
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Weekly2", "Recur every {0} weeks on {1}"), rcInfo.Periodicity, GetWeekDays(rcInfo.WeekDays, true, true));
                        }
                        break;
                    }
                case DevExpress.XtraScheduler.RecurrenceType.Monthly:
                    {
                        rcInfo = monthlyRecurrenceControl.RecurrenceInfo;

                        repeatingTransaction.RecurrenceType = BO.RecurrenceType.Monthly;

                        // The start date uses the current year, the month chosen in the combo and
                        // the control's day number, capped at that month's length. For example,
                        // day 31 with April selected gives day 30, because DaysInMonth returns 30.
                        // The day number feeds this date even when a week-of-month pattern is
                        // chosen.
                        int month = comboBoxEditStartMonth.SelectedIndex + 1;

                        int day = Math.Min(rcInfo.DayNumber, DateTime.DaysInMonth(DateTime.Now.Year, month));
                        DateTime startDate = new DateTime(DateTime.Now.Year, month, day);

                        repeatingTransaction.StartDate = startDate;

                        // WeekOfMonth None means a fixed day of the month. In that case the
                        // weekday mask is set to EveryDay before serialization; the other case
                        // keeps the mask that the control supplied.
                        if (rcInfo.WeekOfMonth == WeekOfMonth.None)
                        {
                            
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Monthly1", "Day {0} of every {1} month(s)"), rcInfo.DayNumber, rcInfo.Periodicity);
                            rcInfo.WeekDays = WeekDays.EveryDay;
                        }
                        else
                        {
                            
                            // With the fallback texts, WeekOfMonth.First, every day and
                            // periodicity 1 read "The First Day of every 1 month(s)", since
                            // GetWeekDays returns "Day" when isPlural is false.
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Monthly2", "The {0} {1} of every {2} month(s)"), Config.Language.GetTranslation(rcInfo.WeekOfMonth.ToString(), rcInfo.WeekOfMonth.ToString()), GetWeekDays(rcInfo.WeekDays, false, false), rcInfo.Periodicity);
                        }
                        break;
                    }
                case DevExpress.XtraScheduler.RecurrenceType.Yearly:
                    {
                        rcInfo = yearlyRecurrenceControl.RecurrenceInfo;

                        repeatingTransaction.RecurrenceType = Obrotia.MoneyManager.BO.RecurrenceType.Yearly;

                        if (rcInfo.WeekOfMonth == WeekOfMonth.None)
                        {
                            // The control's month number is cast to the Months enum, and the
                            // member name serves as both the translation key and its fallback.
                            String m = ((Months)rcInfo.Month).ToString();
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Yearly1", "Every {0} {1}"), Config.Language.GetTranslation(m,m), rcInfo.DayNumber.ToString());
                        }
                        else
                        {
                            String m = ((Months)rcInfo.Month).ToString();
                            repeatingTransaction.Description = string.Format(Config.Language.GetTranslation("Reccurence.Yearly2", "The {0} {1} of {2}"), Config.Language.GetTranslation(rcInfo.WeekOfMonth.ToString(), rcInfo.WeekOfMonth.ToString()), GetWeekDays(rcInfo.WeekDays, false, false), Config.Language.GetTranslation(m,m));
                        }
                        break;
                    }
            }

            // Both settings are applied on every path, just before serialization, so they are part
            // of the XML that is saved.
            rcInfo.AllDay = true;
            rcInfo.OccurrenceCount = 1;

            RecurrenceInfoXmlPersistenceHelper helper = new RecurrenceInfoXmlPersistenceHelper(rcInfo, DevExpress.XtraScheduler.DateSavingType.LocalTime);
            repeatingTransaction.RecurrenceInfo = helper.ToXml();
            return true;
        }

        /// <summary>
        /// Builds the day text used in descriptions. A mask containing all seven days yields "Day"
        /// or "Daily" depending on isPlural. Otherwise, when on is true, the WeekDays.On
        /// translation (fallback empty) is prefixed.
        /// </summary>
        private string GetWeekDays(WeekDays days, bool isPlural, bool on)
        {
            if ((days & WeekDays.EveryDay) == WeekDays.EveryDay)
            {
                if (!isPlural)
                {
                    return Config.Language.GetTranslation("WeekDays.Day","Day");
                }
                return Config.Language.GetTranslation("WeekDays.Daily", "Daily");
            }

            // The weekend or work-day wording is used only when exactly those days are set;
            // otherwise each day is listed.
            if (days == WeekDays.WeekendDays)
            {
                StringBuilder day1 = new StringBuilder();
                if (on)
                {
                    day1.Append(Config.Language.GetTranslation("WeekDays.On",""));
                }
                day1.Append(Config.Language.GetTranslation("WeekDays.Weekendday","Weekend days"));
                return day1.ToString();
            }

            if (days == WeekDays.WorkDays)
            {
                StringBuilder day2 = new StringBuilder();
                if (on)
                {
                    day2.Append(Config.Language.GetTranslation("WeekDays.On", ""));
                }
                day2.Append(Config.Language.GetTranslation("WeekDays.WorkDay", "Work days"));
                return day2.ToString();
            }

            // Days are appended Monday through Sunday, each with its trailing separator. For
            // example, Monday and Friday build "Monday, Friday, ", and the final call cuts the
            // last two characters to leave "Monday, Friday".
            StringBuilder day = new StringBuilder();
            if (on)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.On", ""));
            }
            if ((days & WeekDays.Monday) == WeekDays.Monday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Monday", "Monday, "));
            }
            if ((days & WeekDays.Tuesday) == WeekDays.Tuesday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Tuesday", "Tuesday, "));
            }
            if ((days & WeekDays.Wednesday) == WeekDays.Wednesday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Wednesday", "Wednesday, "));
            }
            if ((days & WeekDays.Thursday) == WeekDays.Thursday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Thursday", "Thursday, "));
            }
            if ((days & WeekDays.Friday) == WeekDays.Friday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Friday", "Friday, "));
            }
            if ((days & WeekDays.Saturday) == WeekDays.Saturday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Saturday", "Saturday, "));
            }
            if ((days & WeekDays.Sunday) == WeekDays.Sunday)
            {
                day.Append(Config.Language.GetTranslation("WeekDays.Sunday", "Sunday, "));
            }

            // Translations of the day keys must keep a two-character trailing separator, because
            // exactly two characters are removed from the end.
            return day.ToString(0, day.Length - 2);
        }

        /// <summary>
        /// Opens ManageBooking with Guid.Empty's string and the requested type. Only on an OK
        /// result does it process pending window messages, reload every booking and select the last
        /// entry. That entry is the new booking only if GetAllBookings returns it last.
        /// </summary>
        private void AddBooking(TransactionType type)
        {
            Guid empty = Guid.Empty;
            ManageBooking frm = new ManageBooking(empty.ToString(), type);

            if (frm.ShowDialog()== DialogResult.OK)
            {
                Application.DoEvents();
                cboBookings.Properties.Items.Clear();
                List<Booking> bookings = DALManager.GetAllBookings();
                cboBookings.Properties.Items.AddRange(bookings);
                cboBookings.SelectedIndex = cboBookings.Properties.Items.Count-1;
            }
        }

     

        #endregion

        private void btnAddBooking_Click(object sender, EventArgs e)
        {
            // The menu opens at the button's left edge, directly below it, because the y offset
            // equals the button height.
            mnuAddBooking.Show(btnAddBooking, 0, btnAddBooking.Height);
        }

        private void addPaymentBookingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each of the three menu items differs only in the TransactionType it passes to
            // AddBooking.
            AddBooking(TransactionType.Payment);
        }

        private void addDepositBookingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            AddBooking(TransactionType.Deposit);
        }

        private void addTransferBookingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            AddBooking(TransactionType.Transfer);
        }

       

        /// <summary>
        /// The edit link is usable only while a booking is selected. clearError also removes the
        /// "No booking selected" error left by an earlier OK click.
        /// </summary>
        private void cboBookings_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboBookings.SelectedItem != null)
            {
                linkEditBooking.Enabled = true;
            }
            else
            {
                linkEditBooking.Enabled = false;
            }
            clearError();
        }

        /// <summary>
        /// The selected booking is opened by ID and type in ManageBooking. The dialog result is not
        /// checked, and the booking list is not reloaded afterwards.
        /// </summary>
        private void linkEditBooking_Click(object sender, EventArgs e)
        {
            if (cboBookings.SelectedItem != null)
            {
                Booking book = cboBookings.SelectedItem as Booking;
                if (book != null)
                {
                    ManageBooking mb = new ManageBooking(book.ID, book.TransactionType);
                    mb.ShowDialog();
                }
            }
        }

    }
}

/*
 * Shows a dashboard panel with two lists: due occurrences of repeating bookings that have not been
 * entered, and categories or subcategories whose spending this month is over their monthly limit.
 * RefreshData rebuilds both unbound tree lists from DALManager, sets their visibility and the
 * bookings list height, then raises AlertRefreshed. Clicking a link cell asks for confirmation,
 * writes through DALManager, and calls RefreshData again so the handled row drops out. A host can
 * read HasData and AllowedHeight after a refresh to decide whether to show the panel and how tall
 * to make it.
 */
using System;
using System.Collections.Generic;
using DevExpress.XtraEditors;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.Xml;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using Obrotia.Configuration;
using System.Windows.Forms;

namespace Obrotia.MoneyManager
{
public partial class Alerts : XtraUserControl
{
	/// <summary>
	/// Raised only at the end of a RefreshData that gets past the profile check without an escaping
	/// exception.
	/// </summary>
	public event MethodInvoker AlertRefreshed;
	public Alerts()
	{
	InitializeComponent();

	// Column headers stay hidden, so only the rows and their link cells show.
	trvBookings.OptionsView.ShowColumns = false;

	trvOvershoots.OptionsView.ShowColumns = false;
	}
	public void RefreshData()
	{
	try
	{
	// Labels are translated before the profile check, so they update even when no profile is
	// loaded.
	lblAlerts.Text = Config.Language.GetTranslation("AlertsViewer.lblTitle", "  Alerts");
	lblBookingsTitle.Text = Config.Language.GetTranslation("AlertsViewer.lblBookingsTitle", "The following repeating bookings are scheduled to be entered");

	string addBooking = Config.Language.GetTranslation("AlertsViewer.AddBooking", "Add this booking");
	string skipBooking = Config.Language.GetTranslation("AlertsViewer.SkipBooking", "Skip this booking");
	// These format strings take the category or subcategory name as {0}.
	string categoryOvershoot = Config.Language.GetTranslation("AlertsViewer.overshootingCategory", "The bookings in category {0} for this month are over the budget");
	string subCategoryOvershoot = Config.Language.GetTranslation("AlertsViewer.overshootingSubCategory", "The bookings in subcategory {0} for this month are over the budget");

	// Returning here leaves both trees with whatever nodes they already hold, the designer's
	// sample rows included, and raises no event.
	if (!DBManager.Instance.IsProfileLoaded)
	return;

	this.colBookingAmount.Format.FormatType = DevExpress.Utils.FormatType.Custom;
	this.colBookingAmount.Format.Format = MoneyFormatter.Default;

	// Both lists are rebuilt from scratch on every call, so earlier rows never pile up.
	this.trvBookings.Nodes.Clear();
	this.trvOvershoots.Nodes.Clear();




	#region new RepeatingItems
	// EndUnboundLoad sits after the catch below, so the unbound load is closed even when reading
	// repeating transactions fails.
	trvBookings.BeginUnboundLoad();
	try
	{
	foreach (RepeatingTransaction tmpRTR in DALManager.GetAllRepeatingTransactions())
	{
	RecurrenceInfo ri = new RecurrenceInfo();
	RecurrenceInfoXmlPersistenceHelper helper = new RecurrenceInfoXmlPersistenceHelper(ri, DateSavingType.OccurrenceDate);
	// If the stored XML does not yield a RecurrenceInfo, ri is null; the next line then throws,
	// and the outer catch logs it and stops processing any remaining repeating transactions.
	ri = helper.FromXml(tmpRTR.RecurrenceInfo) as RecurrenceInfo;
	// A one-minute pattern appointment starting at midnight of the start date gets the stored
	// recurrence copied onto it, so GetOccurrence can list its dates.
	Appointment apptmp = new Appointment(AppointmentType.Pattern, tmpRTR.StartDate.Date, tmpRTR.StartDate.AddMinutes(1), "appointment");

	RecurrenceInfo apptri = apptmp.RecurrenceInfo;
	apptri.Type = ri.Type;
	apptri.Range = ri.Range;
	try
	{
	apptri.WeekDays = ri.WeekDays;
	}
	catch (Exception)
	{
	// Skipping here happens before any node is added for this transaction.
	continue; // this item is corrupted
	}

	apptri.DayNumber = ri.DayNumber;
	apptri.Duration = ri.Duration;
	apptri.Month = ri.Month;
	apptri.Periodicity = ri.Periodicity;
	apptri.WeekOfMonth = ri.WeekOfMonth;

	apptri.OccurrenceCount = ri.OccurrenceCount;
	apptri.End = ri.End;

	int recOccurenceNumber = 0; ;

	try
	{

	// Occurrences are walked in order until none is left, one is later than now, or an
	// ArgumentException skips the rest of this transaction; rows already appended for it stay.
	while (apptmp.GetOccurrence(recOccurenceNumber) != null)
	{
	DateTime curOccurrence = apptmp.GetOccurrence(recOccurenceNumber++).Start;
	if (curOccurrence > DateTime.Now)
	break;
	if (tmpRTR.RecurredDates.Contains(curOccurrence.Date))
	continue;
	// Occurrences start at midnight, so today's occurrence passes this check; it only drops ones
	// with a later time of day today.
	if (curOccurrence > DateTime.Now.Date)
	continue;


	Booking tmpBooking = DALManager.GetBooking(tmpRTR.BookingID);

	// Values follow the designer's column order: repeating transaction ID, booking ID, name,
	// amount, date, then the two link captions; the click handler reads them back by column.
	trvBookings.AppendNode(new object[] {
	tmpRTR.ID,
	tmpBooking.ID,
	tmpBooking.Name,
	tmpBooking.Amount,
	curOccurrence.Date, addBooking, skipBooking
	}, null);
	}
	}
	catch (System.ArgumentException)
	{
	continue;
	}




	}
	}
	catch (Exception e)
	{
	MyLog.Logging.Log("Alerts.RefreshData", e.Message, e.StackTrace);
	}

	trvBookings.EndUnboundLoad();

	#endregion



	#region Overshot categories
	//calculate current category and subcategory sums

	Dictionary<string, double> currentCategories = new Dictionary<string, double>();
	Dictionary<string, double> currentSubCategories = new Dictionary<string, double>();

	// Only transactions strictly after dates[0] and up to dates[1] are summed.
	DateTime[] dates = Obrotia.MoneyManager.DateHelper.GetDateRange(Obrotia.MoneyManager.DateRange.CurrentMonth);
	try
	{
	foreach (Transaction t in DALManager.GetAllPaymentTransactions().
	FindAll(delegate(Transaction item) { return (item.Date > dates[0] && item.Date <= dates[1]); }))
	{
	//if transaction category is not empty then increase by transactions amaount
	if (t.CategoryID != "")
	{
	// A transaction with both IDs set counts toward both sums; for example, two payments of 30 and
	// 50 in one category give 80.
	if (currentCategories.ContainsKey(t.CategoryID))
	currentCategories[t.CategoryID] += t.AmountInDefaultCurrencyPositive;
	else
	currentCategories.Add(t.CategoryID, t.AmountInDefaultCurrencyPositive);
	}

	//if transaxction subcategory is not empty then increase sum
	if (t.SubCategoryID != "")
	{
	if (currentSubCategories.ContainsKey(t.SubCategoryID))
	currentSubCategories[t.SubCategoryID] += t.AmountInDefaultCurrencyPositive;
	else
	currentSubCategories.Add(t.SubCategoryID, t.AmountInDefaultCurrencyPositive);
	}
	}

	// The category lists are only loaded when something was spent this month.
	if (currentCategories.Count != 0 || currentSubCategories.Count != 0)
	{
	List<Category> allCategories = DALManager.GetAllCategories();

	//eliminate categories with zero monthlyLimit or already celebrated
	foreach (Category c in allCategories)
	{

	if (currentCategories.ContainsKey(c.ID))
	{
	// A zero limit or an IgnoreMonth equal to the current month number removes the entry.
	if (c.MonthlyLimit == 0 || c.IgnoreMonth == DateTime.Now.Month)
	currentCategories.Remove(c.ID);

	// Only totals strictly above the limit stay: with limit 100, a total of 100 is removed and 120
	// is kept.
	if (currentCategories.ContainsKey(c.ID) && c.MonthlyLimit >= currentCategories[c.ID])
	currentCategories.Remove(c.ID);

	}
	}

	//eliminate subcategories with zer monthlyLimit or already celebrated
	List<SubCategory> allSubCategories = DALManager.GetAllSubCategories();
	foreach (SubCategory s in allSubCategories)
	{
	if (currentSubCategories.ContainsKey(s.ID))
	{
	if (s.MonthlyLimit == 0 || s.IgnoreMonth == DateTime.Now.Month)
	currentSubCategories.Remove(s.ID);
	if (currentSubCategories.ContainsKey(s.ID) && s.MonthlyLimit >= currentSubCategories[s.ID])
	currentSubCategories.Remove(s.ID);
	}
	}

	if (currentCategories.Count != 0 || currentSubCategories.Count != 0)
	{
	string removeFromDB = Config.Language.GetTranslation("AlertsViewer.RemoveOverShoots", "Remove this message from dashboard");
	trvOvershoots.BeginUnboundLoad();

	//render categories
	foreach (string tmpCategoryID in currentCategories.Keys)
	{
	// Find returns null when no category has this ID, and reading Name then throws into the
	// handler below.
	trvOvershoots.AppendNode(
	new object[] { tmpCategoryID, true, string.Format(categoryOvershoot, allCategories.Find(delegate(Category c) { return c.ID == tmpCategoryID; }).Name), removeFromDB }
	, null);
	}

	//render subcategories
	foreach (string tmpSubCategoryID in currentSubCategories.Keys)
	trvOvershoots.AppendNode(
	new object[] { tmpSubCategoryID, false, string.Format(subCategoryOvershoot, allSubCategories.Find(delegate(SubCategory s) { return s.ID == tmpSubCategoryID; }).Name), removeFromDB }
	, null);

	trvOvershoots.EndUnboundLoad();
	}
	}

	}
	catch (Exception e)
	{
	MyLog.Logging.Log("Alerts.RefreshData", e.Message, e.StackTrace);
	// The rethrow reaches the outer catch, which logs again and skips the visibility, height and
	// event steps.
	throw;
	}
	#endregion
	//switch on/off the headline according to our data

	lblBookingsTitle.Visible = trvBookings.Visible = trvBookings.Nodes.Count > 0;
	trvOvershoots.Visible = trvOvershoots.Nodes.Count > 0;

	// Shows at most three rows of 24 pixels plus 10; for example five due bookings give 3 * 24 +
	// 10 = 82.
	trvBookings.Height = Math.Min(trvBookings.Nodes.Count, 3) * 24 + 10;

	if (AlertRefreshed != null)
	AlertRefreshed();
	}
	catch (Exception e)
	{
	MyLog.Logging.Log("Alerts.RefreshData", e.Message, e.StackTrace);
	}
	}

	/// <summary>
	/// check if we have data to show otherwise for example the mainform does not show us
	/// </summary>
	public bool HasData
	{
	// Only meaningful after RefreshData has filled the trees.
	get { return trvOvershoots.Nodes.Count > 0 || trvBookings.Nodes.Count > 0; }
	}
	/// <summary>
	/// Retrn the height to display depending on expanded/collapsed/items/second resolution etc.
	/// </summary>
	public int AllowedHeight
	{
	get
	{
	// With the designer sizes, two over-budget rows and one due booking give 29 + 26 + 34 + (2 *
	// 24 + 5) = 142.
	int height = 0;
	height += lblAlerts.Height;
	if (trvBookings.Nodes.Count > 0)
	{
	height += this.lblBookingsTitle.Height;
	height += this.trvBookings.Height;
	}

	// 3 items per frame thats the optimum
	if (trvOvershoots.Nodes.Count > 0)
	height += Math.Min(trvOvershoots.Nodes.Count, 3) * 24 + 5;


	return height;
	}
	}
	private void trvBookings_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
	{
	// Only clicks on a data cell go further; headers, empty space and indicators are ignored.
	TreeListHitInfo hit = this.trvBookings.CalcHitInfo(e.Location);
	if (hit == null)
	return;
	if (hit.HitInfoType != DevExpress.XtraTreeList.HitInfoType.Cell)
	return;

	//First button means : ADD THE Booking
	if (hit.Column == colAddBooking)
	{
	if (MyMessageBox.ShowBox(Config.ApplicationName, string.Format(Config.Language.GetTranslation("AlertsViewer.ConfirmAddBooking", "Are you sure you want to add this booking '{0}'? "), hit.Node.GetDisplayText(colBookingName)),
	Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) == System.Windows.Forms.DialogResult.OK)
	{
	// The IDs come back as display text from the hidden columns filled in RefreshData.
	string repeatingTransactionID = hit.Node.GetDisplayText(colRepeatingTransactionID);
	string bookingId = hit.Node.GetDisplayText(colBookingID);
	Booking bookingToDuplicate = DALManager.GetBooking(bookingId);

	Transaction realBooking = new Transaction();
	realBooking.ID = new Guid().ToString();
	realBooking.AccountID = bookingToDuplicate.AccountID;
	realBooking.Amount = bookingToDuplicate.Amount;
	realBooking.Amount2 = bookingToDuplicate.Amount2;
	realBooking.CategoryID = bookingToDuplicate.CategoryID;
	realBooking.Memo = bookingToDuplicate.Memo;
	realBooking.Number = bookingToDuplicate.Number;
	realBooking.PayeeID = bookingToDuplicate.PayeeID;
	realBooking.SubCategoryID = bookingToDuplicate.SubCategoryID;
	realBooking.TransactionType = bookingToDuplicate.TransactionType;

	// The date column uses the "d" short date format, and DateTime.Parse reads that text back with
	// the current culture.
	DateTime rtTime = DateTime.Parse(hit.Node.GetDisplayText(colOccuranceDate));
	DateTime livetime = DateTime.Now;
	// Keeps the occurrence's day and adds the current time of day; for example 6/6/2008 clicked at
	// 14:05:30 becomes 6/6/2008 14:05:30.
	realBooking.Date = new DateTime(rtTime.Year, rtTime.Month, rtTime.Day,
	livetime.Hour, livetime.Minute, livetime.Second, livetime.Millisecond);
	DALManager.AddEditTransaction(realBooking);

	// The occurrence date is recorded against the repeating transaction, and RefreshData skips any
	// occurrence whose date is in RecurredDates.
	DALManager.AddRecurredInfo(repeatingTransactionID, DateTime.Parse(hit.Node.GetDisplayText(colOccuranceDate)));

	RefreshData();
	}
	}

	//second button means : Skip this Booking
	if (hit.Column == colSkipBooking)
	{
	if (MyMessageBox.ShowBox(Config.ApplicationName, string.Format(Config.Language.GetTranslation("AlertsViewer.ConfirmSkipBooking", "Are you sure you want to skip this booking '{0}'? "), hit.Node.GetDisplayText(colBookingName)),
	Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) == System.Windows.Forms.DialogResult.OK)
	{
	string repeatingTransactionID = hit.Node.GetDisplayText(colRepeatingTransactionID);
	// Skipping records the date the same way but creates no transaction.
	DALManager.AddRecurredInfo(repeatingTransactionID, DateTime.Parse(hit.Node.GetDisplayText(colOccuranceDate)));
	RefreshData();
	}
	}

	}

	private void trvOvershoots_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
	{
	TreeListHitInfo hit = this.trvOvershoots.CalcHitInfo(e.Location);
	if (hit == null)
	return;
	if (hit.HitInfoType != DevExpress.XtraTreeList.HitInfoType.Cell)
	return;

	//button means : remove the message
	if (hit.Column == colRemoveMessage)
	{
	if (MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("AlertsViewer.ConfirmRemoveMessage", "Are you sure you want to remove this message?"),
	Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) == System.Windows.Forms.DialogResult.OK)
	{
	string id = hit.Node.GetDisplayText(colOverShootID);
	// Reads back the true or false flag stored in the hidden IsCategory column for this row.
	bool isCategory = Convert.ToBoolean(hit.Node.GetDisplayText(colIsCategory));
	//category flag is set
	if (isCategory)
	DALManager.MarkCategoryMonthlyLimit(id, DateTime.Now.Month);
	//subcategory flag is set
	else
	DALManager.MarkSubCategoryMonthlyLimit(id, DateTime.Now.Month);
	// RefreshData drops a category or subcategory whose IgnoreMonth equals the current month
	// number.
	RefreshData();
	}
	}
	}

	private void trvBookings_MouseMove(object sender, MouseEventArgs e)
	{
	// Resetting first ensures the cursor returns to normal once the pointer leaves a link cell.
	this.Cursor = Cursors.Default;
	TreeListHitInfo hit = this.trvBookings.CalcHitInfo(e.Location);
	if (hit == null)
	return;
	if (hit.HitInfoType != DevExpress.XtraTreeList.HitInfoType.Cell)
	return;

	if (hit.Column != null)
	if (hit.Column == colAddBooking || hit.Column == colSkipBooking)
	this.Cursor = Cursors.Hand;
	}

	private void trvOvershoots_MouseMove(object sender, MouseEventArgs e)
	{
	this.Cursor = Cursors.Default;

	TreeListHitInfo hit = this.trvOvershoots.CalcHitInfo(e.Location);
	if (hit == null)
	return;
	if (hit.HitInfoType != DevExpress.XtraTreeList.HitInfoType.Cell)
	return;

	if (hit.Column != null)
	if (hit.Column == colRemoveMessage)
	this.Cursor = Cursors.Hand;

	}
}
}

/*
 * Represents one transaction with a date, a transaction type, two amounts and converted amounts.
 * It refers to account, payee, category and subcategory by id and also caches their display names.
 * Two hash-code fields and an Online flag sit alongside, and instances sort chronologically by
 * Date. The four type icons are loaded once in the static constructor and shared by every
 * instance. Display-only members are marked XmlIgnore, so serialization stores only the raw
 * fields.
 */
using System;
using System.Drawing;
using Obrotia.MoneyManager.BO.Properties;
using System.Xml.Serialization;

namespace Obrotia.MoneyManager.BO
{
	public class Transaction : IComparable<Transaction>
	{
		#region Feldvariablen

		private string id;
		private int priority;
		private string accountID;
		private string payeeID;
		private string categoryID;
		private string subCategoryID;
		private string memo;
		private string number;
		private DateTime date;
		private double amount;
		private double amount2;
		private TransactionType transcationType;
		
		private int transactionHashCode;
		private int transferHashCode;
		
		private string accountName;
		private string payeeName;
		private string categoryName;
		private string dashboardCategoryName;
		private string dashboardSubCategoryName;
		private string subCategoryName;
		private string currencyCode;
		private double amountInDefaultCurrency;
		private double amountInDefaultCurrencyPositive;
		private bool online;
		/// <summary>
		/// Static, so each icon is fetched from resources once for the type rather than once per
		/// instance. Every transaction returns the same Image objects, so callers must not dispose
		/// them.
		/// </summary>
		private static Image ArrowUp;
		private static Image ArrowDown;
		private static Image Refresh1;
		private static Image Add1;
		#endregion

		static Transaction()
		{
			ArrowUp = Resources.ArrowUp;
			ArrowDown = Resources.ArrowDown;
			Refresh1 = Resources.Refresh1;
			Add1 = Resources.Add1;
		}
		#region Eigenschaften

		public string ID
		{
			get { return id; }
			set { id = value; }
		}

		public int Priority
		{
			get { return priority; }
			set { priority = value; }
		}
		
		public string AccountID
		{
			get { return accountID; }
			set { accountID = value; }
		}

		public string PayeeID
		{
			get { return payeeID; }
			set { payeeID = value; }
		}

		public string CategoryID
		{
			get { return categoryID; }
			set { categoryID = value; }
		}

		public string SubCategoryID
		{
			get { return subCategoryID; }
			set { subCategoryID = value; }
		}

		public string Memo
		{
			get { return memo; }
			set { memo = value; }
		}

		public string Number
		{
			get { return number; }
			set { number = value; }
		}

		public DateTime Date
		{
			get { return date; }
			set { date = value; }
		}

		public double Amount
		{
			get { return amount; }
			set { amount = value; }
		}

		/// <summary>
		/// Display-only value that rounds to two decimals with midpoint-to-even rounding and is not
		/// written to XML.
		/// </summary>
		[XmlIgnore]
		public double AmountRound
		{
			get
			{
				return Math.Round(amount, 2);
			}
		}

		public double Amount2
		{
			get { return amount2; }
			set { amount2 = value; }
		}

		public TransactionType TransactionType
		{
			get { return transcationType; }
			set { transcationType = value; }
		}

		[XmlIgnore]
		public Image TransactionImage
		{
			get
			{
				// Deposit shows ArrowUp, Payment ArrowDown and Transfer Refresh1; Special and any
				// other value get Add1.
				if (transcationType == TransactionType.Deposit)
				{
					return ArrowUp;
				}

				if (transcationType == TransactionType.Payment)
				{
					return ArrowDown;
				}

				if (transcationType == TransactionType.Transfer)
				{
					return Refresh1;
				}

				return Add1;
			}
		}

		public string AccountName
		{
			get { return accountName; }
			set { accountName = value; }
		}
		
		public string CurrencyCode
		{
			get { return currencyCode; }
			set { currencyCode = value; }
		}
		
		public string PayeeName
		{
			get { return payeeName; }
			set { payeeName = value; }
		}

		public string CategoryName
		{
			get { return categoryName; }
			set { categoryName = value; }
		}

		public string DashboardCategoryName
		{
			get { return dashboardCategoryName; }
			set { dashboardCategoryName = value; }
		}

		public string DashboardSubCategoryName
		{
			get { return dashboardSubCategoryName; }
			set { dashboardSubCategoryName = value; }
		}

		public string SubCategoryName
		{
			get { return subCategoryName; }
			set { subCategoryName = value; }
		}

		/// <summary>
		/// Set from outside; nothing in this class keeps AmountInDefaultCurrencyPositive in step
		/// with AmountInDefaultCurrency.
		/// </summary>
		public double AmountInDefaultCurrency
		{
			get { return amountInDefaultCurrency; }
			set { amountInDefaultCurrency = value; }
		}

		public double AmountInDefaultCurrencyPositive
		{
			get { return amountInDefaultCurrencyPositive; }
			set { amountInDefaultCurrencyPositive = value; }
		}

		public int TransactionHashCode
		{
			get { return transactionHashCode; }
			set { transactionHashCode = value; }
		}

		public int TransferHashCode
		{
			get { return transferHashCode; }
			set { transferHashCode = value; }
		}

		public bool Online
		{
			get { return online; }
			set { online = value; }
		}

		#endregion


		#region Methoden

		public int CompareTo(Transaction other)
		{
			// Orders by Date alone, so two transactions at the same instant compare equal whatever
			// their amount, id or Priority.
			return Date.CompareTo(other.Date);
		}
		#endregion

		#region Konstruktoren

		public Transaction()
		{
			id = Guid.Empty.ToString();
			accountID = "";
			payeeID = "";
			categoryID = "";
			subCategoryID = "";
			memo = "";
			number = "";
			// Unlike the other fields, the date defaults to the current local time, so a new
			// transaction is dated now rather than DateTime.MinValue.
			date = DateTime.Now;
			accountName = "";
			payeeName = "";
			categoryName = "";
			dashboardCategoryName = "";
			dashboardSubCategoryName = "";
			subCategoryName = "";
			currencyCode = "";
		}
		#endregion
	}
}

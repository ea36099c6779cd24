/*
 * Stores an entry that names an account, payee, category and subcategory by id, with memo, number,
 * two amounts and cached display names of the referenced items. Its transaction type is shown
 * through a translation lookup, and entries sort by name with empty names first. The constructor
 * sets all twelve string fields, so none of them starts null.
 */
using System;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.BO
{
	public class Booking : IComparable<Booking>
	{
		#region Feldvariablen

		private string id;
		private string name;
		private TransactionType transactionType;
		private string accountID;
		private string payeeID;
		private string categoryID;
		private string subCategoryID;
		private string memo;
		private string number;
		private double amount;
		private double amount2;
		private string accountName;
		private string payeeName;
		private string categoryName;
		private string subCategoryName;

		#endregion

		
		#region Eigenschaften

		public string ID
		{
			get { return id; }
			set { id = value; }
		}

		public string Name
		{
			get { return name; }
			set { name = value; }
		}

		public TransactionType TransactionType
		{
			get { return transactionType; }
			set { transactionType = value; }
		}

		public string TransactionTypeName
		{
			get
			{
				// Passes the enum member name both as the lookup key and as the second argument,
				// so translation keys must match the member names exactly; renaming a member
				// changes its key.
				return Config.Language.GetTranslation(transactionType.ToString(), transactionType.ToString());
			}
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

		public double Amount
		{
			get { return amount; }
			set { amount = value; }
		}

		public double Amount2
		{
			get { return amount2; }
			set { amount2 = value; }
		}

		public string AccountName
		{
			get { return accountName; }
			set { accountName = value; }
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

		public string SubCategoryName
		{
			get { return subCategoryName; }
			set { subCategoryName = value; }
		}

		#endregion


		#region Methoden

		/// <summary>
		/// Sorted by Name; an empty Name sorts before any non-empty Name, so empty names gather at
		/// the front.
		/// </summary>
		public int CompareTo(Booking other)
		{
			if (string.IsNullOrEmpty(Name))
			{
				return string.IsNullOrEmpty(other.Name) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.Name))
			{
				return 1;
			}

			// With both names non-empty, the current culture's string comparison decides the
			// order.
			return Name.CompareTo(other.Name);
		}

		public override string ToString()
		{
			return name;
		}

		#endregion

		#region Konstruktoren

		public Booking()
		{
			// Strings start empty rather than null, so CompareTo and ToString on a freshly
			// constructed Booking never meet null.
			id = Guid.Empty.ToString();
			name = "";
			accountID = "";
			payeeID = "";
			categoryID = "";
			subCategoryID = "";
			memo = "";
			number = "";
			accountName = "";
			payeeName = "";
			categoryName = "";
			subCategoryName = "";
		}
		#endregion
	}
}

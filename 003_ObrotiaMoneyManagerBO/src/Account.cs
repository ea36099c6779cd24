/*
 * Holds one account's descriptive strings and a last-update time that can only move forward, and
 * orders accounts by name for sorting. The parameterless constructor fills every string field with
 * a non-null value, so comparisons and display see empty text instead of null.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	/// <summary>
	/// Account ordered by Name. An empty Name sorts before any non-empty Name.
	/// </summary>
	public class Account : IComparable<Account>
	{
		#region Feldvariablen

		private string accountID;
		private string accountName;
		private string accountNumber;
		private string comment;
		private string accountType;
		private string currencyCode;
		private string bankAccount;
		
		private DateTime lastUpdate;
		
		#endregion


		#region Eigenschaften

		public string ID
		{
			get { return accountID; }
			set { accountID = value; }
		}

		public string Name
		{
			get { return accountName; }
			set { accountName = value; }
		}

		public string Number
		{
			get { return accountNumber; }
			set { accountNumber = value; }
		}

		public string Comment
		{
			get { return comment; }
			set { comment = value; }
		}

		public string AccountType
		{
			get { return accountType; }
			set { accountType = value; }
		}

		public string CurrencyCode
		{
			get { return currencyCode; }
			set { currencyCode = value; }
		}

		public string BankAccount
		{
			get { return bankAccount; }
			set { bankAccount = value; }
		}

		public DateTime LastUpdate
		{
			get { return lastUpdate; }
			// Keeps only later timestamps: with LastUpdate at 10:00, setting 09:00 is ignored and
			// setting 11:00 replaces it. Because the constructor starts at DateTime.MinValue, the
			// first assigned value other than MinValue always takes effect.
			set
			{
				if (value > lastUpdate)
				{
					lastUpdate = value;
				}
			}
		}

		#endregion


		#region Methoden

		public int CompareTo(Account other)
		{
			if (string.IsNullOrEmpty(Name))
			{
				return string.IsNullOrEmpty(other.Name) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.Name))
			{
				return 1;
			}

			// Both names are non-empty here, so the culture-sensitive string.CompareTo decides the
			// order.
			return Name.CompareTo(other.Name);
		}

		public override string ToString()
		{
			return accountName;
		}
		#endregion

		#region Konstruktoren

		public Account()
		{
			accountID = Guid.Empty.ToString();
			accountName = "";
			accountNumber = "";
			comment = "";
			accountType = "";
			currencyCode = "";
			bankAccount = "";
			lastUpdate = new DateTime();
		}
		#endregion
	}
}

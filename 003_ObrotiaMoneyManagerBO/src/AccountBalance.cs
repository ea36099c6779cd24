/*
 * Records an account's balance on a date together with an ignore flag. Instances sort
 * chronologically by Date, and RoundBalance gives a two-decimal view without changing the stored
 * value.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	public class AccountBalance : IComparable<AccountBalance>
	{
		#region Feldvariablen

		private string accountName;
		private double balance;
		private DateTime date;
		private bool ignore;

		#endregion
		
		#region Eigenschaften

		public string AccountName
		{
			get { return accountName; }
			set { accountName = value; }
		}

		public double Balance
		{
			get { return balance; }
			set { balance = value; }
		}

		public double RoundBalance
		{
			// Math.Round with a digit count uses midpoint-to-even rounding by default.
			get { return Math.Round(balance, 2); }
		}

		public DateTime Date
		{
			get { return date; }
			set { date = value; }
		}

		public bool Ignore
		{
			get
			{
				return ignore;
			}
			set
			{
				ignore = value;
			}
		}

		#endregion

		public override string ToString()
		{
			// Joins name, long date and flag with no separators; the date text follows the current
			// culture.
			return accountName + Date.ToLongDateString() + ignore;
		}

		public int CompareTo(AccountBalance other)
		{
			return Date.CompareTo(other.Date);
		}
	}
}

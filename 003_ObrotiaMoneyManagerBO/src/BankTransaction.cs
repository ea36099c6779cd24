/*
 * Holds one transaction as read from a bank: amount, currency, booking and value dates, purpose
 * lines and counterparty, plus import state. The Imported state selects a status icon, while
 * Purpose and Amount build display text from the raw fields. ToImport starts true and Imported
 * starts at Not, so a fresh entry is marked for import but unassigned. Transaction is an optional
 * link to a Transaction object.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Obrotia.MoneyManager.BO.Properties;
using System.Drawing;

namespace Obrotia.MoneyManager.BO
{
	public class BankTransaction
	{
		#region Feldvariablen

		private string currency;
		private string mark;
		private decimal value;
		private DateTime bookingDate;
		private DateTime valueDate;
		private string transactionType;
		private List<string> purposes;
		private string accountNo;
		private string bankCode;
		private string payeePayerName;
		private string typeCode;
		private bool toImport = true;
		private Assign imported = Assign.Not;
		private int hashCode;
		private Transaction transaction;

		#endregion


		#region Eigenschaften

		public Assign Imported
		{
			get { return imported; }
			set { imported = value; }
		}

		public string Currency
		{
			get { return currency; }
			set { currency = value; }
		}

		public string Mark
		{
			get { return mark; }
			set { mark = value; }
		}

		public decimal Value
		{
			get { return value; }
			set { this.value = value; }
		}

		public DateTime BookingDate
		{
			get { return bookingDate; }
			set { bookingDate = value; }
		}

		public DateTime ValueDate
		{
			get { return valueDate; }
			set { valueDate = value; }
		}

		public string TransactionType
		{
			get { return transactionType; }
			set { transactionType = value; }
		}

		public List<string> Purposes
		{
			get { return purposes; }
			set { purposes = value; }
		}

		public string AccountNo
		{
			get { return accountNo; }
			set { accountNo = value; }
		}

		public string BankCode
		{
			get { return bankCode; }
			set { bankCode = value; }
		}

		public string PayeePayerName
		{
			get { return payeePayerName; }
			set { payeePayerName = value; }
		}

		public string TypeCode
		{
			get { return typeCode; }
			set { typeCode = value; }
		}

		public bool ToImport
		{
			get { return toImport; }
			set { toImport = value; }
		}

		public Image importedImage
		{
			get
			{
				// Exists gives green, MaybeManuallyImported gray, Auto yellow and Manually blue;
				// Not and any other value fall through to red.
				if (imported == Assign.Exists)
				{
					return Resources.Green16;
				}

				if (imported == Assign.MaybeManuallyImported)
				{
					return Resources.Gray16;
				}

				if (imported == Assign.Auto)
				{
					return Resources.Yellow16;
				}

				if (imported == Assign.Manually)
				{
					return Resources.Blue16;
				}

				return Resources.Red16;
			}
		}

		public string Purpose
		{
			get
			{
				// Joins the payee name and the purpose lines with ", ". For example, payee "Shop"
				// with purposes ["Rent", "May"] gives "Shop, Rent, May". Null is returned whenever
				// there are no purpose lines, even if a payee name is set.
				StringBuilder sb = new StringBuilder();
				if (!string.IsNullOrEmpty(payeePayerName))
				{
					sb.Append(payeePayerName);
				}

				if (purposes != null && purposes.Count > 0)
				{
					foreach (string s in purposes)
					{
						if (sb.Length > 0)
						{
							sb.Append(", ");
						}

						sb.Append(s);
					}

					return sb.ToString();
				}

				return null;
			}
		}

		public string Amount
		{
			get
			{
				// Appends the currency after a space when one is set, so 12.50 with EUR gives
				// "12.50 EUR". decimal.ToString formats with the current culture.
				if (!string.IsNullOrEmpty(currency))
				{
					return value.ToString() + " " + currency;
				}

				return value.ToString();
			}
		}

		public int HashCode
		{
			get { return hashCode; }
			set { hashCode = value; }
		}

		public Transaction Transaction
		{
			get { return transaction; }
			set { transaction = value; }
		}

		#endregion
	}
}

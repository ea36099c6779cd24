// Stand-in for a bank's FinTS server: the bank's data (bank code, user and PIN, accounts, bookings), read from an XML file.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Xml.Linq;

namespace FinTSBank
{
	public class Booking
	{
		public DateTime Date;
		public decimal Amount;
		public string Text, Name, AcctNo, BankCode, Purpose;
	}

	public class Account
	{
		public string AcctNo, IBAN, Currency, Name;
		public DateTime OpeningDate;
		public decimal Opening;
		public List<Booking> Bookings = new List<Booking>();

		/// <summary>
		/// The balance at the start of the day.
		/// </summary>
		public decimal BalanceAt(DateTime tDate)
		{
			decimal n = Opening;
			foreach (Booking b in Bookings)
				if (b.Date < tDate)
					n += b.Amount;
			return n;
		}
	}

	public class BankData
	{
		public string BankCode, BankName, BIC, UserID, Pin, UserName;
		public List<Account> Accounts = new List<Account>();

		public static BankData Load(string sFileName)
		{
			XElement x = XDocument.Load(sFileName).Root;
			XElement u = x.Element("user");
			BankData d = new BankData {
				BankCode = (string)x.Attribute("code"), BankName = (string)x.Attribute("name"), BIC = (string)x.Attribute("bic"),
				UserID = (string)u.Attribute("id"), Pin = (string)u.Attribute("pin"), UserName = (string)u.Attribute("name"),
			};
			foreach (XElement a in x.Elements("account"))
			{
				Account aAcct = new Account {
					AcctNo = (string)a.Attribute("no"), IBAN = (string)a.Attribute("iban"), Currency = (string)a.Attribute("currency"),
					Name = (string)a.Attribute("name"), OpeningDate = _Date(a, "openingDate"), Opening = _Amount(a, "opening"),
				};
				foreach (XElement b in a.Elements("booking"))
					aAcct.Bookings.Add(new Booking {
						Date = _Date(b, "date"), Amount = _Amount(b, "amount"), Text = (string)b.Attribute("text"),
						Name = (string)b.Attribute("name"), AcctNo = (string)b.Attribute("acct"),
						BankCode = (string)b.Attribute("bankcode"), Purpose = (string)b.Attribute("purpose"),
					});
				aAcct.Bookings.Sort((b1, b2) => b1.Date.CompareTo(b2.Date));
				d.Accounts.Add(aAcct);
			}
			return d;
		}

		public Account FindAccount(string sAcctNo)
		{
			return Accounts.Find(a => a.AcctNo == sAcctNo || a.IBAN == sAcctNo);
		}

		private static DateTime _Date(XElement x, string sName)
		{
			return DateTime.ParseExact((string)x.Attribute(sName), "yyyy-MM-dd", CultureInfo.InvariantCulture);
		}

		private static decimal _Amount(XElement x, string sName)
		{
			return decimal.Parse((string)x.Attribute(sName), CultureInfo.InvariantCulture);
		}
	}
}

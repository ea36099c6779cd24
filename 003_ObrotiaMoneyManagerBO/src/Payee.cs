/*
 * Holds a payee's name with address and contact details and a comment. Payees are ordered by name
 * and display as their name. The constructor sets every string field to a value, so a new payee
 * has no null fields.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	/// <summary>
	/// Payee sorted by Name; an empty Name sorts before any non-empty Name.
	/// </summary>
	public class Payee : IComparable<Payee>
	{
		#region Feldvariablen

		private string id;
		private string name;
		private string address;
		private string city;
		private string state;
		private string zipCode;
		private string country;
		private string phoneNo;
		private string faxNo;
		private string emailID;
		private string webSite;
		private string comment;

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

		public string Address
		{
			get { return address; }
			set { address = value; }
		}

		public string City
		{
			get { return city; }
			set { city = value; }
		}

		public string State
		{
			get { return state; }
			set { state = value; }
		}
		public string ZipCode
		{
			get { return zipCode; }
			set { zipCode = value; }
		}

		public string Country
		{
			get { return country; }
			set { country = value; }
		}

		public string PhoneNo
		{
			get { return phoneNo; }
			set { phoneNo = value; }
		}

		public string FaxNo
		{
			get { return faxNo; }
			set { faxNo = value; }
		}

		public string EmailID
		{
			get { return emailID; }
			set { emailID = value; }
		}

		public string WebSite
		{
			get { return webSite; }
			set { webSite = value; }
		}

		public string Comment
		{
			get { return comment; }
			set { comment = value; }
		}

		#endregion


		#region Methoden

		public int CompareTo(Payee other)
		{
			if (string.IsNullOrEmpty(Name))
			{
				return string.IsNullOrEmpty(other.Name) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.Name))
			{
				return 1;
			}

			// Both names are non-empty here, so the current culture's string comparison orders
			// them. Names with accents can therefore sort differently under different cultures.
			return Name.CompareTo(other.Name);
		}

		public override string ToString()
		{
			// Only the name is returned, so two payees with equal names render identically.
			return name;
		}
		#endregion

		#region Konstruktoren

		public Payee()
		{
			// Every string field, including all contact fields, starts empty, and the id starts as
			// Guid text.
			id = Guid.Empty.ToString();
			name = "";
			address = "";
			city = "";
			state = "";
			zipCode = "";
			country = "";
			phoneNo = "";
			faxNo = "";
			emailID = "";
			webSite = "";
			comment = "";
		}
		#endregion
	}
}

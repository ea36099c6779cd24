/*
 * Describes a repeating entry: a recurrence type, free-form RecurrenceInfo text, a start date, the
 * id and name of the booking it uses, and a RecurredDates list. Instances sort by booking name
 * with empty names first.
 */
using System;
using System.Collections.Generic;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.BO
{
	public class RepeatingTransaction : IComparable<RepeatingTransaction>
	{
		#region Feldvariablen

		private string id;
		private RecurrenceType recurrenceType;
		private string description;
		private string recurrenceInfo;
		private DateTime startDate;
		private string bookingID;
		private string bookingName;
		private List<DateTime> recurredDates;

		#endregion


		#region Eigenschaften

		public string ID
		{
			get { return id; }
			set { id = value; }
		}

		public RecurrenceType RecurrenceType
		{
			get { return recurrenceType; }
			set { recurrenceType = value; }
		}

		public string Description
		{
			get { return description; }
			set { description = value; }
		}

		public string RecurrenceInfo
		{
			get { return recurrenceInfo; }
			set { recurrenceInfo = value; }
		}

		public DateTime StartDate
		{
			get { return startDate; }
			set { startDate = value; }
		}

		public string BookingID
		{
			get { return bookingID; }
			set { bookingID = value; }
		}

		public string BookingName
		{
			get { return bookingName; }
			set { bookingName = value; }
		}

		/// <summary>
		/// The setter swaps the whole list. Callers still holding the previous list no longer see
		/// changes made through this property, and the setter accepts null.
		/// </summary>
		public List<DateTime> RecurredDates
		{
			get { return recurredDates; }
			set { recurredDates = value; }
		}


		#endregion

		#region Methoden

		/// <summary>
		/// Sorted by BookingName, not Description; an empty name sorts before any non-empty name.
		/// </summary>
		public int CompareTo(RepeatingTransaction other)
		{
			if (string.IsNullOrEmpty(BookingName))
			{
				return string.IsNullOrEmpty(other.BookingName) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.BookingName))
			{
				return 1;
			}

			// Both booking names are non-empty here, so the current culture's comparison orders
			// them.
			return BookingName.CompareTo(other.BookingName);
		}
		#endregion


		#region Konstruktoren

		/// <summary>
		/// StartDate and RecurrenceType keep their defaults here: DateTime.MinValue and Weekly, the
		/// enum's first member.
		/// </summary>
		public RepeatingTransaction()
		{
			id = Guid.Empty.ToString();
			description = "";
			recurrenceInfo = "";
			bookingID = "";
			bookingName = "";
			recurredDates = new List<DateTime>();
		}
		#endregion
	}
}

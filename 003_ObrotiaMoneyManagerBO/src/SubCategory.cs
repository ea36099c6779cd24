/*
 * Describes a subcategory tied to a parent category through CategoryID, with its own monthly limit
 * and IgnoreMonth value. Subcategories sort by name with empty names first and display as their
 * name.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	public class SubCategory : IComparable<SubCategory>
	{
		#region Feldvariablen
		private string subCategoryID;
		private string subCategoryName;
		private string categoryID;
		private double monthlyLimit;
		private int ignoreMonth;
		#endregion


		#region Eigenschaften

		public string ID
		{
			get { return subCategoryID; }
			set { subCategoryID = value; }
		}

		public string Name
		{
			get { return subCategoryName; }
			set { subCategoryName = value; }
		}

		public string CategoryID
		{
			get { return categoryID; }
			set { categoryID = value; }
		}

		public double MonthlyLimit
		{
			get { return monthlyLimit; }
			set { monthlyLimit = value; }
		}

		public int IgnoreMonth
		{
			get { return ignoreMonth; }
			set { ignoreMonth = value; }
		}

		#endregion


		#region Methoden

		public int CompareTo(SubCategory other)
		{
			if (string.IsNullOrEmpty(Name))
			{
				return string.IsNullOrEmpty(other.Name) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.Name))
			{
				return 1;
			}

			return Name.CompareTo(other.Name);
		}

		public override string ToString()
		{
			return subCategoryName;
		}

		#endregion

		#region Konstruktoren

		public SubCategory()
		{
			subCategoryID = Guid.Empty.ToString();
			subCategoryName = "";
			// The parent id starts as the same Guid text as the subcategory's own id, not as an
			// empty string. Booking and Transaction, by contrast, leave their category ids empty.
			categoryID = Guid.Empty.ToString();
		}
		#endregion
	}
}

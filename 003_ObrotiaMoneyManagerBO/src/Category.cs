/*
 * Describes a category with an expense type, a monthly limit and an IgnoreMonth value. Categories
 * sort by name, and the name is also their display text.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	/// <summary>
	/// Category sorted by Name; an empty name sorts before any non-empty name.
	/// </summary>
	public class Category : IComparable<Category>
	{
		#region Feldvariablen
		private string categoryID;
		private string categoryName;
		private ExpenseType expenseType;
		private double monthlyLimit;
		private int ignoreMonth;
		#endregion


		#region Eigenschaften

		public string ID
		{
			get { return categoryID; }
			set { categoryID = value; }
		}

		public string Name
		{
			get { return categoryName; }
			set { categoryName = value; }
		}

		public ExpenseType ExpenseType
		{
			get { return expenseType; }
			set { expenseType = value; }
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

		public int CompareTo(Category other)
		{
			if (string.IsNullOrEmpty(Name))
			{
				return string.IsNullOrEmpty(other.Name) ? 0 : -1;
			}

			if (string.IsNullOrEmpty(other.Name))
			{
				return 1;
			}

			// Both names are non-empty here, so the culture-aware string comparison orders them.
			return Name.CompareTo(other.Name);
		}

		public override string ToString()
		{
			return categoryName;
		}

		#endregion

		#region Konstruktoren

		public Category()
		{
			// Only ID and Name get defaults here. ExpenseType starts at Income, the enum's first
			// member, and MonthlyLimit and IgnoreMonth start at zero.
			categoryID = Guid.Empty.ToString();
			categoryName = "";
		}
		#endregion
	}
}

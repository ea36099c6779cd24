using System;

namespace Obrotia.MoneyManager.BO
{
	/// <summary>
	/// Currency sorted by Name rather than Code; an empty Name sorts before any non-empty Name.
	/// </summary>
	public class Currency : IComparable<Currency>
	{
		#region Feldvariablen

		private string currencyCode = "";
		private string currencyName = "";

		#endregion


		#region Eigenschaften

		public string Code
		{
			get { return currencyCode; }
			set { currencyCode = value; }
		}

		public string Name
		{
			get { return currencyName; }
			set { currencyName = value; }
		}

		#endregion


		#region Methoden

		public int CompareTo(Currency other)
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
			return currencyName;
		}

		#endregion
	}
}

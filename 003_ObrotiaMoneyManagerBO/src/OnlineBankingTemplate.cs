/*
 * Describes a template made of a Content string with an Exact flag, a TemplateType, and the memo
 * plus account, user, category and subcategory ids it carries. TypeString hides the None type by
 * returning null. AttachType reduces the Transfer and Income flags to a single German label.
 */
using System;

namespace Obrotia.MoneyManager.BO
{
	public class OnlineBankingTemplate
	{
		#region Feldvariablen

		private string templateID;
		private TemplateType type;
		private string content;
		private bool exact;
		private bool transfer;
		private bool income;
		private string memo;
		private string accountID;
		private string userID;
		private string categoryID;
		private string subcategoryID;

		#endregion

		
		#region Eigenschaften

		public string TemplateId
		{
			get { return templateID; }
			set { templateID = value; }
		}

		public TemplateType Type
		{
			get { return type; }
			set { type = value; }
		}

		public string Content
		{
			get { return content; }
			set { content = value; }
		}

		public bool Exact
		{
			get { return exact; }
			set { exact = value; }
		}

		public bool Transfer
		{
			get { return transfer; }
			set { transfer = value; }
		}

		public bool Income
		{
			get { return income; }
			set { income = value; }
		}

		public string Memo
		{
			get { return memo; }
			set { memo = value; }
		}

		public string AccountId
		{
			get { return accountID; }
			set { accountID = value; }
		}

		public string UserId
		{
			get { return userID; }
			set { userID = value; }
		}

		public string CategoryId
		{
			get { return categoryID; }
			set { categoryID = value; }
		}

		public string SubcategoryId
		{
			get { return subcategoryID; }
			set { subcategoryID = value; }
		}

		public string TypeString
		{
			get
			{
				if (type != TemplateType.None)
				{
					return type.ToString();
				}

				return null;
			}
		}

		public string AttachType
		{
			get
			{
				// Transfer wins over Income: with both flags true the label is "Kontotransfer",
				// and with neither it is "Ausgabe".
				if (transfer)
				{
					return "Kontotransfer";
				}

				if (income)
				{
					return "Einnahme";
				}

				return "Ausgabe";
			}
		}

		#endregion


		#region Konstruktoren

		/// <summary>
		/// Strings start empty, Type starts at None and all three flags start false. A new template
		/// therefore has a null TypeString and the label "Ausgabe".
		/// </summary>
		public OnlineBankingTemplate()
		{
			templateID = Guid.Empty.ToString();
			content = "";
			memo = "";
			accountID = "";
			userID = "";
			categoryID = "";
			subcategoryID = "";
		}
		#endregion
	}
}

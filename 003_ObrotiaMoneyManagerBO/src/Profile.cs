/*
 * Holds a profile's settings: name, data file location, default currency, help and booking
 * switches, and four display colors. The class is shaped for XmlSerializer. Each Color property is
 * marked XmlIgnore and round-trips through a matching HTML string property, and DataLocationPath
 * and NewName are excluded. Every field has a default, so a profile read from XML that lacks an
 * element keeps that default.
 */
using System;
using System.Drawing;
using System.IO;
using System.Xml.Serialization;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.BO
{
	public class Profile
	{
		#region Feldvariablen

		private Nullable<double> version = null;
		private bool showOBHelp = true;
		private bool automaticBooking = true;
		private string categoryLanguage = "";
		private bool collapseTransactions = false;
		private string name = "";
		private string dataLocation = "";
		private bool hasPassword = false;
		private bool useAsDefault = false;
		private string defaultCurrencyCode = "USD";
		private bool showHelp = false;
		private bool enableColoring;
		private int imageNumber = -1;
		private Color paymentColor = Color.DarkRed;
		private Color depositColor = Color.DarkGreen;
		private Color transferColor = Color.DarkBlue;
		private Color specialColor = Color.Black;
		
		#endregion

		#region Eigenschaften

		public Nullable<double> Version
		{
			get { return version; }
			set { version = value; }
		}

		public bool ShowOBHelp
		{
			get { return showOBHelp; }
			set { showOBHelp = value; }
		}

		public bool AutomaticBooking
		{
			get { return automaticBooking; }
			set { automaticBooking = value; }
		}

		public bool CollapseTransactions
		{
			get { return collapseTransactions; }
			set { collapseTransactions = value; }
		}

		public string CategoryLanguage
		{
			get { return categoryLanguage; }
			set { categoryLanguage = value; }
		}

		public string Name
		{
			get { return name; }
			set { name = value; }
		}
		
		public bool HasPassword
		{
			get { return hasPassword; }
			set { hasPassword = value; }
		}

		/// <summary>
		/// Derived from the profile folder and DataLocation, so it is not stored; an absolute
		/// DataLocation replaces the folder under Path.Combine. A DataLocation written on Windows
		/// ("Home\Home.profile") resolves on other systems too.
		/// </summary>
		[XmlIgnore]
		public string DataLocationPath
		{
			get { return Path.Combine(Config.ProfileFolder, dataLocation.Replace('\\', Path.DirectorySeparatorChar)); }
		}

		public string DataLocation
		{
			get { return dataLocation; }
			set { dataLocation = value; }
		}

		public string DefaultCurrencyCode
		{
			get { return defaultCurrencyCode; }
			set { defaultCurrencyCode = value; }
		}

		public bool UseAsDefaultProfile
		{
			get { return useAsDefault; }
			set { useAsDefault = value; }
		}

		public bool ShowHelp
		{
			get { return showHelp; }
			set { showHelp = value; }
		}

		public bool EnableColoring
		{
			get { return enableColoring; }
			set { enableColoring = value; }
		}

		public int ImageNumber
		{
			get { return imageNumber; }
			set { imageNumber = value; }
		}

		/// <summary>
		/// Excluded from XML; the matching ColorHTML property below stores this value, so each pair
		/// reads and writes the same field.
		/// </summary>
		[XmlIgnore]
		public Color PaymentColor
		{
			get { return paymentColor; }
			set { paymentColor = value; }
		}

		[XmlIgnore]
		public Color DepositColor
		{
			get { return depositColor; }
			set { depositColor = value; }
		}

		[XmlIgnore]
		public Color TransferColor
		{
			get { return transferColor; }
			set { transferColor = value; }
		}

		[XmlIgnore]
		public Color SpecialColor
		{
			get { return specialColor; }
			set { specialColor = value; }
		}

		/// <summary>
		/// Serialized form of PaymentColor. ColorTranslator.ToHtml gives a name such as "DarkRed"
		/// for named colors and "#RRGGBB" otherwise, and FromHtml reads either form back. The alpha
		/// channel is not kept.
		/// </summary>
		public string PaymentColorHTML
		{
			get { return ColorTranslator.ToHtml(paymentColor); }
			set { paymentColor = ColorTranslator.FromHtml(value); }
		}

		/// <summary>
		/// Deposit, transfer and special colors use the same HTML round trip. A string that
		/// FromHtml cannot parse raises an exception from the setter.
		/// </summary>
		public string DepositColorHTML
		{
			get { return ColorTranslator.ToHtml(depositColor); }
			set { depositColor = ColorTranslator.FromHtml(value); } 
		}

		public string TransferColorHTML
		{
			get { return ColorTranslator.ToHtml(transferColor); }
			set { transferColor = ColorTranslator.FromHtml(value); } 
		}

		public string SpecialColorHTML
		{
			get { return ColorTranslator.ToHtml(specialColor); }
			set { specialColor = ColorTranslator.FromHtml(value); } 
		}

		/// <summary>
		/// Excluded from XML, so this value is lost when the profile is saved and read back.
		/// </summary>
		[XmlIgnore]
		public string NewName
		{
			get;
			set;
		}
		#endregion
	}
}

/*
 * Dialog that assigns one imported bank statement line either to a deposit or payment (payee,
 * category, subcategory, memo) or to a transfer into another own account, with an optional
 * currency conversion. The constructor fills the read-only labels and sets the income flag from
 * the sign of the amount. It then loads the pick lists and restores any earlier assignment stored
 * on the statement line. Choosing the translated "new" entry in a pick list opens a create dialog
 * inline, and the template links open a template dialog whose result is applied through
 * setTemplate. The OK handler builds a Transaction, attaches it to the statement line and marks it
 * for import.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.OnlineBanking
{
	/// <summary>
	/// Modal form; a caller reads the result from the BankTransaction passed in, not from the form,
	/// after DialogResult.OK.
	/// </summary>
	public class AssignOnlineTransaction : DevExpress.XtraEditors.XtraForm
	{
		/// <summary>
		/// Statement line being assigned; the OK handler writes the built Transaction and the
		/// import flag back into this object.
		/// </summary>
		private BankTransaction transaction;
		/// <summary>
		/// True when the statement amount is zero or positive; it picks the category filter,
		/// Deposit versus Payment, and the ExpenseType of categories created here. The template
		/// handlers use their own local test of Value &gt; 0, so a zero amount counts as income
		/// here but not there.
		/// </summary>
		private bool income;
		/// <summary>
		/// Account the statement belongs to; it is left out of the transfer target list and gives
		/// the source currency for the rate.
		/// </summary>
		private Account account;

		#region Designer Stuff ################################################
		private System.Windows.Forms.PictureBox pictureBox1;
		private DevExpress.XtraEditors.SimpleButton simpleButton1;
		private DevExpress.XtraEditors.SimpleButton simpleButton2;
		private DevExpress.XtraEditors.LabelControl labelControl1;
		private DevExpress.XtraEditors.LabelControl labelControl2;
		private DevExpress.XtraEditors.LabelControl labelControl3;
		private DevExpress.XtraEditors.LabelControl labelControl4;
		private DevExpress.XtraEditors.LabelControl labelControl5;
		private DevExpress.XtraEditors.LabelControl labelControl6;
		private DevExpress.XtraEditors.LabelControl labelControl8;
		private DevExpress.XtraEditors.GroupControl groupControl1;
		private DevExpress.XtraEditors.LabelControl labelControl7;
		private DevExpress.XtraEditors.RadioGroup radioGroup_Selection;
		private DevExpress.XtraEditors.LabelControl labelControl_BookingDate;
		private DevExpress.XtraEditors.LabelControl labelControl_ValueDate;
		private DevExpress.XtraEditors.LabelControl labelControl_Type;
		private DevExpress.XtraEditors.LabelControl labelControl_Purpose;
		private DevExpress.XtraEditors.LabelControl labelControl_KTN;
		private DevExpress.XtraEditors.LabelControl labelControl_BLZ;
		private DevExpress.XtraEditors.LabelControl labelControl_PayeeName;
		private DevExpress.XtraEditors.LabelControl labelControl_Value;
		private DevExpress.XtraEditors.LabelControl labelControl9;
		private DevExpress.XtraEditors.LabelControl labelControl_TypeCode;
		private DevExpress.XtraEditors.LabelControl labelControl10;
		private DevExpress.XtraEditors.LabelControl labelControl11;
		private DevExpress.XtraEditors.LabelControl labelControl12;
		private DevExpress.XtraEditors.LabelControl labelControl13;
		private DevExpress.XtraTab.XtraTabControl xtraTabControl;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage_InOut;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage_Transfer;
		private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_User;
		private DevExpress.XtraEditors.MemoExEdit memoExEdit_Memo;
		private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_SubCategory;
		private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_Category;
		private DevExpress.XtraEditors.LabelControl labelControl_Account;
		private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_AccountTo;
		private DevExpress.XtraEditors.MemoExEdit memoExEdit_MemoTransfer;
		private DevExpress.XtraEditors.LabelControl labelControl15;
		private DevExpress.XtraEditors.LabelControl labelControl_Rate;
		private DevExpress.XtraEditors.TextEdit textEdit_Rate;
		private DevExpress.XtraEditors.LabelControl labelControl_Amount;
		private DevExpress.XtraEditors.CalcEdit txtAmount2;
		private System.Windows.Forms.PictureBox pictureBox_VZweck;
		private System.Windows.Forms.ToolTip toolTip1;
		private System.Windows.Forms.PictureBox pictureBox_Bank;
		private System.Windows.Forms.LinkLabel linkLabel_VZweck;
		private System.Windows.Forms.LinkLabel linkLabel_Bank;
		private System.Windows.Forms.ToolTip toolTip2;

		#endregion Designer Stuff #############################################

		/// <summary>
		/// Throws ArgumentNullException if either argument is null, checking transaction first.
		/// </summary>
		public AssignOnlineTransaction(BankTransaction transaction, Account account)
		{
			InitializeComponent();
			// Under the "DevExpress Style" parent skin the tab control is drawn with the Windows
			// XP theme; under any other skin it follows the default look and feel.
			if (this.xtraTabControl.LookAndFeel.ParentLookAndFeel.ActiveSkinName.Equals("DevExpress Style"))
			{
				this.xtraTabControl.LookAndFeel.UseDefaultLookAndFeel = false;
				this.xtraTabControl.LookAndFeel.UseWindowsXPTheme = true;
			}
			else
			{
				this.xtraTabControl.LookAndFeel.UseDefaultLookAndFeel = true;
				this.xtraTabControl.LookAndFeel.UseWindowsXPTheme = false;
			}
			// Tab headers are hidden, so the radio group is the only way to switch between the two
			// pages.
			this.xtraTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

			// templates
			toolTip1.SetToolTip(this.pictureBox_Bank, "Erstellt eine Vorlage für diese Bankverbindung!");
			toolTip1.SetToolTip(this.linkLabel_Bank, "Erstellt eine Vorlage für diese Bankverbindung!");
			toolTip1.SetToolTip(this.pictureBox_VZweck, "Erstellt eine Vorlage für diesen Verwendungszweck");
			toolTip1.SetToolTip(this.linkLabel_VZweck, "Erstellt eine Vorlage für diesen Verwendungszweck");

			if (transaction != null && account != null)
			{
				this.transaction = transaction;
				this.account = account;

				// fill in labels
				this.labelControl_BookingDate.Text = transaction.BookingDate.ToShortDateString();
				this.labelControl_ValueDate.Text = transaction.ValueDate.ToShortDateString();
				// Each label keeps its designer text "-" when the source field is null; the
				// template handlers treat "-" as empty.
				if (transaction.Purpose != null) this.labelControl_Purpose.Text = transaction.Purpose;
				if (transaction.TransactionType != null) this.labelControl_Type.Text = transaction.TransactionType;
				if (transaction.TypeCode != null)
				{
					// Only these three codes change the label next to "Dauerauftrag:"; any other
					// code leaves it at "-".
					if (transaction.TypeCode == "NTRF") this.labelControl_TypeCode.Text = "nein";
					else if (transaction.TypeCode == "NSTO") this.labelControl_TypeCode.Text = "ja";
					else if (transaction.TypeCode == "NMSC") this.labelControl_TypeCode.Text = "nicht angegeben";
				}
				if (transaction.Amount != null) this.labelControl_Value.Text = transaction.Amount;
				if (transaction.PayeePayerName != null) this.labelControl_PayeeName.Text = transaction.PayeePayerName;
				if (transaction.AccountNo != null) this.labelControl_KTN.Text = transaction.AccountNo;
				if (transaction.BankCode != null) this.labelControl_BLZ.Text = transaction.BankCode;

				
				// Must run before updateComboBoxes, because the category list is filtered by the
				// income flag. Example: Value -42.50 gives "Ausgabe", "Zielkonto" and expense
				// categories only.
				if (transaction.Value >= 0)
				{
					this.radioGroup_Selection.Properties.Items[0].Description = "Einnahme";
					labelControl_Account.Text = "Quellkonto";
					income = true;
				}
				else
				{
					this.radioGroup_Selection.Properties.Items[0].Description = "Ausgabe";
					labelControl_Account.Text = "Zielkonto";
				}

				updateComboBoxes();

				// fill in combobox account to
				List<Account> accounts = DALManager.GetAllAccounts();
				// Accounts are compared by ID, so the statement's own account never appears as a
				// transfer target.
				foreach (Account accountTo in accounts)
				{
					if (accountTo.ID != account.ID) comboBoxEdit_AccountTo.Properties.Items.Add(accountTo);
				}

				#region takeover old transaction values
				// A statement line that was assigned before carries its Transaction; its choices
				// are shown again so the user can edit them.
				if (transaction.Transaction != null)
				{
					Transaction oldTransaction = transaction.Transaction;
					if (oldTransaction.TransactionType == TransactionType.Transfer)
					{
						// Setting the index raises the radio group handler, which shows the
						// Transfer page.
						radioGroup_Selection.SelectedIndex = 1;
						// set to account
						string transferID = oldTransaction.PayeeID;
						if (!string.IsNullOrEmpty(transferID))
						{
							foreach (Account acountto in this.comboBoxEdit_AccountTo.Properties.Items)
							{
								if (acountto.ID == transferID)
								{
									// Selecting the account raises
									// comboBoxEdit_AccountTo_SelectedIndexChanged, which fills in
									// the rate and the converted amount.
									this.comboBoxEdit_AccountTo.SelectedItem = acountto;
									break;
								}
							}
						}
						// notiz
						if (!string.IsNullOrEmpty(oldTransaction.Memo)) this.memoExEdit_MemoTransfer.EditValue = oldTransaction.Memo;
					}
					else
					{
						radioGroup_Selection.SelectedIndex = 0;
						// set user
						string payeeID = oldTransaction.PayeeID;
						if (!string.IsNullOrEmpty(payeeID))
						{
							foreach (Payee p in this.comboBoxEdit_User.Properties.Items)
							{
								if (p.ID == payeeID)
								{
									this.comboBoxEdit_User.SelectedItem = p;
									break;
								}
							}
						}
						// set category
						string catID = oldTransaction.CategoryID;
						if (!string.IsNullOrEmpty(catID))
						{
							// The category list holds only categories of the current income or
							// expense kind plus the "new" string, so a stored category of the
							// other kind stays unselected.
							for (int x = 0; x < this.comboBoxEdit_Category.Properties.Items.Count; x++) // categories are never changed!
							{
								Category cat = this.comboBoxEdit_Category.Properties.Items[x] as Category;
								if (cat != null)
								{
									if (cat.ID == catID)
									{
										// This selection raises
										// comboBoxEdit_Category_SelectedIndexChanged, which fills
										// the subcategory list searched below; if no category
										// matched, that list stays empty and nothing is selected.
										comboBoxEdit_Category.SelectedItem = cat;
										break;
									}
								}
							}

							// set subcategory
							string subCatID = oldTransaction.SubCategoryID;
							if (!String.IsNullOrEmpty(subCatID))
							{
								// mit subid
								for (int x = 0; x < this.comboBoxEdit_SubCategory.Properties.Items.Count; x++) // subcategories are never changed!
								{
									SubCategory sub = this.comboBoxEdit_SubCategory.Properties.Items[x] as SubCategory;
									if (sub != null)
									{
										if (sub.ID == subCatID)
										{
											comboBoxEdit_SubCategory.SelectedItem = sub;
											break;
										}
									}
								}
							}
						}
						// set notiz
						if (!String.IsNullOrEmpty(oldTransaction.Memo)) this.memoExEdit_Memo.EditValue = oldTransaction.Memo;
					}
				}
				#endregion takeover old transaction values
			}
			else
			{
				if (transaction == null) throw new ArgumentNullException("transaction");
				else throw new ArgumentNullException("account");
			}
		}

		/// <summary>
		/// Rebuilds the payee and category lists from the data layer, appending the translated
		/// "new" string as the last item of each. The selection handlers treat that string as a
		/// request to create an entry. The subcategory list is left alone; it is filled from the
		/// category handler.
		/// </summary>
		private void updateComboBoxes()
		{
			// user
			this.comboBoxEdit_User.Properties.Items.Clear();
			string newAdd = Config.Language.GetTranslation("Transaction.new", "new");
			List<Payee> payees = DALManager.GetAllPayees();
			this.comboBoxEdit_User.Properties.Items.AddRange(payees); // add all new ones
			this.comboBoxEdit_User.Properties.Items.Add(newAdd);

			// category
			this.comboBoxEdit_Category.Properties.Items.Clear();
			List<Category> cats = DALManager.GetAllCategories();
			// Only categories whose ExpenseType matches the income flag are offered.
			if (!income)
			{
				this.comboBoxEdit_Category.Properties.Items.AddRange(cats.FindAll(delegate(Category c) { return c.ExpenseType == ExpenseType.Expense; }));
			}
			else
			{
				this.comboBoxEdit_Category.Properties.Items.AddRange(cats.FindAll(delegate(Category c) { return c.ExpenseType == ExpenseType.Income; }));
			}

			this.comboBoxEdit_Category.Properties.Items.Add(newAdd);

		}

		/// <summary>
		/// The Transfer page with no target account returns without any message, leaving the dialog
		/// open. Both error paths below also return without setting DialogResult, so the dialog
		/// stays open.
		/// </summary>
		private void simpleButton1_Click(object sender, System.EventArgs e) // Ok
		{
			if (radioGroup_Selection.SelectedIndex == 1 && comboBoxEdit_AccountTo.SelectedIndex == -1) return;
			if (transaction != null)
			{
				Transaction bm = new Transaction();
				bm.Date = transaction.BookingDate;
				bm.AccountID = account.ID;
				// Amount keeps the statement sign, for example -100 for a debit of 100.
				bm.Amount = Convert.ToDouble(transaction.Value);
				bm.ID = Guid.Empty.ToString();
				bm.Online = true;
				bm.TransactionHashCode = transaction.HashCode;
				if (transaction.Purpose != null) bm.Number = transaction.Purpose;
				if (transaction.Currency != null) bm.CurrencyCode = transaction.Currency;

				// Index 1 is the "Kontotransfer" radio item.
				if(radioGroup_Selection.SelectedIndex == 1)
				{
					// transfer
					bm.TransactionType = TransactionType.Transfer;
					// The transfer category is looked up by ExpenseType.Income plus its
					// translated name, and the subcategory by translated name within that
					// category. If either lookup finds nothing, Find returns null and reading .ID
					// throws.
					bm.CategoryID = DALManager.GetAllCategories().Find(delegate(Category c) { return c.ExpenseType == ExpenseType.Income && c.Name == CategoryTranslation.getAccountTranslation(); }).ID;
					bm.SubCategoryID = DALManager.GetAllSubCategories().Find(delegate(SubCategory s) { return s.Name == CategoryTranslation.getTransferTranslation() && s.CategoryID == bm.CategoryID; }).ID;
					bm.Memo = this.memoExEdit_MemoTransfer.Text;
					Account acc = this.comboBoxEdit_AccountTo.SelectedItem as Account;
					if (acc == null)
					{
						MyLog.Logging.Log("AssignOnlineTransaction.simpleButton1_Click comboBoxEdit_AccountTo.SelectedItem==null");
						MyMessageBox.ShowBox("Fehler", "Es ist ein Fehler bei der Auswahl des Ziel/Quell-Kontos aufgetreten!", "Ok", MyMessageBoxImage.Error);
						return;
					}
					bm.PayeeID = acc.ID;
					// Amount2 stores the converted amount with its sign flipped. Example:
					// statement -100, target in another currency with rate 1.1, so txtAmount2
					// shows -110 and Amount2 becomes 110. With equal currencies the rate is 1,
					// giving Amount2 100.
					double amt2 = Convert.ToDouble(this.txtAmount2.EditValue);
					bm.Amount2 = -amt2;
					if (bm.TransactionType == TransactionType.Transfer)
					{
						int transferHashCode = OnlineBankingHelper.CalculateTransferHashCode(bm, this.transaction);
						bm.TransferHashCode = transferHashCode;
					}
				}
				else
				{
					// Without a transfer the kind follows the income flag set in the constructor.
					if (income) bm.TransactionType = TransactionType.Deposit;
					else bm.TransactionType = TransactionType.Payment;

					string newAdd = Config.Language.GetTranslation("Transaction.new", "new");
					// Category, subcategory and payee are resolved from the combo text rather than
					// the selected object. Empty text or the "new" string leaves the ID unset. The
					// category lookup takes the first name match across all categories of either
					// kind.
					if (!string.IsNullOrEmpty(this.comboBoxEdit_Category.Text) && this.comboBoxEdit_Category.Text != newAdd)
					{
						// check if exist
						Category biltem = DALManager.GetAllCategories().Find(delegate(Category c) { return c.Name == this.comboBoxEdit_Category.Text; });
						if (biltem != null)
						{
							bm.CategoryID = biltem.ID;
							// A subcategory is only looked up once a category matched, and only
							// within that category by name.
							if (!string.IsNullOrEmpty(this.comboBoxEdit_SubCategory.Text) && this.comboBoxEdit_SubCategory.Text != newAdd)
							{
								// check if exist
								SubCategory s = DALManager.GetAllSubCategories().Find(delegate(SubCategory c) { return c.Name == this.comboBoxEdit_SubCategory.Text && c.CategoryID == biltem.ID; });
								if (s != null)
								{
									bm.SubCategoryID = s.ID;
								}
							}
						}
					}
					if (!string.IsNullOrEmpty(this.comboBoxEdit_User.Text) && this.comboBoxEdit_User.Text != newAdd)
					{
						Payee biltem = DALManager.GetAllPayees().Find(delegate(Payee c) { return c.Name == this.comboBoxEdit_User.Text; });
						if (biltem != null)
						{
							bm.PayeeID = biltem.ID;
						}
					}
					// Amount2 is the statement amount negated, so Value -50 gives Amount2 50.
					bm.Amount2 = -Convert.ToDouble(transaction.Value);
					bm.Memo = this.memoExEdit_Memo.Text;
				}
				
				// Replaces any earlier assignment on the statement line; setting DialogResult
				// closes the modal dialog.
				transaction.Transaction = bm;
				transaction.ToImport = true;
				this.DialogResult = DialogResult.OK;
			}
			else
			{
				MyLog.Logging.Log("AssignOnlineTransaction.simpleButton1_Click transaction==null");
				MyMessageBox.ShowBox("Fehler", "Es ist ein Fehler bei der Übergabe der Kontoauszugszeile aufgetreten!", "Ok", MyMessageBoxImage.Error);
			}


		}

		/// <summary>
		/// Index 0 shows the deposit/payment page; any other index shows the transfer page.
		/// </summary>
		private void radioGroup_Selection_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (this.radioGroup_Selection.SelectedIndex == 0)
			{
				this.xtraTabControl.SelectedTabPage = this.xtraTabPage_InOut;
			}
			else
			{
				this.xtraTabControl.SelectedTabPage = this.xtraTabPage_Transfer;
			}
		}

		/// <summary>
		/// Runs on every change of the transfer target, including those made from the constructor
		/// and from setTemplate.
		/// </summary>
		private void comboBoxEdit_AccountTo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// With no target the conversion fields are hidden and the earlier rate text is left in
			// place.
			if (this.comboBoxEdit_AccountTo.SelectedIndex == -1)
			{
				labelControl_Rate.Visible = labelControl_Amount.Visible = txtAmount2.Visible = textEdit_Rate.Visible = false;
				return;
			}
			// reset
			this.txtAmount2.EditValue = 0m;
			Account destination = this.comboBoxEdit_AccountTo.SelectedItem as Account;
			showRate(this.account, destination);

			// The amount mask uses the culture of the target account's currency.
			this.txtAmount2.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(destination.CurrencyCode);


			try
			{
				double value = Convert.ToDouble(transaction.Value);
				double rate = 1;
				double.TryParse(this.textEdit_Rate.EditValue.ToString(), out rate);
				// Converted amount is statement amount times the rate text. Example: -80 with rate
				// 1.25 gives -100.
				this.txtAmount2.EditValue = value * rate;
			}
			catch { }
		}

		/// <summary>
		/// Sets the rate text and shows or hides the conversion fields; with either account null
		/// nothing changes.
		/// </summary>
		private void showRate(Account source, Account destination)
		{
			if (source == null || destination == null) return;
			// Equal currency codes need no conversion: rate 1 and the fields hidden, although
			// txtAmount2 is still filled by the caller.
			if (source.CurrencyCode == destination.CurrencyCode)
			{
				this.textEdit_Rate.EditValue = 1;
				labelControl_Rate.Visible = labelControl_Amount.Visible = txtAmount2.Visible = textEdit_Rate.Visible = false;
				return;
			}
			labelControl_Rate.Visible = labelControl_Amount.Visible = txtAmount2.Visible = textEdit_Rate.Visible = true;
			Dictionary<string, double> rates = DBManager.Instance.GetRates();
			// Both codes are looked up in the rate table read from DBManager. Example: source 0.8
			// and destination 1.0 give a rate of 1.25.
			double sourceRate = rates[source.CurrencyCode];
			double destinationRate = rates[destination.CurrencyCode];
			this.textEdit_Rate.EditValue = destinationRate / sourceRate;
		}

		/// <summary>
		/// Opens the template dialog keyed by the purpose text; a purpose that is empty or still
		/// "-" is refused with a message.
		/// </summary>
		private void pictureBox_VZweck_Click(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(this.labelControl_Purpose.Text) || labelControl_Purpose.Text == "-")
			{
				MyMessageBox.ShowBox("Fehler", "Verwendungszweck darf nicht leer sein!", "Ok", MyMessageBoxImage.ExclamationMark);
				return;
			}
			bool income = false;
			if (transaction.Value > 0) income = true;

			ManageOnlineTamplates form = new ManageOnlineTamplates(this.labelControl_Purpose.Text, income);
			if (form.ShowDialog() == DialogResult.OK)
			{
				// Lists are reloaded whether or not the template dialog returned OK; the template
				// is applied only on OK, after the reload, so its IDs can match newly added
				// entries.
				this.updateComboBoxes();
				setTemplate(form.Template);
			}
			else this.updateComboBoxes();
		}
		/// <summary>
		/// Same flow as the purpose template, keyed by bank code and account number; both must be
		/// set.
		/// </summary>
		private void pictureBox_Bank_Click(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(this.labelControl_BLZ.Text) || labelControl_BLZ.Text == "-")
			{
				MyMessageBox.ShowBox("Fehler", "Bankleitzahl darf nicht leer sein!", "Ok", MyMessageBoxImage.ExclamationMark);
				return;
			}
			if (string.IsNullOrEmpty(this.labelControl_KTN.Text) || labelControl_KTN.Text == "-")
			{
				MyMessageBox.ShowBox("Fehler", "Kontonummer darf nicht leer sein!", "Ok", MyMessageBoxImage.ExclamationMark);
				return;
			}
			bool income = false;
			if (transaction.Value > 0) income = true;

			ManageOnlineTamplates form = new ManageOnlineTamplates(this.labelControl_BLZ.Text, this.labelControl_KTN.Text, income);
			if (form.ShowDialog() == DialogResult.OK)
			{
				this.updateComboBoxes();
				setTemplate(form.Template);
			}
			else this.updateComboBoxes();
		}

		/// <summary>
		/// Applies a template to the current controls; a null template changes nothing. A transfer
		/// template selects the target account by ID, sets the memo and switches to the transfer
		/// page. Any other template selects category, subcategory and payee by ID and sets the
		/// memo.
		/// </summary>
		private void setTemplate(OnlineBankingTemplate t)
		{
			if(t!=null)
			{
			if (t.Transfer)
			{
				// Without accounts or without an AccountId, a transfer template leaves the memo
				// and page unchanged.
				if (comboBoxEdit_AccountTo.Properties.Items.Count > 0 && !String.IsNullOrEmpty(t.AccountId))
				{
					foreach (Account acountto in this.comboBoxEdit_AccountTo.Properties.Items)
					{
						if (acountto.ID == t.AccountId)
						{
							this.comboBoxEdit_AccountTo.SelectedItem = acountto;
							break;
						}
					}
					if (!string.IsNullOrEmpty(t.Memo)) this.memoExEdit_MemoTransfer.Text = t.Memo;
					else this.memoExEdit_MemoTransfer.Text = "";
					// The page is switched after the account is selected, so the rate is computed
					// whether the transfer page is visible or not.
					this.radioGroup_Selection.SelectedIndex = 1;
				}
			}
			else
			{
				if (comboBoxEdit_Category.Properties.Items.Count > 0 && !String.IsNullOrEmpty(t.CategoryId))
				{
					// The loop skips the trailing "new" string and compares only Category items.
					// The same holds for Payee below.
					foreach (Object co in comboBoxEdit_Category.Properties.Items)
					{
						Category c = co as Category;
						if (c != null && c.ID == t.CategoryId)
						{
							// Selecting the category raises its handler, which fills the
							// subcategory list that the next loop searches.
							this.comboBoxEdit_Category.SelectedItem = c;
							// also set sub category
							if (this.comboBoxEdit_SubCategory.Properties.Items.Count > 0 && !String.IsNullOrEmpty(t.SubcategoryId))
							{
								foreach (Object o in comboBoxEdit_SubCategory.Properties.Items)
								{
									SubCategory s = o as SubCategory;
									if (s != null)
									{
										if (s.ID == t.SubcategoryId)
										{
											this.comboBoxEdit_SubCategory.SelectedItem = s;
											break;
										}
									}
								}
							}
							break;
						}
					}
				}
				if (comboBoxEdit_User.Properties.Items.Count > 0 && !String.IsNullOrEmpty(t.UserId))
				{
					foreach (Object po in comboBoxEdit_User.Properties.Items)
					{
						Payee p = po as Payee;
						if (p != null && p.ID == t.UserId)
						{
							this.comboBoxEdit_User.SelectedItem = p;
							break;
						}
					}
				}
				// A template without a memo clears any memo already typed.
				if (!string.IsNullOrEmpty(t.Memo)) this.memoExEdit_Memo.Text = t.Memo;
				else this.memoExEdit_Memo.Text = "";
			}
			}
		}

		private void linkLabel_VZweck_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// Both handlers ignore their EventArgs, so passing null is harmless.
			pictureBox_VZweck_Click(sender, null);
		}

		private void linkLabel_Bank_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			pictureBox_Bank_Click(sender, null);
		}

		/// <summary>
		/// Clears the subcategory list first, so a changed category never keeps subcategories of
		/// the old one. Choosing "new" opens AddEditCategory; a name that exists for the same kind
		/// (case-insensitive) is refused, otherwise the category is saved, the list reloaded and
		/// the new entry selected by name.
		/// </summary>
		private void comboBoxEdit_Category_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.comboBoxEdit_SubCategory.Properties.Items.Clear();
			this.comboBoxEdit_SubCategory.SelectedIndex = -1;
			if (this.comboBoxEdit_Category.SelectedIndex == -1) return;
			// check if new
			string newAdd = Config.Language.GetTranslation("Transaction.new", "new");
			if (this.comboBoxEdit_Category.SelectedItem.GetType() == typeof(string) && (string)this.comboBoxEdit_Category.SelectedItem == newAdd)
			{
				// add new category
				ExpenseType expenseType = ExpenseType.Expense;
				if (income) expenseType = ExpenseType.Income;
				AddEditCategory form = new AddEditCategory(true, null, 0);
				if (form.ShowDialog() == DialogResult.OK)
				{
					// check if exist
					Category biltem = DALManager.GetAllCategories().Find(delegate(Category p)
					{
						return (p.Name.ToLower() == form.NewName.ToLower() && p.ExpenseType == expenseType);
					});
					if (biltem != null) // exists
					{
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
						// Setting the index to -1 re-enters this handler, which stops at the -1
						// check above.
						comboBoxEdit_Category.SelectedIndex = -1;
						return;
					}
					// else add
					biltem = new Category();
					biltem.Name = form.NewName;
					biltem.MonthlyLimit = form.NewMonthlyLimit;
					biltem.ExpenseType = expenseType;

					DALManager.AddEditCategory(biltem);
					List<Category> cats = DALManager.GetAllCategories();
                    comboBoxEdit_Category.Properties.Items.Clear();
					// The reload uses the local expenseType, which equals the filter used in
					// updateComboBoxes.
					comboBoxEdit_Category.Properties.Items.AddRange(cats.FindAll(delegate(Category c) { return c.ExpenseType == expenseType; }));
					comboBoxEdit_Category.Properties.Items.Add(newAdd);
					// select new cat
					int x = 0;
					foreach (object o in comboBoxEdit_Category.Properties.Items) // find it
					{
						Category cat = o as Category;
						if (cat != null)
						{
							if (cat.Name == biltem.Name)
							{
								// Selecting by index re-enters this handler with a Category, which
								// fills the subcategories; the lines below then refill them for
								// the same category.
								comboBoxEdit_Category.SelectedIndex = x;
								break;
							}
						}
						x++;
					}
				}
				else // canceled
				{
					comboBoxEdit_Category.SelectedIndex = -1;
					return;
				}
			}
			// add the sub categories
			Category category = this.comboBoxEdit_Category.SelectedItem as Category;
			if (category == null) return;
			this.comboBoxEdit_SubCategory.Properties.Items.Clear();
            this.comboBoxEdit_SubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(delegate(SubCategory s) { return s.CategoryID == category.ID; }));
			this.comboBoxEdit_SubCategory.Properties.Items.Add(newAdd);
		}

		/// <summary>
		/// Acts only when "new" is chosen while a real Category is selected. Creates a subcategory
		/// under that category, refusing a case-insensitive duplicate name within it.
		/// </summary>
		private void comboBoxEdit_SubCategory_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (this.comboBoxEdit_Category.SelectedIndex == -1) return;
			// check if new add
			string newAdd = Config.Language.GetTranslation("Transaction.new", "new");
			if (this.comboBoxEdit_SubCategory.SelectedItem != null && this.comboBoxEdit_SubCategory.SelectedItem.GetType() == typeof(string) && (string)this.comboBoxEdit_SubCategory.SelectedItem == newAdd &&
				this.comboBoxEdit_Category.SelectedItem != null && this.comboBoxEdit_Category.SelectedItem.GetType() == typeof(Category))
			{
				// add new categorie
				Category category = this.comboBoxEdit_Category.SelectedItem as Category;
				AddEditCategory form = new AddEditCategory(false, null, 0);
				if (form.ShowDialog() == DialogResult.OK)
				{
					// check if exist
					SubCategory biltem = DALManager.GetAllSubCategories().Find(delegate(SubCategory p)
					{
						return (p.Name.ToLower() == form.NewName.ToLower() && p.CategoryID == category.ID);
					});
					if (biltem != null) // exists
					{
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
						comboBoxEdit_SubCategory.SelectedIndex = -1;
						return;
					}
					// else add
					biltem = new SubCategory();
					biltem.Name = form.NewName;
					biltem.MonthlyLimit = form.NewMonthlyLimit;
					biltem.CategoryID = category.ID;

					DALManager.AddEditSubCategory(biltem);
                    this.comboBoxEdit_SubCategory.Properties.Items.Clear();
					this.comboBoxEdit_SubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(delegate(SubCategory s) { return s.CategoryID == category.ID; }));
					this.comboBoxEdit_SubCategory.Properties.Items.Add(newAdd);
					// select new cat
					int x = 0;
					foreach (object o in comboBoxEdit_SubCategory.Properties.Items) // find it
					{
						SubCategory cat = o as SubCategory;
						if (cat != null)
						{
							if (cat.Name == biltem.Name)
							{
								// Re-entering this handler with a SubCategory selected does
								// nothing, since only the "new" string opens the dialog.
								comboBoxEdit_SubCategory.SelectedIndex = x;
								break;
							}
						}
						x++;
					}
				}
				else
				{
					// Cancelling clears the selection so the "new" string is not left selected.
					comboBoxEdit_SubCategory.SelectedIndex = -1;
				}
			}
		}

		/// <summary>
		/// Choosing "new" opens ManagePayee; on OK the payee list is reloaded and the payee
		/// returned by the dialog is selected by name. Cancelling clears the selection.
		/// </summary>
		private void comboBoxEdit_User_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// check if new add
			string newAdd = Config.Language.GetTranslation("Transaction.new", "new");
			if (this.comboBoxEdit_User.SelectedItem != null && this.comboBoxEdit_User.SelectedItem.GetType() == typeof(string) && (string)this.comboBoxEdit_User.SelectedItem == newAdd)
			{
				ManagePayee form = new ManagePayee(null);
				if (form.ShowDialog() == DialogResult.OK)
				{
					// get new ID
					Payee p = form.Payee;
					// add all
					List<Payee> payees = DALManager.GetAllPayees();
					this.comboBoxEdit_User.Properties.Items.Clear();
					this.comboBoxEdit_User.Properties.Items.AddRange(payees); // add all new ones
					this.comboBoxEdit_User.Properties.Items.Add(newAdd);

					// select new one
					int x = 0;
					foreach (object o in comboBoxEdit_User.Properties.Items) // find it
					{
						Payee pay = o as Payee;
						if (pay != null)
						{
							if (pay.Name == p.Name)
							{
								// The first payee with that name is selected, so with duplicate
								// names an older entry can be picked.
								comboBoxEdit_User.SelectedIndex = x;
								break;
							}
						}
						x++;
					}

				}
				else
				{
					comboBoxEdit_User.SelectedIndex = -1;
				}

			}
		}

		#region Vom Designer generiert #######################################
		/// <summary>
		/// Die erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Verwendete Ressourcen bereinigen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed components such as the two tooltips are disposed only on an explicit
			// Dispose, not from the finalizer path.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(AssignOnlineTransaction));
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.simpleButton1 = new DevExpress.XtraEditors.SimpleButton();
			this.simpleButton2 = new DevExpress.XtraEditors.SimpleButton();
			this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl6 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl8 = new DevExpress.XtraEditors.LabelControl();
			this.groupControl1 = new DevExpress.XtraEditors.GroupControl();
			this.labelControl_KTN = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_BLZ = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_PayeeName = new DevExpress.XtraEditors.LabelControl();
			this.labelControl7 = new DevExpress.XtraEditors.LabelControl();
			this.radioGroup_Selection = new DevExpress.XtraEditors.RadioGroup();
			this.labelControl_BookingDate = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_ValueDate = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Type = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Purpose = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Value = new DevExpress.XtraEditors.LabelControl();
			this.labelControl9 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_TypeCode = new DevExpress.XtraEditors.LabelControl();
			this.labelControl10 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl11 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl12 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl13 = new DevExpress.XtraEditors.LabelControl();
			this.xtraTabControl = new DevExpress.XtraTab.XtraTabControl();
			this.xtraTabPage_InOut = new DevExpress.XtraTab.XtraTabPage();
			this.memoExEdit_Memo = new DevExpress.XtraEditors.MemoExEdit();
			this.comboBoxEdit_SubCategory = new DevExpress.XtraEditors.ComboBoxEdit();
			this.comboBoxEdit_Category = new DevExpress.XtraEditors.ComboBoxEdit();
			this.comboBoxEdit_User = new DevExpress.XtraEditors.ComboBoxEdit();
			this.xtraTabPage_Transfer = new DevExpress.XtraTab.XtraTabPage();
			this.txtAmount2 = new DevExpress.XtraEditors.CalcEdit();
			this.textEdit_Rate = new DevExpress.XtraEditors.TextEdit();
			this.memoExEdit_MemoTransfer = new DevExpress.XtraEditors.MemoExEdit();
			this.labelControl15 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Amount = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Rate = new DevExpress.XtraEditors.LabelControl();
			this.labelControl_Account = new DevExpress.XtraEditors.LabelControl();
			this.comboBoxEdit_AccountTo = new DevExpress.XtraEditors.ComboBoxEdit();
			this.pictureBox_VZweck = new System.Windows.Forms.PictureBox();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.pictureBox_Bank = new System.Windows.Forms.PictureBox();
			this.linkLabel_VZweck = new System.Windows.Forms.LinkLabel();
			this.linkLabel_Bank = new System.Windows.Forms.LinkLabel();
			this.toolTip2 = new System.Windows.Forms.ToolTip(this.components);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControl1)).BeginInit();
			this.groupControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.radioGroup_Selection.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.xtraTabControl)).BeginInit();
			this.xtraTabControl.SuspendLayout();
			this.xtraTabPage_InOut.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.memoExEdit_Memo.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_SubCategory.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Category.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_User.Properties)).BeginInit();
			this.xtraTabPage_Transfer.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.txtAmount2.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.textEdit_Rate.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.memoExEdit_MemoTransfer.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_AccountTo.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox_VZweck)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox_Bank)).BeginInit();
			this.SuspendLayout();
			// 
			// pictureBox1
			// 
			this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Gnome_Applications_Office_64;
			this.pictureBox1.Location = new System.Drawing.Point(10, 10);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(64, 64);
			this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox1.TabIndex = 0;
			this.pictureBox1.TabStop = false;
			// 
			// simpleButton1
			// 
			this.simpleButton1.Location = new System.Drawing.Point(595, 459);
			this.simpleButton1.Name = "simpleButton1";
			this.simpleButton1.Size = new System.Drawing.Size(75, 23);
			this.simpleButton1.TabIndex = 1;
			this.simpleButton1.Text = "Übernehmen";
			this.simpleButton1.Click += new System.EventHandler(this.simpleButton1_Click);
			// 
			// simpleButton2
			// 
			this.simpleButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.simpleButton2.Location = new System.Drawing.Point(676, 459);
			this.simpleButton2.Name = "simpleButton2";
			this.simpleButton2.Size = new System.Drawing.Size(75, 23);
			this.simpleButton2.TabIndex = 2;
			this.simpleButton2.Text = "Abbrechen";
			// 
			// labelControl1
			// 
			this.labelControl1.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl1.Location = new System.Drawing.Point(141, 12);
			this.labelControl1.Name = "labelControl1";
			this.labelControl1.Size = new System.Drawing.Size(95, 16);
			this.labelControl1.TabIndex = 4;
			this.labelControl1.Text = "Buchungsdatum:";
			// 
			// labelControl2
			// 
			this.labelControl2.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl2.Location = new System.Drawing.Point(434, 12);
			this.labelControl2.Name = "labelControl2";
			this.labelControl2.Size = new System.Drawing.Size(119, 16);
			this.labelControl2.TabIndex = 4;
			this.labelControl2.Text = "Wertstellungsdatum:";
			// 
			// labelControl3
			// 
			this.labelControl3.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl3.Location = new System.Drawing.Point(141, 74);
			this.labelControl3.Name = "labelControl3";
			this.labelControl3.Size = new System.Drawing.Size(118, 16);
			this.labelControl3.TabIndex = 4;
			this.labelControl3.Text = "Verwendungszweck:";
			// 
			// labelControl4
			// 
			this.labelControl4.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl4.Location = new System.Drawing.Point(141, 159);
			this.labelControl4.Name = "labelControl4";
			this.labelControl4.Size = new System.Drawing.Size(42, 16);
			this.labelControl4.TabIndex = 4;
			this.labelControl4.Text = "Betrag:";
			// 
			// labelControl5
			// 
			this.labelControl5.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl5.Location = new System.Drawing.Point(10, 67);
			this.labelControl5.Name = "labelControl5";
			this.labelControl5.Size = new System.Drawing.Size(25, 16);
			this.labelControl5.TabIndex = 4;
			this.labelControl5.Text = "BLZ:";
			// 
			// labelControl6
			// 
			this.labelControl6.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl6.Location = new System.Drawing.Point(213, 67);
			this.labelControl6.Name = "labelControl6";
			this.labelControl6.Size = new System.Drawing.Size(53, 16);
			this.labelControl6.TabIndex = 4;
			this.labelControl6.Text = "Kontonr.:";
			// 
			// labelControl8
			// 
			this.labelControl8.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl8.Location = new System.Drawing.Point(10, 35);
			this.labelControl8.Name = "labelControl8";
			this.labelControl8.Size = new System.Drawing.Size(38, 16);
			this.labelControl8.TabIndex = 4;
			this.labelControl8.Text = "Name:";
			// 
			// groupControl1
			// 
			this.groupControl1.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.groupControl1.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.groupControl1.Appearance.Options.UseBackColor = true;
			this.groupControl1.Appearance.Options.UseFont = true;
			this.groupControl1.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 10F);
			this.groupControl1.AppearanceCaption.Options.UseFont = true;
			this.groupControl1.Controls.Add(this.labelControl6);
			this.groupControl1.Controls.Add(this.labelControl_KTN);
			this.groupControl1.Controls.Add(this.labelControl_BLZ);
			this.groupControl1.Controls.Add(this.labelControl_PayeeName);
			this.groupControl1.Controls.Add(this.labelControl8);
			this.groupControl1.Controls.Add(this.labelControl5);
			this.groupControl1.Location = new System.Drawing.Point(131, 181);
			this.groupControl1.LookAndFeel.SkinName = "The Asphalt World";
			this.groupControl1.LookAndFeel.UseDefaultLookAndFeel = false;
			this.groupControl1.LookAndFeel.UseWindowsXPTheme = true;
			this.groupControl1.Name = "groupControl1";
			this.groupControl1.Size = new System.Drawing.Size(512, 100);
			this.groupControl1.TabIndex = 5;
			this.groupControl1.Text = "Sender/Empfänger";
			// 
			// labelControl_KTN
			// 
			this.labelControl_KTN.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_KTN.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_KTN.Location = new System.Drawing.Point(272, 67);
			this.labelControl_KTN.Name = "labelControl_KTN";
			this.labelControl_KTN.Size = new System.Drawing.Size(191, 16);
			this.labelControl_KTN.TabIndex = 7;
			this.labelControl_KTN.Text = "-";
			// 
			// labelControl_BLZ
			// 
			this.labelControl_BLZ.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_BLZ.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_BLZ.Location = new System.Drawing.Point(41, 67);
			this.labelControl_BLZ.Name = "labelControl_BLZ";
			this.labelControl_BLZ.Size = new System.Drawing.Size(166, 16);
			this.labelControl_BLZ.TabIndex = 7;
			this.labelControl_BLZ.Text = "-";
			// 
			// labelControl_PayeeName
			// 
			this.labelControl_PayeeName.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_PayeeName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_PayeeName.Location = new System.Drawing.Point(54, 35);
			this.labelControl_PayeeName.Name = "labelControl_PayeeName";
			this.labelControl_PayeeName.Size = new System.Drawing.Size(409, 16);
			this.labelControl_PayeeName.TabIndex = 7;
			this.labelControl_PayeeName.Text = "-";
			// 
			// labelControl7
			// 
			this.labelControl7.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl7.Location = new System.Drawing.Point(141, 44);
			this.labelControl7.Name = "labelControl7";
			this.labelControl7.Size = new System.Drawing.Size(76, 16);
			this.labelControl7.TabIndex = 4;
			this.labelControl7.Text = "Buchungstyp:";
			// 
			// radioGroup_Selection
			// 
			this.radioGroup_Selection.EditValue = true;
			this.radioGroup_Selection.Location = new System.Drawing.Point(131, 287);
			this.radioGroup_Selection.Name = "radioGroup_Selection";
			this.radioGroup_Selection.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.radioGroup_Selection.Properties.Appearance.Options.UseBackColor = true;
			this.radioGroup_Selection.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
			this.radioGroup_Selection.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "Einnahme/Ausgabe"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(false, "Kontotransfer")});
			this.radioGroup_Selection.Size = new System.Drawing.Size(322, 31);
			this.radioGroup_Selection.TabIndex = 0;
			this.radioGroup_Selection.SelectedIndexChanged += new System.EventHandler(this.radioGroup_Selection_SelectedIndexChanged);
			// 
			// labelControl_BookingDate
			// 
			this.labelControl_BookingDate.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_BookingDate.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_BookingDate.Location = new System.Drawing.Point(265, 12);
			this.labelControl_BookingDate.Name = "labelControl_BookingDate";
			this.labelControl_BookingDate.Size = new System.Drawing.Size(163, 16);
			this.labelControl_BookingDate.TabIndex = 7;
			this.labelControl_BookingDate.Text = "-";
			// 
			// labelControl_ValueDate
			// 
			this.labelControl_ValueDate.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_ValueDate.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_ValueDate.Location = new System.Drawing.Point(559, 12);
			this.labelControl_ValueDate.Name = "labelControl_ValueDate";
			this.labelControl_ValueDate.Size = new System.Drawing.Size(192, 16);
			this.labelControl_ValueDate.TabIndex = 7;
			this.labelControl_ValueDate.Text = "-";
			// 
			// labelControl_Type
			// 
			this.labelControl_Type.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_Type.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_Type.Location = new System.Drawing.Point(265, 44);
			this.labelControl_Type.Name = "labelControl_Type";
			this.labelControl_Type.Size = new System.Drawing.Size(163, 16);
			this.labelControl_Type.TabIndex = 7;
			this.labelControl_Type.Text = "-";
			// 
			// labelControl_Purpose
			// 
			this.labelControl_Purpose.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_Purpose.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_Purpose.Location = new System.Drawing.Point(265, 74);
			this.labelControl_Purpose.Name = "labelControl_Purpose";
			this.labelControl_Purpose.Size = new System.Drawing.Size(486, 16);
			this.labelControl_Purpose.TabIndex = 7;
			this.labelControl_Purpose.Text = "-";
			// 
			// labelControl_Value
			// 
			this.labelControl_Value.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_Value.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_Value.Location = new System.Drawing.Point(265, 159);
			this.labelControl_Value.Name = "labelControl_Value";
			this.labelControl_Value.Size = new System.Drawing.Size(378, 16);
			this.labelControl_Value.TabIndex = 7;
			this.labelControl_Value.Text = "-";
			// 
			// labelControl9
			// 
			this.labelControl9.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl9.Location = new System.Drawing.Point(434, 44);
			this.labelControl9.Name = "labelControl9";
			this.labelControl9.Size = new System.Drawing.Size(80, 16);
			this.labelControl9.TabIndex = 4;
			this.labelControl9.Text = "Dauerauftrag:";
			// 
			// labelControl_TypeCode
			// 
			this.labelControl_TypeCode.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_TypeCode.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_TypeCode.Location = new System.Drawing.Point(520, 44);
			this.labelControl_TypeCode.Name = "labelControl_TypeCode";
			this.labelControl_TypeCode.Size = new System.Drawing.Size(231, 16);
			this.labelControl_TypeCode.TabIndex = 7;
			this.labelControl_TypeCode.Text = "-";
			// 
			// labelControl10
			// 
			this.labelControl10.Location = new System.Drawing.Point(6, 27);
			this.labelControl10.Name = "labelControl10";
			this.labelControl10.Size = new System.Drawing.Size(36, 13);
			this.labelControl10.TabIndex = 0;
			this.labelControl10.Text = "Nutzer:";
			// 
			// labelControl11
			// 
			this.labelControl11.Location = new System.Drawing.Point(6, 61);
			this.labelControl11.Name = "labelControl11";
			this.labelControl11.Size = new System.Drawing.Size(28, 13);
			this.labelControl11.TabIndex = 1;
			this.labelControl11.Text = "Notiz:";
			// 
			// labelControl12
			// 
			this.labelControl12.Location = new System.Drawing.Point(228, 27);
			this.labelControl12.Name = "labelControl12";
			this.labelControl12.Size = new System.Drawing.Size(50, 13);
			this.labelControl12.TabIndex = 2;
			this.labelControl12.Text = "Kategorie:";
			// 
			// labelControl13
			// 
			this.labelControl13.Location = new System.Drawing.Point(228, 61);
			this.labelControl13.Name = "labelControl13";
			this.labelControl13.Size = new System.Drawing.Size(76, 13);
			this.labelControl13.TabIndex = 3;
			this.labelControl13.Text = "Unterkategorie:";
			// 
			// xtraTabControl
			// 
			this.xtraTabControl.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.xtraTabControl.Appearance.Options.UseBackColor = true;
			this.xtraTabControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.xtraTabControl.Location = new System.Drawing.Point(131, 324);
			this.xtraTabControl.LookAndFeel.UseDefaultLookAndFeel = false;
			this.xtraTabControl.LookAndFeel.UseWindowsXPTheme = true;
			this.xtraTabControl.Name = "xtraTabControl";
			this.xtraTabControl.SelectedTabPage = this.xtraTabPage_InOut;
			this.xtraTabControl.Size = new System.Drawing.Size(512, 129);
			this.xtraTabControl.TabIndex = 1;
			this.xtraTabControl.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage_InOut,
            this.xtraTabPage_Transfer});
			// 
			// xtraTabPage_InOut
			// 
			this.xtraTabPage_InOut.Controls.Add(this.memoExEdit_Memo);
			this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_SubCategory);
			this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_Category);
			this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_User);
			this.xtraTabPage_InOut.Controls.Add(this.labelControl10);
			this.xtraTabPage_InOut.Controls.Add(this.labelControl13);
			this.xtraTabPage_InOut.Controls.Add(this.labelControl11);
			this.xtraTabPage_InOut.Controls.Add(this.labelControl12);
			this.xtraTabPage_InOut.Name = "xtraTabPage_InOut";
			this.xtraTabPage_InOut.Size = new System.Drawing.Size(504, 101);
			this.xtraTabPage_InOut.Text = "InOut";
			// 
			// memoExEdit_Memo
			// 
			this.memoExEdit_Memo.Location = new System.Drawing.Point(50, 58);
			this.memoExEdit_Memo.Name = "memoExEdit_Memo";
			this.memoExEdit_Memo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.memoExEdit_Memo.Properties.ShowIcon = false;
			this.memoExEdit_Memo.Size = new System.Drawing.Size(161, 20);
			this.memoExEdit_Memo.TabIndex = 1;
			// 
			// comboBoxEdit_SubCategory
			// 
			this.comboBoxEdit_SubCategory.Location = new System.Drawing.Point(310, 58);
			this.comboBoxEdit_SubCategory.Name = "comboBoxEdit_SubCategory";
			this.comboBoxEdit_SubCategory.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.comboBoxEdit_SubCategory.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.comboBoxEdit_SubCategory.Size = new System.Drawing.Size(161, 20);
			this.comboBoxEdit_SubCategory.TabIndex = 3;
			this.comboBoxEdit_SubCategory.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_SubCategory_SelectedIndexChanged);
			// 
			// comboBoxEdit_Category
			// 
			this.comboBoxEdit_Category.Location = new System.Drawing.Point(310, 24);
			this.comboBoxEdit_Category.Name = "comboBoxEdit_Category";
			this.comboBoxEdit_Category.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.comboBoxEdit_Category.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.comboBoxEdit_Category.Size = new System.Drawing.Size(161, 20);
			this.comboBoxEdit_Category.TabIndex = 2;
			this.comboBoxEdit_Category.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_Category_SelectedIndexChanged);
			// 
			// comboBoxEdit_User
			// 
			this.comboBoxEdit_User.Location = new System.Drawing.Point(50, 24);
			this.comboBoxEdit_User.Name = "comboBoxEdit_User";
			this.comboBoxEdit_User.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.comboBoxEdit_User.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.comboBoxEdit_User.Size = new System.Drawing.Size(161, 20);
			this.comboBoxEdit_User.TabIndex = 0;
			this.comboBoxEdit_User.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_User_SelectedIndexChanged);
			// 
			// xtraTabPage_Transfer
			// 
			this.xtraTabPage_Transfer.Controls.Add(this.txtAmount2);
			this.xtraTabPage_Transfer.Controls.Add(this.textEdit_Rate);
			this.xtraTabPage_Transfer.Controls.Add(this.memoExEdit_MemoTransfer);
			this.xtraTabPage_Transfer.Controls.Add(this.labelControl15);
			this.xtraTabPage_Transfer.Controls.Add(this.labelControl_Amount);
			this.xtraTabPage_Transfer.Controls.Add(this.labelControl_Rate);
			this.xtraTabPage_Transfer.Controls.Add(this.labelControl_Account);
			this.xtraTabPage_Transfer.Controls.Add(this.comboBoxEdit_AccountTo);
			this.xtraTabPage_Transfer.Name = "xtraTabPage_Transfer";
			this.xtraTabPage_Transfer.Size = new System.Drawing.Size(504, 101);
			this.xtraTabPage_Transfer.Text = "Transfer";
			// 
			// txtAmount2
			// 
			this.txtAmount2.Location = new System.Drawing.Point(348, 15);
			this.txtAmount2.Name = "txtAmount2";
			this.txtAmount2.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.txtAmount2.Properties.Mask.EditMask = "c";
			this.txtAmount2.Properties.Mask.UseMaskAsDisplayFormat = true;
			this.txtAmount2.Size = new System.Drawing.Size(142, 20);
			this.txtAmount2.TabIndex = 17;
			this.txtAmount2.Visible = false;
			// 
			// textEdit_Rate
			// 
			this.textEdit_Rate.Location = new System.Drawing.Point(348, 56);
			this.textEdit_Rate.Name = "textEdit_Rate";
			this.textEdit_Rate.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.textEdit_Rate.Size = new System.Drawing.Size(142, 20);
			this.textEdit_Rate.TabIndex = 16;
			this.textEdit_Rate.Visible = false;
			// 
			// memoExEdit_MemoTransfer
			// 
			this.memoExEdit_MemoTransfer.Location = new System.Drawing.Point(92, 55);
			this.memoExEdit_MemoTransfer.Name = "memoExEdit_MemoTransfer";
			this.memoExEdit_MemoTransfer.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.memoExEdit_MemoTransfer.Properties.ShowIcon = false;
			this.memoExEdit_MemoTransfer.Size = new System.Drawing.Size(142, 20);
			this.memoExEdit_MemoTransfer.TabIndex = 1;
			// 
			// labelControl15
			// 
			this.labelControl15.Location = new System.Drawing.Point(11, 59);
			this.labelControl15.Name = "labelControl15";
			this.labelControl15.Size = new System.Drawing.Size(28, 13);
			this.labelControl15.TabIndex = 1;
			this.labelControl15.Text = "Notiz:";
			// 
			// labelControl_Amount
			// 
			this.labelControl_Amount.Location = new System.Drawing.Point(253, 18);
			this.labelControl_Amount.Name = "labelControl_Amount";
			this.labelControl_Amount.Size = new System.Drawing.Size(36, 13);
			this.labelControl_Amount.TabIndex = 1;
			this.labelControl_Amount.Text = "Betrag:";
			this.labelControl_Amount.Visible = false;
			// 
			// labelControl_Rate
			// 
			this.labelControl_Rate.Location = new System.Drawing.Point(253, 59);
			this.labelControl_Rate.Name = "labelControl_Rate";
			this.labelControl_Rate.Size = new System.Drawing.Size(89, 13);
			this.labelControl_Rate.TabIndex = 1;
			this.labelControl_Rate.Text = "Umrechnungskurs:";
			this.labelControl_Rate.Visible = false;
			// 
			// labelControl_Account
			// 
			this.labelControl_Account.Location = new System.Drawing.Point(11, 18);
			this.labelControl_Account.Name = "labelControl_Account";
			this.labelControl_Account.Size = new System.Drawing.Size(75, 13);
			this.labelControl_Account.TabIndex = 1;
			this.labelControl_Account.Text = "Quell/Zielkonto:";
			// 
			// comboBoxEdit_AccountTo
			// 
			this.comboBoxEdit_AccountTo.Location = new System.Drawing.Point(92, 15);
			this.comboBoxEdit_AccountTo.Name = "comboBoxEdit_AccountTo";
			this.comboBoxEdit_AccountTo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.comboBoxEdit_AccountTo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.comboBoxEdit_AccountTo.Size = new System.Drawing.Size(142, 20);
			this.comboBoxEdit_AccountTo.TabIndex = 0;
			this.comboBoxEdit_AccountTo.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_AccountTo_SelectedIndexChanged);
			// 
			// pictureBox_VZweck
			// 
			this.pictureBox_VZweck.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox_VZweck.Cursor = System.Windows.Forms.Cursors.Hand;
			this.pictureBox_VZweck.Image = global::Obrotia.MoneyManager.Properties.Resources.Add_Blue16;
			this.pictureBox_VZweck.Location = new System.Drawing.Point(99, 74);
			this.pictureBox_VZweck.Name = "pictureBox_VZweck";
			this.pictureBox_VZweck.Size = new System.Drawing.Size(16, 16);
			this.pictureBox_VZweck.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox_VZweck.TabIndex = 8;
			this.pictureBox_VZweck.TabStop = false;
			this.pictureBox_VZweck.Click += new System.EventHandler(this.pictureBox_VZweck_Click);
			// 
			// toolTip1
			// 
			this.toolTip1.AutoPopDelay = 10000;
			this.toolTip1.BackColor = System.Drawing.SystemColors.GradientActiveCaption;
			this.toolTip1.InitialDelay = 500;
			this.toolTip1.IsBalloon = true;
			this.toolTip1.ReshowDelay = 100;
			this.toolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info;
			this.toolTip1.ToolTipTitle = "Vorlage erstellen";
			// 
			// pictureBox_Bank
			// 
			this.pictureBox_Bank.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox_Bank.Cursor = System.Windows.Forms.Cursors.Hand;
			this.pictureBox_Bank.Image = global::Obrotia.MoneyManager.Properties.Resources.Add_Blue16;
			this.pictureBox_Bank.Location = new System.Drawing.Point(99, 187);
			this.pictureBox_Bank.Name = "pictureBox_Bank";
			this.pictureBox_Bank.Size = new System.Drawing.Size(16, 16);
			this.pictureBox_Bank.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox_Bank.TabIndex = 8;
			this.pictureBox_Bank.TabStop = false;
			this.pictureBox_Bank.Click += new System.EventHandler(this.pictureBox_Bank_Click);
			// 
			// linkLabel_VZweck
			// 
			this.linkLabel_VZweck.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_VZweck.Cursor = System.Windows.Forms.Cursors.Hand;
			this.linkLabel_VZweck.Location = new System.Drawing.Point(10, 74);
			this.linkLabel_VZweck.Name = "linkLabel_VZweck";
			this.linkLabel_VZweck.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.linkLabel_VZweck.Size = new System.Drawing.Size(83, 32);
			this.linkLabel_VZweck.TabIndex = 9;
			this.linkLabel_VZweck.TabStop = true;
			this.linkLabel_VZweck.Text = "Vorlage erstellen";
			this.linkLabel_VZweck.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_VZweck_LinkClicked);
			// 
			// linkLabel_Bank
			// 
			this.linkLabel_Bank.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Bank.Cursor = System.Windows.Forms.Cursors.Hand;
			this.linkLabel_Bank.Location = new System.Drawing.Point(10, 185);
			this.linkLabel_Bank.Name = "linkLabel_Bank";
			this.linkLabel_Bank.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
			this.linkLabel_Bank.Size = new System.Drawing.Size(83, 32);
			this.linkLabel_Bank.TabIndex = 9;
			this.linkLabel_Bank.TabStop = true;
			this.linkLabel_Bank.Text = "Vorlage erstellen";
			this.linkLabel_Bank.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Bank_LinkClicked);
			// 
			// AssignOnlineTransaction
			// 
			this.Appearance.BackColor = System.Drawing.Color.White;
			this.Appearance.Options.UseBackColor = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(763, 494);
			this.Controls.Add(this.linkLabel_Bank);
			this.Controls.Add(this.linkLabel_VZweck);
			this.Controls.Add(this.pictureBox_Bank);
			this.Controls.Add(this.pictureBox_VZweck);
			this.Controls.Add(this.xtraTabControl);
			this.Controls.Add(this.labelControl_Purpose);
			this.Controls.Add(this.labelControl_TypeCode);
			this.Controls.Add(this.labelControl_Type);
			this.Controls.Add(this.labelControl_ValueDate);
			this.Controls.Add(this.labelControl_Value);
			this.Controls.Add(this.labelControl_BookingDate);
			this.Controls.Add(this.radioGroup_Selection);
			this.Controls.Add(this.groupControl1);
			this.Controls.Add(this.labelControl9);
			this.Controls.Add(this.labelControl7);
			this.Controls.Add(this.labelControl4);
			this.Controls.Add(this.labelControl3);
			this.Controls.Add(this.labelControl2);
			this.Controls.Add(this.labelControl1);
			this.Controls.Add(this.simpleButton2);
			this.Controls.Add(this.simpleButton1);
			this.Controls.Add(this.pictureBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AssignOnlineTransaction";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Buchungszuordnung";
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControl1)).EndInit();
			this.groupControl1.ResumeLayout(false);
			this.groupControl1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.radioGroup_Selection.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.xtraTabControl)).EndInit();
			this.xtraTabControl.ResumeLayout(false);
			this.xtraTabPage_InOut.ResumeLayout(false);
			this.xtraTabPage_InOut.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.memoExEdit_Memo.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_SubCategory.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Category.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_User.Properties)).EndInit();
			this.xtraTabPage_Transfer.ResumeLayout(false);
			this.xtraTabPage_Transfer.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.txtAmount2.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.textEdit_Rate.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.memoExEdit_MemoTransfer.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_AccountTo.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox_VZweck)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox_Bank)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion Vom Designer generiert
	}
}

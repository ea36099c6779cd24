/*
 * A modal dialog that creates a new money transaction or edits an existing one. An embedded
 * AddEditTransaction control holds the transaction fields and a separate editor holds the date.
 * The constructor loads the stored transaction when given a non-empty ID, sets translated captions
 * and collects stored bookings of the same type to offer as templates. On OK the date is checked
 * against the opening transaction of the account, and for transfers also of the payee account. The
 * opening transactions can be backdated, the entry can be saved as a named booking, and the
 * transaction is stored and exposed through Result.
 */
#region Using Directives
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.Properties;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraEditors;
using Obrotia.MoneyManager.Transactions;
using DevExpress.XtraEditors.DXErrorProvider;

#endregion

namespace Obrotia.MoneyManager {
  public class ManageTransaction : DevExpress.XtraEditors.XtraForm {
    /// <summary>
    /// The empty GUID string marks a new transaction; the value is copied into the saved
    /// transaction's ID in btnOK_Click.
    /// </summary>
    string transactionID = Guid.Empty.ToString();
    /// <summary>
    /// True when an existing transaction is edited; the save-as-booking option is then hidden and
    /// ignored on OK.
    /// </summary>
    bool edit;
    /// <summary>
    /// Assigned only in btnOK_Click just before the final save, so it stays null after Cancel or a
    /// rejected input.
    /// </summary>
    Obrotia.MoneyManager.BO.Transaction result;
    /// <summary>
    /// Stays null for Special transactions, because the constructor returns before filling it; the
    /// template link handler checks for that.
    /// </summary>
    List<Booking> possibleBookings;
    TransactionType transactionType = TransactionType.Transfer;

    #region constructor

    /// <summary>
    /// transactionID may be null or empty for a new entry; selectedAccountID is passed unchanged to
    /// the editor control.
    /// </summary>
    public ManageTransaction(string transactionID, TransactionType transactionType, String selectedAccountID) {
      InitializeComponent();
      this.transactionType = transactionType;

      // A null or empty ID becomes the empty GUID, which marks a new entry for the checks below.
      if (string.IsNullOrEmpty(transactionID))
        transactionID = Guid.Empty.ToString();
      this.transactionID = transactionID;

      // Any non-empty ID switches to edit mode.
      if (transactionID != Guid.Empty.ToString()) {
        edit = true;        
        checkEdit_SaveBooking.Visible = false;
      }

      try {        
        // The Save-as-booking box starts in the state of the profile's AutomaticBooking setting.
        if (DBManager.Instance.Profile.AutomaticBooking) {
          checkEdit_SaveBooking.Checked = true;
        } else { 
          checkEdit_SaveBooking.Checked = false;
        }
        
        #region fill data
        // A freshly constructed Transaction supplies the defaults for a new entry.
        Obrotia.MoneyManager.BO.Transaction transaction = new Obrotia.MoneyManager.BO.Transaction();
        if (transactionID != Guid.Empty.ToString())
          transaction = DALManager.GetTransaction(transactionID);

        // For transfers, a record with a positive amount is replaced by the complementary record
        // from DALManager before loading, so the editor is filled from that side.
        if ((transactionType == TransactionType.Transfer) &&
            (transaction.Amount > 0))
          transaction = DALManager.getComplementaryTransaction(transaction);

        dtpDate.EditValue = transaction.Date;

        addEditTransaction.LoadValues(transactionType, transaction.AccountID, transaction.Number, transaction.CategoryName,
                                         transaction.SubCategoryName, transaction.PayeeName, transaction.Memo, transaction.Amount, transaction.Amount2, selectedAccountID);
        #endregion

      } catch (Exception ex) {
        // The exception is logged and rethrown, so construction fails instead of showing a
        // half-filled form.
        MyLog.Logging.Log("ManageTransaction.RefreshData", ex.Message ,ex.StackTrace);
        throw;
      }

      #region translation
      // Special and any other unlisted type fall through to the generic title.
      switch (transactionType) {
        case TransactionType.Deposit:
          this.Text = Config.Language.GetTranslation("Mainform.btnAddDepositTransaction","Add Deposit Transaction");
          break;
        case TransactionType.Payment:
          this.Text = Config.Language.GetTranslation("Mainform.btnAddPaymentTransaction", "Add Payment Transaction");
          break;
        case TransactionType.Transfer:
          this.Text = Config.Language.GetTranslation("Mainform.btnAddTransferTransaction", "Add Transfer Transaction");
          break;
        default:
          this.Text = Config.Language.GetTranslation("ManageTransaction.Title","Manage Transaction");
          break;
      }    

      btnOK.Text = Config.Language.GetTranslation("Common.OK", "OK");
      btnCancel.Text = Config.Language.GetTranslation("Common.Cancel", "Cancel");
      lblDate.Text = Config.Language.GetTranslation("ManageTransaction.lblDate", "Date");
      checkEdit_SaveBooking.Text = Config.Language.GetTranslation("Transaction.SaveBooking","Save as booking");
      linkLabel_UseTemplate.Text = Config.Language.GetTranslation("Transaction.UseTemplate", "Use template");
      #endregion


      #region Templates
      // Special transactions get no templates. The early return also skips the template lookup
      // below.
      if (transactionType == TransactionType.Special) {
        linkLabel_UseTemplate.Visible = false;
        return;
      }

      // Transfer and Deposit each filter on their own type; every remaining type uses Payment
      // bookings.
      if (transactionType == TransactionType.Transfer) {        
        possibleBookings = DALManager.GetAllBookings().FindAll( p => p.TransactionType == TransactionType.Transfer );
      } else if (transactionType == TransactionType.Deposit) {        
        possibleBookings = DALManager.GetAllBookings().FindAll(p => p.TransactionType == TransactionType.Deposit);
      } else {        
        possibleBookings = DALManager.GetAllBookings().FindAll(p => p.TransactionType == TransactionType.Payment);
      }

      if (possibleBookings.Count == 0)
        linkLabel_UseTemplate.Visible = false;
      #endregion
    }
    #endregion

    #region private methods

    private void btnOK_Click(object sender, System.EventArgs e) {
      dxErrorProvider1.ClearErrors();
      // The flag is true only for a new entry with the box checked. A null result means the editor
      // rejected the input and the dialog stays open.
      Obrotia.MoneyManager.BO.Transaction transaction = addEditTransaction.FillTransaction(checkEdit_SaveBooking.Checked && ! edit);
      if (transaction == null)
        return;

      #region Transaction Date

      DateTime newDate = (DateTime) dtpDate.EditValue;

      // Without an opening transaction for the account, the date can't be validated, so an error
      // is shown on the date field.
      Obrotia.MoneyManager.BO.Transaction opening = DALManager.GetOpeningTransaction(transaction.AccountID);
      if (opening == null) {
        dxErrorProvider1.SetError(dtpDate, Config.Language.GetTranslation("Error.OpeningTransaction", "No opening transaction found! If this error occurs again, please contact the support!"));
        return;
      }

      DateTime openingDate = opening.Date;            

      // For transfers the later of the two opening dates is the limit. Example: account opened 1
      // Mar, payee account opened 5 Mar, so any date up to and including 5 Mar triggers the
      // prompt.
      Obrotia.MoneyManager.BO.Transaction openingPayee = null;
      // TransferTransaction. Check date of opening transaction also                              
      if (transaction.TransactionType == TransactionType.Transfer) {
        openingPayee = DALManager.GetOpeningTransaction(transaction.PayeeID);
        if (openingPayee != null) {
          if (openingPayee.Date > opening.Date) {
            openingDate = openingPayee.Date;
          }
        }
      }

      // Only calendar dates are compared, so a transaction on the opening day itself is rejected.
      if (newDate.Date <= openingDate.Date) {
        if (MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion,
                             String.Format(Config.Language.GetTranslation("TransactionDateError", "A transaction can only be created at least one day after the opening posting on {0}.\r\nShall the opening transaction be backdated?"), openingDate.ToShortDateString()),
                              Config.Language.GetTranslation("Yes", "Yes"),
                              Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) == DialogResult.OK) {

          // Only an opening that is not already before newDate is moved, and it goes to the day
          // before. Example: newDate 4 Mar 14:00 sets the opening to 3 Mar 14:00, because AddDays
          // keeps newDate's time.
          if (newDate.Date <= opening.Date.Date) {                                          
            opening.Date = newDate.AddDays(-1);
            try {
              DALManager.AddEditTransaction(opening);
              // Setting DialogResult and calling Close does not leave the method, so execution
              // continues to the booking and transaction saves below.
              DialogResult = DialogResult.OK;
              Close();
            } catch (Exception ex) {
              MyLog.Logging.Log("ManageTransaction.SaveOpeningData", ex.Message, ex.StackTrace);
              throw;
            }            
          } 

            // TransferTransaction. Check date of opening transaction also                              
            if (openingPayee != null) {              
              // The payee account's opening is moved the same way and independently of the
              // account's own opening.
              if (newDate.Date <= openingPayee.Date.Date) {                                
                openingPayee.Date = newDate.AddDays(-1);
                try {
                  DALManager.AddEditTransaction(openingPayee);
                  DialogResult = DialogResult.OK;
                  Close();
                } catch (Exception ex) {
                  MyLog.Logging.Log("ManageTransaction.SaveOpeningData", ex.Message, ex.StackTrace);
                  throw;
                }                
              }
            }                    
        } else {          
          // Answering No leaves the form open with an error naming the account's own opening date.
          dxErrorProvider1.SetError(dtpDate, String.Format(Config.Language.GetTranslation("TransactionDateError2", "Transaction have to be later then {0}."),  opening.Date.ToShortDateString()));
          return;
        }
      }
      #endregion      
      
      // For a new entry this writes the empty GUID string into the transaction's ID.
      transaction.ID = transactionID;
      transaction.Date = newDate;
      
      // A booking is saved only for a new entry with the box checked and a non-empty Number.
      if (!edit && checkEdit_SaveBooking.Checked && !string.IsNullOrEmpty(transaction.Number)) {
        List<Booking> bookings = DALManager.GetAllBookings();
        // Booking names are matched case-insensitively against the transaction Number.
        Booking booking = bookings.Find(p => p.Name.ToLower() == transaction.Number.ToLower());

        if (booking != null) {
          if (MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, String.Format(Config.Language.GetTranslation("Transaction.BookingExists", "Booking with the name {0} still exists. Do you want to override it?"), transaction.Number),
                        Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) != DialogResult.OK) {
            return;
          }
          // The existing booking is replaced by a fresh object that keeps only its ID, so any
          // field not assigned below is reset.
          string bookingID = booking.ID;
          booking = new Booking();
          booking.ID = bookingID;
        } else {
          booking = new Booking();
        }
        // The transaction Number serves as both the booking's name and its number.
        booking.Name = transaction.Number;
        booking.TransactionType = transaction.TransactionType;
        booking.AccountID = transaction.AccountID;
        booking.PayeeID = transaction.PayeeID;
        booking.CategoryID = transaction.CategoryID;
        booking.SubCategoryID = transaction.SubCategoryID;
        booking.Memo = transaction.Memo;
        booking.Number = transaction.Number;
        booking.Amount = transaction.Amount;
        booking.Amount2 = transaction.Amount2;

        try {
          DALManager.AddEditBooking(booking);
          DialogResult = DialogResult.OK;
          Close();
        } catch (Exception ex) {
          MyLog.Logging.Log("ManageBooking.SaveData", ex.Message, ex.StackTrace);
          throw;
        }
      }
      
      
      try {
        // Result is set before the save, so it already holds the transaction if AddEditTransaction
        // throws.
        result = transaction;
        DALManager.AddEditTransaction(transaction);
        DialogResult = DialogResult.OK;
        Close();
      } catch (Exception ex) {
        MyLog.Logging.Log("ManageTransaction.SaveData", ex.Message, ex.StackTrace);
        throw;
      }
    }

    private void btnCancel_Click(object sender, System.EventArgs e) {
      DialogResult = DialogResult.Cancel;
      Close();
    }

    /// <summary>
    /// Any date change clears every error on the form, including errors set by the OK checks.
    /// </summary>
    private void dtpDate_EditValueChanged(object sender, EventArgs e) {
      dxErrorProvider1.ClearErrors();
    }
    #endregion

    /// <summary>
    /// The transaction passed to the final save on OK, or null if no save was attempted.
    /// </summary>
    public Obrotia.MoneyManager.BO.Transaction Result {
      get { return result; }
    }

    /// <summary>
    /// possibleBookings is null for Special and may be empty otherwise; in both cases the click
    /// does nothing.
    /// </summary>
    private void linkLabel_UseTemplate_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e) {
      if ((possibleBookings != null) && (possibleBookings.Count > 0)) {
        TemplateSelection bookingSelection = new TemplateSelection(possibleBookings);

        if (bookingSelection.ShowDialog() == DialogResult.OK) {
          Obrotia.MoneyManager.BO.Booking selectedPayee = bookingSelection.Selection;
          
          // Only the editor fields are overwritten; the date and the stored transaction ID are
          // left unchanged.
          addEditTransaction.UpdateValues(transactionType, selectedPayee.AccountID, selectedPayee.Number, selectedPayee.CategoryName,
            selectedPayee.SubCategoryName, selectedPayee.PayeeName, selectedPayee.Memo, selectedPayee.Amount, selectedPayee.Amount2);
          // The box is cleared so that a template picked here is not saved again as a booking
          // unless the user checks it again.
          checkEdit_SaveBooking.Checked = false;          
        }
      }
    }

    #region Designer generierter Code

    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    private DevExpress.XtraEditors.SimpleButton btnCancel;
    private DevExpress.XtraEditors.SimpleButton btnOK;
    private AddEditTransaction addEditTransaction;
    private DevExpress.XtraEditors.DateEdit dtpDate;
    private DevExpress.XtraEditors.LabelControl lblDate;
    private System.Windows.Forms.PictureBox pictureBox1;
    private DevExpress.XtraEditors.CheckEdit checkEdit_SaveBooking;
    private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
    private System.Windows.Forms.LinkLabel linkLabel_UseTemplate;

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing) {
      // Only designer-created components are disposed here; the other controls are disposed by the
      // base form.
      if (disposing) {
        if(components != null) {
          components.Dispose();
        }
      }
      base.Dispose(disposing);
    }

    #endregion
    #region Windows Form Designer generated code
    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent() {
      this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
      this.btnOK = new DevExpress.XtraEditors.SimpleButton();
      this.dtpDate = new DevExpress.XtraEditors.DateEdit();
      this.lblDate = new DevExpress.XtraEditors.LabelControl();
      this.pictureBox1 = new System.Windows.Forms.PictureBox();
      this.checkEdit_SaveBooking = new DevExpress.XtraEditors.CheckEdit();
      this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
      this.linkLabel_UseTemplate = new System.Windows.Forms.LinkLabel();
      this.addEditTransaction = new Obrotia.MoneyManager.AddEditTransaction();
      ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties.VistaTimeProperties)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.checkEdit_SaveBooking.Properties)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
      this.SuspendLayout();
      // 
      // btnCancel
      // 
      this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.btnCancel.Location = new System.Drawing.Point(578, 279);
      this.btnCancel.Name = "btnCancel";
      this.btnCancel.Size = new System.Drawing.Size(75, 24);
      this.btnCancel.TabIndex = 4;
      this.btnCancel.Text = "Cancel";
      this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
      // 
      // btnOK
      // 
      this.btnOK.Location = new System.Drawing.Point(497, 279);
      this.btnOK.Name = "btnOK";
      this.btnOK.Size = new System.Drawing.Size(75, 24);
      this.btnOK.TabIndex = 3;
      this.btnOK.Text = "OK";
      this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
      // 
      // dtpDate
      // 
      this.dtpDate.EditValue = new System.DateTime(2009, 4, 6, 17, 5, 6, 584);
      this.dtpDate.Location = new System.Drawing.Point(445, 17);
      this.dtpDate.Name = "dtpDate";
      this.dtpDate.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
      this.dtpDate.Properties.VistaTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
      this.dtpDate.Size = new System.Drawing.Size(208, 20);
      this.dtpDate.TabIndex = 1;
      this.dtpDate.EditValueChanged += new System.EventHandler(this.dtpDate_EditValueChanged);
      // 
      // lblDate
      // 
      this.lblDate.Location = new System.Drawing.Point(365, 20);
      this.lblDate.Name = "lblDate";
      this.lblDate.Size = new System.Drawing.Size(23, 13);
      this.lblDate.TabIndex = 18;
      this.lblDate.Text = "Date";
      // 
      // pictureBox1
      // 
      this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
      this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.TransactionView;
      this.pictureBox1.Location = new System.Drawing.Point(12, 12);
      this.pictureBox1.Name = "pictureBox1";
      this.pictureBox1.Size = new System.Drawing.Size(32, 32);
      this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
      this.pictureBox1.TabIndex = 20;
      this.pictureBox1.TabStop = false;
      // 
      // checkEdit_SaveBooking
      // 
      this.checkEdit_SaveBooking.Location = new System.Drawing.Point(45, 277);
      this.checkEdit_SaveBooking.Name = "checkEdit_SaveBooking";
      this.checkEdit_SaveBooking.Properties.Caption = "Save as Booking";
      this.checkEdit_SaveBooking.Size = new System.Drawing.Size(415, 19);
      this.checkEdit_SaveBooking.TabIndex = 21;
      // 
      // dxErrorProvider1
      // 
      this.dxErrorProvider1.ContainerControl = this;
      // 
      // linkLabel_UseTemplate
      // 
      this.linkLabel_UseTemplate.AutoSize = true;
      this.linkLabel_UseTemplate.BackColor = System.Drawing.Color.Transparent;
      this.linkLabel_UseTemplate.Location = new System.Drawing.Point(59, 20);
      this.linkLabel_UseTemplate.Name = "linkLabel_UseTemplate";
      this.linkLabel_UseTemplate.Size = new System.Drawing.Size(70, 13);
      this.linkLabel_UseTemplate.TabIndex = 22;
      this.linkLabel_UseTemplate.TabStop = true;
      this.linkLabel_UseTemplate.Text = "Use template";
      this.linkLabel_UseTemplate.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_UseTemplate_LinkClicked);
      // 
      // addEditTransaction
      // 
      this.addEditTransaction.Appearance.BackColor = System.Drawing.Color.Transparent;
      this.addEditTransaction.Appearance.Options.UseBackColor = true;
      this.addEditTransaction.Location = new System.Drawing.Point(47, 50);
      this.addEditTransaction.LookAndFeel.SkinName = "McSkin";
      this.addEditTransaction.LookAndFeel.UseDefaultLookAndFeel = false;
      this.addEditTransaction.MaximumSize = new System.Drawing.Size(800, 250);
      this.addEditTransaction.MinimumSize = new System.Drawing.Size(624, 149);
      this.addEditTransaction.Name = "addEditTransaction";
      this.addEditTransaction.Size = new System.Drawing.Size(624, 217);
      this.addEditTransaction.TabIndex = 2;
      // 
      // ManageTransaction
      // 
      this.AcceptButton = this.btnOK;
      this.Appearance.BackColor = System.Drawing.Color.White;
      this.Appearance.Options.UseBackColor = true;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this.btnCancel;
      this.ClientSize = new System.Drawing.Size(672, 315);
      this.Controls.Add(this.linkLabel_UseTemplate);
      this.Controls.Add(this.checkEdit_SaveBooking);
      this.Controls.Add(this.pictureBox1);
      this.Controls.Add(this.dtpDate);
      this.Controls.Add(this.lblDate);
      this.Controls.Add(this.addEditTransaction);
      this.Controls.Add(this.btnCancel);
      this.Controls.Add(this.btnOK);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.LookAndFeel.SkinName = "McSkin";
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "ManageTransaction";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "ManageTransaction";
      ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties.VistaTimeProperties)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.checkEdit_SaveBooking.Properties)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();

    }
    #endregion
  }
}

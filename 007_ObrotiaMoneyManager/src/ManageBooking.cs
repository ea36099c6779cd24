/*
 * A dialog that creates or edits a named booking template, filled through an embedded
 * AddEditTransaction control. The constructor loads the booking by ID, where the empty-Guid string
 * means a new booking, and pre-fills the control with it. On OK, the name is checked. For a new
 * booking, it looks for an existing booking with the same name, ignoring case, and asks whether to
 * override it. The transaction fields are then copied into the booking, which is saved through
 * DALManager.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;

namespace Obrotia.MoneyManager
{
    public class ManageBooking : XtraForm
    {
        #region Fields
        /// <summary>
        /// This holds the booking being edited. An ID equal to the empty-Guid string marks a
        /// booking that has not been stored yet.
        /// </summary>
        private Booking booking;
        #endregion

        #region Windows-Form-Designer

        private System.ComponentModel.IContainer components;
        SimpleButton btnCancel;
        SimpleButton btnOK;
        AddEditTransaction addEditTransaction;
       
        #endregion

        Label lblBookingName;
        TextEdit txtBookingName;
        DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider error;

        PictureBox pictureBox1;

        public ManageBooking(string bookingID, TransactionType transactionType)
        {
            // This must run first, because every control used below is created here.
            InitializeComponent();

            
            booking = new Booking();

            try
            {
                if (bookingID != Guid.Empty.ToString())
                {
                    booking = DAL.DALManager.GetBooking(bookingID);

                }
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("Managebooking.RefreshData", ex.Message, ex.StackTrace);
                // The error is logged and rethrown, so a failed load makes the form's construction
                // fail.
                throw;
            }

            txtBookingName.Text = booking.Name;

            // Category, subcategory and payee are passed by name here, while OK later copies them
            // back as IDs from the filled transaction.
            addEditTransaction.LoadValues
                (transactionType,
                   booking.AccountID,
                   booking.Number,
                   booking.CategoryName,
                   booking.SubCategoryName,
                   booking.PayeeName,
                   booking.Memo,
                   booking.Amount,
                    booking.Amount2,
                   null);

            //localiziation
            this.Text = Config.Language.GetTranslation("ManageBookings.Title", "Manage Templates");
            btnOK.Text = Config.Language.GetTranslation("Common.OK", "OK");
            btnCancel.Text = Config.Language.GetTranslation("Common.Cancel", "Cancel");
            lblBookingName.Text = Config.Language.GetTranslation("ManageBooking.lblBookingName", "Name");

            try
            {
                // Any exception from clearing or setting the hints is swallowed, so the form still
                // opens.
                clearErrors();
            }
            catch (Exception)
            {
                //discard
            }
        }

        /// <summary>
        /// clears all errors
        /// </summary>
        private void clearErrors()
        {
            error.ClearErrors();

            // With help enabled, the name box gets an informational hint, not an error.
            if (DAL.DBManager.Instance.Profile.ShowHelp)
            {
                error.SetError(txtBookingName, Config.Language.GetTranslation("Transaction.BookingName", "Name of this booking"),
                                 DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
            }
        }

        #region eventhandler
        /// <summary>
        /// OK button
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            bool hasErrors = false;

            clearErrors();

            //check if input is ok
            if (txtBookingName.Text.Length == 0)
            {
                error.SetError(txtBookingName, Config.Language.GetTranslation("Transaction.ProvideName", "Please provide a booking name"));
                hasErrors = true;
            }

            // An empty name stops here and leaves the form open with the error shown.
            if (hasErrors) return;

            //if booking is new, we do not know if name is the actual id, so perf id look for id to decide if we
            //perform a save or a create operation
            if (booking.ID == Guid.Empty.ToString())
            {
                //search if that booking already exists

                booking = DAL.DALManager.GetAllBookings().Find(p => p.Name.ToLower() == txtBookingName.Text.ToLower());
                // Find returns null when no booking has this name.
                if (booking != null)
                {
                    //if yes, the ID is used ;(overwrite question)

                    if (
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion,
                                             string.Format(
                                                 Config.Language.GetTranslation("Transaction.BookingExists",
                                                                                "Booking with the name {0} still exists. Do you want to override it?"),
                                                 txtBookingName.Text),
                                             Config.Language.GetTranslation("Yes", "Yes"),
                                             Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) !=
                        DialogResult.OK)
                    {
                        //create new booking - perform save as
                        booking = new Booking();
                        // Declining leaves a blank booking and sets hasErrors, so the return below
                        // keeps the dialog open. A later OK repeats the name lookup.
                        hasErrors = true;
                    }
                    else
                    {
                        //save id for updating existing
                        string id = booking.ID;
                        booking = new Booking(); //-> create new shell
                        // The fresh shell keeps only the existing ID, so every other field is
                        // taken from the dialog below.
                        booking.ID = id; //-> because the old ID passed
                    }
                }
                else
                {
                    //if no, save as new
                    booking = new Booking();
                }
            }


            if (hasErrors) return;

            //create transaction via helper method
            Transaction transaction = addEditTransaction.FillTransaction(false);
            // A null transaction leaves the dialog open without saving.
            if (transaction == null) return;


            //get booking from source transaction of the dialog

            booking.Name = txtBookingName.Text;
            booking.TransactionType = transaction.TransactionType;
            booking.AccountID = transaction.AccountID;
            booking.PayeeID = transaction.PayeeID;
            booking.CategoryID = transaction.CategoryID;
            booking.SubCategoryID = transaction.SubCategoryID;
            booking.Memo = transaction.Memo;
            booking.Number = transaction.Number;
            booking.Amount = transaction.Amount;
            booking.Amount2 = transaction.Amount2;


            try
            {
                // The dialog closes with OK only after the save succeeds. A failure is logged and
                // rethrown.
                DAL.DALManager.AddEditBooking(booking);
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("ManageBooking.SaveData", ex.Message, ex.StackTrace);
                throw;
            }
        }


        /// <summary>
        /// cancel button
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void txtBookingName_Leave(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(txtBookingName.Text))
            {
                clearErrors();
            }

            // The name is copied into the memo each time the name box loses focus, even when it is
            // empty.
            addEditTransaction.SetMemoValue(txtBookingName.Text);

        }
        #endregion eventhandler

        #region layout
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows-Form-Designer-Code

        /// <summary>
        /// This sets OK as the AcceptButton and Cancel as the CancelButton, so Enter triggers OK
        /// and Esc cancels.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnOK = new DevExpress.XtraEditors.SimpleButton();
            this.lblBookingName = new System.Windows.Forms.Label();
            this.txtBookingName = new DevExpress.XtraEditors.TextEdit();
            this.error = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.addEditTransaction = new AddEditTransaction();
            ((System.ComponentModel.ISupportInitialize)(this.txtBookingName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(599, 302);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 24);
            this.btnCancel.TabIndex = 16;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(508, 302);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 24);
            this.btnOK.TabIndex = 15;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // lblBookingName
            // 
            this.lblBookingName.AutoSize = true;
            this.lblBookingName.BackColor = System.Drawing.Color.Transparent;
            this.lblBookingName.Location = new System.Drawing.Point(60, 25);
            this.lblBookingName.Name = "lblBookingName";
            this.lblBookingName.Size = new System.Drawing.Size(34, 13);
            this.lblBookingName.TabIndex = 21;
            this.lblBookingName.Text = "Name";
            // 
            // txtBookingName
            // 
            this.txtBookingName.Location = new System.Drawing.Point(122, 22);
            this.txtBookingName.Name = "txtBookingName";
            this.txtBookingName.Size = new System.Drawing.Size(208, 20);
            this.txtBookingName.TabIndex = 22;
            this.txtBookingName.Leave += new System.EventHandler(this.txtBookingName_Leave);
            // 
            // error
            // 
            this.error.ContainerControl = this;
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Address_Book;
            this.pictureBox1.Location = new System.Drawing.Point(12, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(28, 28);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 23;
            this.pictureBox1.TabStop = false;
            // 
            // addEditTransaction
            // 
            this.addEditTransaction.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.addEditTransaction.Appearance.Options.UseBackColor = true;
            this.addEditTransaction.Location = new System.Drawing.Point(45, 57);
            this.addEditTransaction.LookAndFeel.SkinName = "McSkin";
            this.addEditTransaction.MaximumSize = new System.Drawing.Size(900, 250);
            this.addEditTransaction.MinimumSize = new System.Drawing.Size(624, 149);
            this.addEditTransaction.Name = "addEditTransaction";
            this.addEditTransaction.Size = new System.Drawing.Size(629, 230);
            this.addEditTransaction.TabIndex = 20;
            // 
            // ManageBooking
            // 
            this.AcceptButton = this.btnOK;
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(695, 341);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.txtBookingName);
            this.Controls.Add(this.lblBookingName);
            this.Controls.Add(this.addEditTransaction);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.LookAndFeel.SkinName = "McSkin";
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ManageBooking";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ManageTransaction";
            ((System.ComponentModel.ISupportInitialize)(this.txtBookingName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        #endregion

    }

}

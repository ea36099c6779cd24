/*
 * Modal WinForms dialog that asks for the old password and the new one twice, optionally showing a
 * contact's name, bank code and user ID in read-only fields. Callers set the length limits and
 * labels, then call ShowDialog with a contact. The controls are built in code using a running
 * vertical offset. The OK button is enabled by _AcceptAble on every text change, judging lengths
 * only, while the click handler does the full checks and is the only place that sets
 * DialogResult.OK.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Banks;

namespace Galvira.FinTS.Admin
{
    /// <summary>
    /// System.Windows.Forms.Form derived <c>FinChangePasswordForm</c>
    /// </summary>
    public class FinChangePasswordForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Minimum length for both passwords, used by _AcceptAble and OKButton_Click; the two
        /// length setters keep it no larger than the text boxes' MaxLength.
        /// </summary>
        private int m_nPasswordMinLength;
        private bool m_fPasswordNumeric;
        private System.Windows.Forms.Label m_aHeadingLabel;
        private System.Windows.Forms.Label m_aPromptLabel;
        private System.Windows.Forms.Label m_aContactNameLabel;
        private System.Windows.Forms.TextBox m_aContactNameTextBox;
        private System.Windows.Forms.Label m_aBankCodeLabel;
        private System.Windows.Forms.TextBox m_aBankCodeTextBox;
        private System.Windows.Forms.Label m_aUserLabel;
        private System.Windows.Forms.TextBox m_aUserTextBox;
        private System.Windows.Forms.Label m_aOldPasswordLabel;
        private System.Windows.Forms.TextBox m_aOldPasswordTextBox;
        private System.Windows.Forms.Label m_aNewPasswordLabel;
        private System.Windows.Forms.TextBox m_aNewPasswordTextBox;
        private System.Windows.Forms.Label m_aRepeatLabel;
        private System.Windows.Forms.TextBox m_aRepeatTextBox;
        private System.Windows.Forms.Panel m_aPanel;
        private System.Windows.Forms.Button m_aOKButton;
        private System.Windows.Forms.Button m_aCancelButton;

        /// <summary>
        /// fContactDetails decides once whether the three read-only contact rows are laid out and
        /// added to the form.
        /// </summary>
        public FinChangePasswordForm(string sCaption, bool fContactDetails)
        {
            _InitializeComponent(sCaption, fContactDetails);
        }

        public string Heading
        {
            get { return m_aHeadingLabel.Text; }
            set { m_aHeadingLabel.Text = value; }
        }

        public string Prompt
        {
            get { return m_aPromptLabel.Text; }
            set { m_aPromptLabel.Text = value; }
        }

        public int PasswordMinLength
        {
            set
            {
                // The range is 0 to 256. If the new minimum exceeds the current maximum, all three
                // boxes' MaxLength is raised to it, so a password of minimum length can still be
                // typed; for example, a minimum of 12 with a maximum of 8 sets the maximum to 12.
                if (value < 0 || value > 256) throw new ArgumentOutOfRangeException();
                m_nPasswordMinLength = value;
                if (m_nPasswordMinLength > m_aOldPasswordTextBox.MaxLength)
                {
                    m_aOldPasswordTextBox.MaxLength = m_nPasswordMinLength;
                    m_aNewPasswordTextBox.MaxLength = m_nPasswordMinLength;
                    m_aRepeatTextBox.MaxLength      = m_nPasswordMinLength;
                }
                // Re-evaluated here because a new minimum can enable or disable OK without any
                // text change.
                _AcceptAble();
            }
            get
            {
                return m_nPasswordMinLength;
            }
        }

        public int PasswordMaxLength
        {
            set
            {
                if (value < 0 || value > 256) throw new ArgumentOutOfRangeException();
                m_aOldPasswordTextBox.MaxLength = value;
                m_aNewPasswordTextBox.MaxLength = value;
                m_aRepeatTextBox.MaxLength      = value;
                // Keeps the minimum within the maximum: setting a maximum of 8 while the minimum
                // is 10 lowers the minimum to 8.
                if (m_nPasswordMinLength > value) m_nPasswordMinLength = value;
                _AcceptAble();
            }
            get
            {
                // All three boxes share one MaxLength, so the old-password box stands for them.
                return m_aOldPasswordTextBox.MaxLength;
            }
        }

        public bool PasswordNumeric
        {
            set { m_fPasswordNumeric = value; }
            get { return m_fPasswordNumeric; }
        }

        public string OldPasswordLabel
        {
            set { m_aOldPasswordLabel.Text = value; }
            get { return m_aOldPasswordLabel.Text; }
        }

        public string NewPasswordLabel
        {
            set { m_aNewPasswordLabel.Text = value; }
            get { return m_aNewPasswordLabel.Text; }
        }

        public string OldPassword
        {
            set { m_aOldPasswordTextBox.Text = value; }
            get { return m_aOldPasswordTextBox.Text; }
        }

        public string NewPassword
        {
            set { m_aNewPasswordTextBox.Text = value; }
            get { return m_aNewPasswordTextBox.Text; }
        }

        public DialogResult ShowDialog(FinContact aContact)
        {
            // A null contact clears the detail fields, so values from an earlier call are not
            // shown.
            if (aContact != null)
            {
                m_aContactNameTextBox.Text = aContact.ContactName;
                m_aBankCodeTextBox.Text    = aContact.BankCode;
                m_aUserTextBox.Text        = aContact.UserID;
            }
            else
            {
                m_aContactNameTextBox.Text = null;
                m_aBankCodeTextBox.Text    = null;
                m_aUserTextBox.Text        = null;
            }
            // Recomputed before showing, since limits may have changed after the last text event.
            _AcceptAble();
            return this.ShowDialog();
        }

        /// <summary>
        /// Lays out rows top-down from y 120. The contact block adds 32, 32 and 40, so password
        /// rows start at 224 with details and at 120 without. After the repeat row nTop is 326 or
        /// 222, and the client height is nTop plus 56 for the docked button panel. MinimumSize then
        /// makes that the smallest size. OK has DialogResult.None, so the click handler decides
        /// when to close, and the event handlers are attached only after layout resumes.
        /// </summary>
        void _InitializeComponent(string sCaption, bool fContactDetails)
		{
            m_aHeadingLabel         = new System.Windows.Forms.Label();
            m_aPromptLabel          = new System.Windows.Forms.Label();
            m_aContactNameLabel     = new System.Windows.Forms.Label();
            m_aContactNameTextBox   = new System.Windows.Forms.TextBox();
            m_aBankCodeLabel        = new System.Windows.Forms.Label();
            m_aBankCodeTextBox      = new System.Windows.Forms.TextBox();
            m_aUserLabel            = new System.Windows.Forms.Label();
            m_aUserTextBox          = new System.Windows.Forms.TextBox();
            m_aOldPasswordLabel     = new System.Windows.Forms.Label();
            m_aOldPasswordTextBox   = new System.Windows.Forms.TextBox();
            m_aNewPasswordLabel     = new System.Windows.Forms.Label();
            m_aNewPasswordTextBox   = new System.Windows.Forms.TextBox();
            m_aRepeatLabel          = new System.Windows.Forms.Label();
            m_aRepeatTextBox        = new System.Windows.Forms.TextBox();
            m_aPanel                = new System.Windows.Forms.Panel();
            m_aOKButton             = new System.Windows.Forms.Button();
            m_aCancelButton         = new System.Windows.Forms.Button();
            m_aPanel.SuspendLayout();
            this.SuspendLayout();

            this.Font            = FinUI.FormFont;
            this.ForeColor       = FinUI.FormTextColor;
            this.BackColor       = FinUI.FormFillColor;
            this.FormBorderStyle = FormBorderStyle.Sizable;
            this.ControlBox      = false;
            this.ShowInTaskbar   = false;
            this.Text            = sCaption;
            this.SizeGripStyle   = SizeGripStyle.Hide;
            this.StartPosition   = FormStartPosition.CenterParent;
            this.AcceptButton    = m_aOKButton;
            this.CancelButton    = m_aCancelButton;

            //
            // m_aHeadingLabel
            //
            m_aHeadingLabel.Font     = FinUI.HeadingTextFont;
            m_aHeadingLabel.ForeColor= FinUI.HeadingTextColor;
            m_aHeadingLabel.Text     = "Passwort ändern";
            m_aHeadingLabel.Bounds = new Rectangle(16, 16, 384, 24);
            m_aHeadingLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            //
            // m_aPromptLabel
            //
            m_aPromptLabel.Font = FinUI.FormFont;
            m_aPromptLabel.ForeColor = FinUI.BodyTextColor;
            m_aPromptLabel.Text = "Bitte geben Sie das alte und zwei mal das gewünschte neue Passwort für den angezeigten Bankzugang ein und klicken Sie auf [OK].";
            m_aPromptLabel.Bounds = new Rectangle(16, 48, 384, 56);
            m_aPromptLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            int nTop = 120;

            if (fContactDetails)
            {
                // 
                // m_aContactNameLabel
                // 
                m_aContactNameLabel.Font      = FinUI.FormFont;
                m_aContactNameLabel.ForeColor = FinUI.LabelColor;
                m_aContactNameLabel.Text      = "Bankzugang:";
                m_aContactNameLabel.TextAlign = ContentAlignment.MiddleRight;
                m_aContactNameLabel.Bounds = new Rectangle(16, nTop, 128, 21);

                // 
                // m_aContactNameTextBox
                // 
                m_aContactNameTextBox.Font      = FinUI.FormFont;
                m_aContactNameTextBox.ForeColor = FinUI.ControlForeColor;
                m_aContactNameTextBox.ReadOnly  = true;
                m_aContactNameTextBox.Bounds = new Rectangle(160, nTop, 240, 21);
                m_aContactNameTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                m_aContactNameTextBox.TabIndex = 5;

                nTop += 32;

                // 
                // m_aBankCodeLabel
                // 
                m_aBankCodeLabel.Font      = FinUI.FormFont;
                m_aBankCodeLabel.ForeColor = FinUI.LabelColor;
                m_aBankCodeLabel.Text = "Bankleitzahl:";
                m_aBankCodeLabel.TextAlign = ContentAlignment.MiddleRight;
                m_aBankCodeLabel.Bounds = new Rectangle(16, nTop, 128, 21);

                // 
                // m_aBankCodeTextBox
                // 
                m_aBankCodeTextBox.Font      = FinUI.FormFont;
                m_aBankCodeTextBox.ForeColor = FinUI.ControlForeColor;
                m_aBankCodeTextBox.ReadOnly  = true;
                m_aBankCodeTextBox.Bounds = new Rectangle( 160, nTop, 240, 21);
                m_aBankCodeTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                m_aBankCodeTextBox.TabIndex = 6;

                nTop += 32;

                // 
                // m_aUserLabel
                // 
                m_aUserLabel.Font      = FinUI.FormFont;
                m_aUserLabel.ForeColor = FinUI.LabelColor;
                m_aUserLabel.Text      = "Benutzerkennung:";
                m_aUserLabel.TextAlign = ContentAlignment.MiddleRight;
                m_aUserLabel.Bounds = new Rectangle(16, nTop, 128, 21);

                // 
                // m_aUserTextBox
                // 
                m_aUserTextBox.Font      = FinUI.FormFont;
                m_aUserTextBox.ForeColor = FinUI.ControlForeColor;
                m_aUserTextBox.ReadOnly  = true;
                m_aUserTextBox.Bounds = new Rectangle(160, 184, 240, 21);
                m_aUserTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                m_aUserTextBox.TabIndex = 7;

                
                nTop += 40;

            } // fContactDetails

            // 
            // m_aOldPasswordLabel
            // 
            m_aOldPasswordLabel.Font      = FinUI.FormFont;
            m_aOldPasswordLabel.ForeColor = FinUI.LabelColor;
            m_aOldPasswordLabel.Text = "Altes Passwort::";
            m_aOldPasswordLabel.TextAlign = ContentAlignment.MiddleRight;
            m_aOldPasswordLabel.Bounds = new Rectangle(16, nTop, 128, 21);

            // 
            // m_aOldPasswordTextBox
            // 
            m_aOldPasswordTextBox.Font          = FinUI.FormFont;
            m_aOldPasswordTextBox.ForeColor     = FinUI.ControlForeColor;
            m_aOldPasswordTextBox.PasswordChar  = '●';
            m_aOldPasswordTextBox.Bounds = new Rectangle(160, nTop, 240, 21);
            m_aOldPasswordTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            m_aOldPasswordTextBox.TabIndex = 1;

            nTop += 32;

            // 
            // m_aNewPasswordLabel
            // 
            m_aNewPasswordLabel.Font      = FinUI.FormFont;
            m_aNewPasswordLabel.ForeColor = FinUI.LabelColor;
            m_aNewPasswordLabel.Text = "Neues Passwort:";
            m_aNewPasswordLabel.TextAlign = ContentAlignment.MiddleRight;
            m_aNewPasswordLabel.Bounds = new Rectangle(16, nTop, 128, 21);

            // 
            // m_aNewPasswordTextBox
            // 
            m_aNewPasswordTextBox.Font          = FinUI.FormFont;
            m_aNewPasswordTextBox.ForeColor     = FinUI.ControlForeColor;
            m_aNewPasswordTextBox.PasswordChar  = '●';
            m_aNewPasswordTextBox.Bounds = new Rectangle(160, nTop, 240, 21);
            m_aNewPasswordTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            m_aNewPasswordTextBox.TabIndex = 2;

            nTop += 32;

            // 
            // m_aRepeatLabel
            // 
            m_aRepeatLabel.Font      = FinUI.FormFont;
            m_aRepeatLabel.ForeColor = FinUI.LabelColor;
            m_aRepeatLabel.Text      = "Wiederholung:";
            m_aRepeatLabel.TextAlign = ContentAlignment.MiddleRight;
            m_aRepeatLabel.Bounds = new Rectangle(16, nTop, 128, 21);

            // 
            // m_aRepeatTextBox
            // 
            m_aRepeatTextBox.Font          = FinUI.FormFont;
            m_aRepeatTextBox.ForeColor     = FinUI.ControlForeColor;
            m_aRepeatTextBox.PasswordChar  = '●';
            m_aRepeatTextBox.Bounds        = new Rectangle(160, nTop, 240, 21);
            m_aRepeatTextBox.Anchor        = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            m_aRepeatTextBox.TabIndex      = 3;

            nTop += 38;

            this.ClientSize = new Size(416, nTop + 56);
            this.MinimumSize = this.Size;

            // 
            // m_aPanel
            // 
            m_aPanel.BackColor       = FinUI.CommandPanelColor;
            m_aPanel.Bounds          = new Rectangle(0, nTop, 416, 56);
            m_aPanel.Dock            = DockStyle.Bottom;
            m_aPanel.TabIndex        = 4;
      
            // 
            // m_aOKButton
            // 
            m_aOKButton.Font          = FinUI.FormFont;
            m_aOKButton.ForeColor     = FinUI.ControlForeColor;
            m_aOKButton.FlatStyle     = FlatStyle.System;
            m_aOKButton.DialogResult  = DialogResult.None; // see OKButton_Click()
            m_aOKButton.Text      = "OK";
            m_aOKButton.Bounds = new Rectangle(200, 16, 88, 24);
            m_aOKButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;

            // 
            // m_aCancelButton
            //          
            m_aCancelButton.Font          = FinUI.FormFont;
            m_aCancelButton.ForeColor     = FinUI.ControlForeColor;
            m_aCancelButton.FlatStyle     = FlatStyle.System;
            m_aCancelButton.DialogResult  = DialogResult.Cancel;
            m_aCancelButton.Text          = "Abbrechen";
            m_aCancelButton.Bounds = new Rectangle(304, 16, 88, 24);
            m_aCancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;


            // 
            // Form 
            // 
            m_aHeadingLabel.Parent = this;
            m_aPromptLabel.Parent  = this;
            if (fContactDetails)
            {
                m_aContactNameLabel.Parent   = this;
                m_aContactNameTextBox.Parent = this;
                m_aBankCodeLabel.Parent      = this;
                m_aBankCodeTextBox.Parent    = this;
                m_aUserLabel.Parent          = this;
                m_aUserTextBox.Parent        = this;
            }
            m_aOldPasswordLabel.Parent    = this;
            m_aOldPasswordTextBox.Parent  = this;
            m_aNewPasswordLabel.Parent    = this;
            m_aNewPasswordTextBox.Parent  = this;
            m_aRepeatLabel.Parent         = this;
            m_aRepeatTextBox.Parent       = this;
            m_aPanel.Parent               = this;

            // 
            // m_aPanel 
            // 
            m_aOKButton.Parent           = m_aPanel;
            m_aCancelButton.Parent       = m_aPanel;

            m_aPanel.ResumeLayout(false);
            this.ResumeLayout(false);

            m_aOldPasswordTextBox.TextChanged += new System.EventHandler(this.OldPasswordTextBox_TextChanged);
            m_aNewPasswordTextBox.TextChanged += new System.EventHandler(this.NewPasswordTextBox_TextChanged);
            m_aRepeatTextBox.TextChanged      += new System.EventHandler(this.RepeatTextBox_TextChanged);
            m_aOKButton.Click += new System.EventHandler(this.OKButton_Click);
        }

        /// <summary>
        /// Each of the three text handlers only refreshes the OK button state.
        /// </summary>
        void OldPasswordTextBox_TextChanged(object sender, System.EventArgs e)
        {
            _AcceptAble();
        }

        void NewPasswordTextBox_TextChanged(object sender, System.EventArgs e)
        {
            _AcceptAble();
        }

        void RepeatTextBox_TextChanged(object sender, System.EventArgs e)
        {
            _AcceptAble();
        }

        void OKButton_Click(object sender, System.EventArgs e)
        {
            // With a minimum above zero, _AcceptAble keeps OK disabled for empty fields, so this
            // prompt matters when the minimum is zero. Its default button is Cancel, which
            // refocuses the field and keeps the dialog open.
            if (m_aOldPasswordTextBox.TextLength == 0)
            {
                if (MessageBox.Show("Sie haben kein altes Passwort eingegeben!\r\n\r\nKlicken Sie auf [OK], wenn Sie mit einem leeren Passwort fortfahren wollen. Klicken Sie auf [Abbrechen] um ein Passwort einzugeben.",
                                    this.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) != DialogResult.OK)
                {
                    m_aOldPasswordTextBox.Select();
                    return;
                }
            }
            if (m_aNewPasswordTextBox.TextLength == 0)
            {
                if (MessageBox.Show("Sie haben kein neues Passwort eingegeben!\r\n\r\nKlicken Sie auf [OK], wenn Sie mit einem leeren Passwort fortfahren wollen. Klicken Sie auf [Abbrechen] um ein Passwort einzugeben.",
                                    this.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) != DialogResult.OK)
                {
                    m_aNewPasswordTextBox.Select();
                    return;
                }
            }
            // _AcceptAble compares only lengths, so entries of equal length but different text are
            // caught here, and both new fields are cleared to force retyping.
            if (m_aNewPasswordTextBox.Text != m_aRepeatTextBox.Text)
            {
                MessageBox.Show("Das neue Passwort und die Wiederholung stimmen nicht überein!\r\n\r\nBitte geben Sie das neue Passwort in beide Felder exakt gleich ein.",
                                this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                m_aNewPasswordTextBox.Text = null;
                m_aRepeatTextBox.Text      = null;
                m_aNewPasswordTextBox.Select();
                return;
            }
            // Repeats _AcceptAble's length rule so the user gets a message naming the minimum.
            if (m_aOldPasswordTextBox.TextLength < m_nPasswordMinLength)
            {
                MessageBox.Show("Das eingegebene alte Passwort ist zu kurz!\r\n\r\nBitte geben Sie ein Passwort mit mindestens " + m_nPasswordMinLength.ToString() + " Stellen ein.",
                                this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                m_aOldPasswordTextBox.SelectAll();
                m_aOldPasswordTextBox.Select();
                return;
            }
            if (m_aNewPasswordTextBox.TextLength < m_nPasswordMinLength)
            {
                MessageBox.Show("Das gewünschte neue Passwort ist zu kurz!\r\n\r\nBitte wählen Sie ein Passwort mit mindestens " + m_nPasswordMinLength.ToString() + " Stellen ein.",
                                this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                m_aNewPasswordTextBox.Text = null;
                m_aRepeatTextBox.Text = null;
                m_aNewPasswordTextBox.Select();
                return;
            }
            // Setting the form's DialogResult closes the modal dialog with OK; every failed check
            // above returns without setting it, so the dialog stays open.
            this.DialogResult = DialogResult.OK;
        }

        private void _AcceptAble()
        {
            // Enables OK when both passwords reach the minimum and the repeat has the same length
            // as the new password. For example, a minimum of 5 with old 6, new 5 and repeat 5
            // characters enables it even if the texts differ, which OKButton_Click then rejects.
            m_aOKButton.Enabled = (m_aOldPasswordTextBox.TextLength >= m_nPasswordMinLength)
                               && (m_aNewPasswordTextBox.TextLength >= m_nPasswordMinLength)
                               && (m_aNewPasswordTextBox.TextLength == m_aRepeatTextBox.TextLength);
        }

    } // class FinChangePasswordForm
} // namespace Galvira.FinTS.Admin

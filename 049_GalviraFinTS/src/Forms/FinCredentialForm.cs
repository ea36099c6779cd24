using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using Galvira.FinTS.Online;

namespace Galvira.FinTS.Forms
{
	/// <summary>
	/// Represents a <see cref="Form"/> to be used as dialog, query the user name and password for an <see cref="FinContact"/>.
	/// </summary>
	public class FinCredentialForm : Form, IFinCredentialForm
	{
		/// <summary>
		/// The constructor creates a new instance of <see cref="FinCredentialForm"/>.
		/// </summary>
		/// <param name="aOwnerWindow">The dialog's owner window. Value may be null.</param>
		public FinCredentialForm( IWin32Window aOwnerWindow = null ) : this( "HBCI/FinTS Sicherheit", aOwnerWindow ) { }

		/// <summary>
		/// The constructor creates a new instance of <see cref="FinCredentialForm"/> with a custom caption text.
		/// </summary>
		/// <param name="sCaption">A custom caption for this window.</param>
		/// <param name="aOwnerWindow">The dialog's owner window. Value may be null.</param>
		public FinCredentialForm( String sCaption, IWin32Window aOwnerWindow = null )
		{
			// Grab a reference of the owner window, so the dialog can be made modal to the owner.
			m_aOwnerWindow = aOwnerWindow;
			// Do all the boring initialisations and layout stuff.
			_InitializeComponent( sCaption );
			// Vorsorglich das Windows-Handle erzeugen.
			_ = Handle;
		}

		#region Public Members

		/// <summary>
		/// Query an <see cref="FinContact"/> object's name and password.
		/// </summary>
		/// <param name="aContact">The bank contact the credential is queried for.</param>
		/// <param name="aCredential">The credential to be filled in by the user.</param>
		/// <returns>Returns <c>true</c> if the fields have been accepted by the user, <c>false</c> if the user cancelled the operation.</returns>
		public bool GetCredential( FinContact aContact, FinCredential aCredential )
		{
			if( aContact == null || aCredential == null )
				throw new ArgumentNullException();

			// Reset first, so that a call whose dialog never completes reports false rather than
			// the outcome of an earlier call.
			m_nResult = DialogResult.None;
			m_aContact = aContact;
			m_aCredential = aCredential;


			// GetCredential may be called from a worker thread. Invoke runs the dialog on the
			// thread that owns the handle and blocks until the dialog has closed, so m_nResult is
			// final when Invoke returns. InvokeRequired only reports correctly once the handle
			// exists, which is why the constructor creates it.
			if( this.InvokeRequired )
			{
				this.Invoke( new MethodInvoker( this.Delegate_GetCredentials ) );
			}
			else
			{
				this.Delegate_GetCredentials();
			}

			// The fields only hold the objects for the length of one call. The event handlers read
			// them, so they must not fire after this point.
			m_aContact = null;
			m_aCredential = null;

			return m_nResult == DialogResult.OK;
		}

		/// <summary>
		/// Raises the Load event.
		/// </summary>
		/// <param name="e">An EventArgs that contains the event data.</param>
		protected override void OnLoad( EventArgs e )
		{
			base.OnLoad( e );
			// Wenn wir einen TAN-Beamer haben einblenden.
			if( m_aTanBeamerForm != null )
			{
				// This runs inside ShowDialog, after Delegate_GetCredentials has created the
				// beamer. The beamer is placed flush against the right edge of the dialog and
				// owned by it, so it closes together with the dialog.
				Point loc = this.DesktopLocation;
				loc.X += Width;
				m_aTanBeamerForm.Location = loc;

				m_aTanBeamerForm.Show( this );
			}
		}

		#endregion

		#region Implementation

		private PictureBox m_aPictureBox;
		private Label m_aHeadingLabel;
		private TextBox m_aPromptTextBox;
		private Label m_aContactNameLabel;
		private TextBox m_aContactNameTextBox;
		private Label m_aBankCodeLabel;
		private TextBox m_aBankCodeTextBox;
		private Label m_aUserLabel;
		private TextBox m_aUserTextBox;
		private Label m_aChallengeLabel;
		private TextBox m_aChallengeTextBox;
		private Label m_aSecretLabel;
		private TextBox m_aSecretTextBox;
		private CheckBox m_aSaveCheckBox;
		private Panel m_aPanel;
		private Button m_aOKButton;
		private Button m_aCancelButton;

		private FinTanBeamerForm m_aTanBeamerForm;

		private IWin32Window m_aOwnerWindow;

		// Dialog um die Authorisierung auf dem Chipkartenleser anzuzeigen.
		private Form m_aPromptWindow;
		private Label m_aPromptLabel;

		// Die Contactdaten, die in das Dialogfenster eingegeben werden.
		private FinContact m_aContact;
		private FinCredential m_aCredential;

		private DialogResult m_nResult;


		//=================================================================================
		// Implementation of the method InitializeComponent.
		void _InitializeComponent( String sCaption )
		{
			m_aPictureBox = new PictureBox();
			m_aHeadingLabel = new Label();
			m_aPromptTextBox = new TextBox();
			m_aContactNameLabel = new Label();
			m_aContactNameTextBox = new TextBox();
			m_aBankCodeLabel = new Label();
			m_aBankCodeTextBox = new TextBox();
			m_aUserLabel = new Label();
			m_aUserTextBox = new TextBox();
			m_aChallengeLabel = new Label();
			m_aChallengeTextBox = new TextBox();
			m_aSecretLabel = new Label();
			m_aSecretTextBox = new TextBox();
			m_aSaveCheckBox = new CheckBox();
			m_aPanel = new Panel();
			m_aOKButton = new Button();
			m_aCancelButton = new Button();
			m_aPanel.SuspendLayout();
			this.SuspendLayout();

			// The main window.
			this.Font = FinUI.FormFont;
			this.ForeColor = FinUI.FormTextColor;
			this.BackColor = FinUI.FormFillColor;
			this.FormBorderStyle = FormBorderStyle.Sizable;
			this.ControlBox = false;
			this.ShowInTaskbar = false;
			this.Text = sCaption;
			this.SizeGripStyle = SizeGripStyle.Hide;
			this.ClientSize = new System.Drawing.Size( 520, 800 );
			this.MinimumSize = new System.Drawing.Size( 320, 400 );
			this.StartPosition = FormStartPosition.CenterParent;
			this.AcceptButton = this.m_aOKButton;
			this.CancelButton = this.m_aCancelButton;

			int nTop = 16;

			// Heading.
			this.m_aPictureBox.Image = FinUI.CredentialImage;
			this.m_aPictureBox.Bounds = new Rectangle( 16, nTop, 64, 64 );
			this.m_aPictureBox.Anchor = AnchorStyles.Left | AnchorStyles.Top;

			this.m_aHeadingLabel.Font = FinUI.HeadingTextFont;
			this.m_aHeadingLabel.ForeColor = FinUI.HeadingTextColor;
			this.m_aHeadingLabel.Bounds = new Rectangle( 96, nTop, 408, 24 );
			this.m_aHeadingLabel.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right;

			nTop += 32;

			this.m_aPromptTextBox.ReadOnly = true;
			this.m_aPromptTextBox.Multiline = true;
			this.m_aPromptTextBox.WordWrap = true;
			this.m_aPromptTextBox.BorderStyle = BorderStyle.None;
			this.m_aPromptTextBox.Font = FinUI.FormFont;
			this.m_aPromptTextBox.ForeColor = FinUI.BodyTextColor;
			this.m_aPromptTextBox.BackColor = FinUI.FormFillColor;
			this.m_aPromptTextBox.Bounds = new Rectangle( 92, nTop, 416, 120 );
			this.m_aPromptTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom;

			nTop += 128;

			// Contact's bank name.
			this.m_aContactNameLabel.Font = FinUI.FormFont;
			this.m_aContactNameLabel.ForeColor = FinUI.LabelColor;
			this.m_aContactNameLabel.Text = "Bankzugang:";
			this.m_aContactNameLabel.TextAlign = ContentAlignment.MiddleRight;
			this.m_aContactNameLabel.Bounds = new Rectangle( 16, nTop, 128, 21 );
			this.m_aContactNameLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;

			this.m_aContactNameTextBox.Font = FinUI.FormFont;
			this.m_aContactNameTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aContactNameTextBox.ReadOnly = true;
			this.m_aContactNameTextBox.Bounds = new Rectangle( 160, nTop, 344, 21 );
			this.m_aContactNameTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 32;

			// Contact's bank code.
			this.m_aBankCodeLabel.Font = FinUI.FormFont;
			this.m_aBankCodeLabel.ForeColor = FinUI.LabelColor;
			this.m_aBankCodeLabel.Text = "Bankleitzahl:";
			this.m_aBankCodeLabel.TextAlign = ContentAlignment.MiddleRight;
			this.m_aBankCodeLabel.Bounds = new Rectangle( 16, nTop, 128, 21 );
			this.m_aBankCodeLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;

			this.m_aBankCodeTextBox.Font = FinUI.FormFont;
			this.m_aBankCodeTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aBankCodeTextBox.ReadOnly = true;
			this.m_aBankCodeTextBox.Bounds = new Rectangle( 160, nTop, 344, 21 );
			this.m_aBankCodeTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 32;

			// Contact's user ID.
			this.m_aUserLabel.Font = FinUI.FormFont;
			this.m_aUserLabel.ForeColor = FinUI.LabelColor;
			this.m_aUserLabel.Text = "Benutzerkennung:";
			this.m_aUserLabel.TextAlign = ContentAlignment.MiddleRight;
			this.m_aUserLabel.Bounds = new Rectangle( 16, nTop, 128, 21 );
			this.m_aUserLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;

			this.m_aUserTextBox.Font = FinUI.FormFont;
			this.m_aUserTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aUserTextBox.ReadOnly = true;
			this.m_aUserTextBox.Bounds = new Rectangle( 160, nTop, 344, 21 );
			this.m_aUserTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 40;

			// Input.
			this.m_aChallengeLabel.Font = FinUI.FormFont;
			this.m_aChallengeLabel.ForeColor = FinUI.LabelColor;
			this.m_aChallengeLabel.TextAlign = ContentAlignment.MiddleRight;
			this.m_aChallengeLabel.Bounds = new Rectangle( 16, nTop, 128, 21 );
			this.m_aChallengeLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;

			this.m_aChallengeTextBox.Font = FinUI.FormFont;
			this.m_aChallengeTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aChallengeTextBox.Bounds = new Rectangle( 160, nTop, 344, 21 );
			this.m_aChallengeTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 32;

			// Secret.
			this.m_aSecretLabel.Font = FinUI.FormFont;
			this.m_aSecretLabel.ForeColor = FinUI.LabelColor;
			this.m_aSecretLabel.TextAlign = ContentAlignment.MiddleRight;
			this.m_aSecretLabel.Bounds = new Rectangle( 16, nTop, 128, 21 );
			this.m_aSecretLabel.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;

			this.m_aSecretTextBox.Font = FinUI.FormFont;
			this.m_aSecretTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aSecretTextBox.Bounds = new Rectangle( 160, nTop, 344, 21 );
			this.m_aSecretTextBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 40;

			// Save option.
			this.m_aSaveCheckBox.Font = FinUI.FormFont;
			this.m_aSaveCheckBox.ForeColor = FinUI.ControlForeColor;
			this.m_aSaveCheckBox.FlatStyle = FlatStyle.System;
			this.m_aSaveCheckBox.Bounds = new Rectangle( 160, nTop, 344, 20);
			this.m_aSaveCheckBox.Anchor = AnchorStyles.Left | AnchorStyles.Bottom | AnchorStyles.Right;

			nTop += 40;

			// Window size.
			this.ClientSize = new Size( 520, nTop+56 );

			this.m_aPanel.BackColor = FinUI.CommandPanelColor;
			this.m_aPanel.Bounds = new Rectangle( 0, nTop, 520, 56 );
			this.m_aPanel.Dock = DockStyle.Bottom;

			this.m_aOKButton.Font = FinUI.FormFont;
			this.m_aOKButton.FlatStyle = FlatStyle.System;
			this.m_aOKButton.DialogResult = DialogResult.None;
			this.m_aOKButton.Text = "OK";
			this.m_aOKButton.Bounds = new Rectangle( 312, 16, 88, 24 );
			this.m_aOKButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;

			this.m_aCancelButton.Font = FinUI.FormFont;
			this.m_aCancelButton.FlatStyle = FlatStyle.System;
			this.m_aCancelButton.DialogResult = DialogResult.Cancel;
			this.m_aCancelButton.Text = "Abbrechen";
			this.m_aCancelButton.Bounds = new Rectangle( 416, 16, 88, 24 );
			this.m_aCancelButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;

			m_aPictureBox.Parent = this;
			m_aHeadingLabel.Parent = this;
			m_aPromptTextBox.Parent = this;
			m_aContactNameLabel.Parent = this;
			m_aContactNameTextBox.Parent = this;
			m_aBankCodeLabel.Parent = this;
			m_aBankCodeTextBox.Parent = this;
			m_aUserLabel.Parent = this;
			m_aUserTextBox.Parent = this;
			m_aChallengeLabel.Parent = this;
			m_aChallengeTextBox.Parent = this;
			m_aSecretLabel.Parent = this;
			m_aSecretTextBox.Parent = this;
			m_aSaveCheckBox.Parent = this;
			m_aPanel.Parent = this;
			m_aOKButton.Parent = m_aPanel;
			m_aCancelButton.Parent = m_aPanel;

			m_aPanel.ResumeLayout( false );
			this.ResumeLayout( false );

			// Event-Handler
			m_aChallengeTextBox.TextChanged += new EventHandler( this.ChallengeTextBox_TextChanged );
			m_aSecretTextBox.TextChanged += new EventHandler( this.SecretTextBox_TextChanged );
			m_aOKButton.Click += new EventHandler( this.OKButton_Click );
		}

		//=================================================================================
		// Implementation of event handlers.

		// Eine Text-Box hat sich geändert (wahrscheinlich Challenge), testen ob wir den Dialog akzeptieren dürfen.
		void ChallengeTextBox_TextChanged( Object sender, EventArgs e )
		{
			_AcceptAble();
		}
		// Eine Text-Box hat sich geändert (wahrscheinlich Secret), testen ob wir den Dialog akzeptieren dürfen.
		void SecretTextBox_TextChanged( Object sender, EventArgs e )
		{
			_AcceptAble();
		}

		// OK geklickt, testen ob die wiederholte Eingabe übereinstimmt.
		void OKButton_Click( Object sender, EventArgs e )
		{
			// Test, ob wir die Eingabefelder vergleichen sollen.
			if( (m_aCredential.Options & FinCredentialFlags.RepeatInput) != 0 && m_aChallengeTextBox.Text != m_aSecretTextBox.Text )
			{
				MessageBox.Show( "Die beiden Eingaben stimmen nicht überein! Bitte versuchen Sie es noch einmal und geben Sie in beide Eingabefelder genau das gleiche ein."
					, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation );
				// Both fields are cleared and the user must enter the value twice again. Clearing
				// raises TextChanged, which re-runs _AcceptAble.
				m_aChallengeTextBox.Text = null;
				m_aSecretTextBox.Text = null;
				m_aChallengeTextBox.Select();
				return;
			}

			// The OK button's own DialogResult is None, so a click only closes the dialog when
			// this handler gets here. The mismatch branch above can therefore keep the dialog
			// open.
			this.DialogResult = DialogResult.OK;
		}

		void _AcceptAble()
		{
			// OK stays enabled only while every check that its flag turns on passes. With none of
			// these flags set, OK is always enabled.
			bool bOK = true;

			// Mindestlänge der Eingabe testen.
			if( bOK && (m_aCredential.Options & FinCredentialFlags.Input) != 0 )
				bOK = m_aChallengeTextBox.TextLength >= m_aCredential.InputMinLength;
			// Mindestlänge des Secrets testen.
			if( bOK && (m_aCredential.Options & FinCredentialFlags.Secret) != 0 )
				bOK = m_aSecretTextBox.TextLength >= m_aCredential.SecretMinLength;

			// Vergleichen ob Input und Secret die gleiche Länge haben, wenn das verlangt ist.
			if( bOK && (m_aCredential.Options & FinCredentialFlags.RepeatInput) != 0 )
				bOK = m_aChallengeTextBox.TextLength == m_aSecretTextBox.TextLength;

			m_aOKButton.Enabled = bOK;
		}

		
		// Called via Invoke().
		void Delegate_GetCredentials()
		{
			// Get the heading, prompt, et cetera from the challenge.
			m_aHeadingLabel.Text = m_aCredential.Heading;
			m_aPromptTextBox.Text = m_aCredential.Prompt;

			m_aContactNameTextBox.Text = m_aContact.ContactName;
			m_aBankCodeTextBox.Text = m_aContact.BankCode;
			m_aUserTextBox.Text = m_aContact.UserID;

			m_aChallengeLabel.Text = m_aCredential.InputLabel;
			m_aChallengeTextBox.Text = m_aCredential.InputValue;
			// The limits come from the credential on every call, because the same form instance
			// can be reused for different credentials.
			m_aChallengeTextBox.MaxLength = m_aCredential.InputMaxLength;

			// See if we have an input for the login PIN.
			if( (m_aCredential.Options & FinCredentialFlags.Input) != 0 )
			{
				m_aChallengeLabel.Visible = true;
				m_aChallengeTextBox.Visible = true;
			}
			else
			{
				m_aChallengeLabel.Visible = false;
				m_aChallengeTextBox.Visible = false;
			}

			// See if we have an input mask for the login PIN.
			if( (m_aCredential.Options & FinCredentialFlags.InputMask) != 0 )
			{
				// Each field is masked separately, so a visible TAN can appear next to a masked
				// PIN.
				m_aChallengeTextBox.PasswordChar = '●';
			}
			else
			{
				m_aChallengeTextBox.PasswordChar = '\0';
			}

			m_aSecretLabel.Text = m_aCredential.SecretLabel;
			m_aSecretTextBox.Text = m_aCredential.SecretValue;
			m_aSecretTextBox.MaxLength = m_aCredential.SecretMaxLength;

			// See if we have an input for the secret.
			if( (m_aCredential.Options & FinCredentialFlags.Secret) != 0 )
			{
				m_aSecretLabel.Visible = true;
				m_aSecretTextBox.Visible = true;
			}
			else
			{
				m_aSecretLabel.Visible = false;
				m_aSecretTextBox.Visible = false;
			}

			// See if we have an input mask for the secret.
			if( (m_aCredential.Options & FinCredentialFlags.SecretMask) != 0 )
			{
				m_aSecretTextBox.PasswordChar = '●';
			}
			else
			{
				m_aSecretTextBox.PasswordChar = '\0';
			}

			m_aSaveCheckBox.Text = m_aCredential.SaveOption;
			if( (m_aCredential.Options & FinCredentialFlags.SaveOptionChecked) != 0 )
				m_aSaveCheckBox.Checked = true;
			else
				m_aSaveCheckBox.Checked = false;
			if( (m_aCredential.Options & FinCredentialFlags.SaveOption) != 0 )
			{
				m_aSaveCheckBox.Visible = true;
			}
			else
			{
				m_aSaveCheckBox.Visible = false;
			}

			// See if we may accept already.
			_AcceptAble();

			// Activate secret for the case that input is not required.
			// m_aChallengeTextBox may be inivisible.
			if( (m_aCredential.Options & FinCredentialFlags.Input) != 0 )
				this.ActiveControl = m_aChallengeTextBox;
			else
				this.ActiveControl = m_aSecretTextBox;

			// Falls wir einen TAN-Beamer haben, diesen füttern.
			if( null != m_aCredential.ChallengeHHDUC )
			{
				// Create an instance of the TAN-Beamer form.
				m_aTanBeamerForm = new FinTanBeamerForm();

				// Pass the encoded challenge to the TAN-Beamer form.
				m_aTanBeamerForm.ChallengeHHDUC = FinChallengeHHDUC.FromString( m_aCredential.ChallengeHHDUC, m_aCredential.VersionHHDUC );
			}

			// Without an owner, the dialog has nothing to sit on top of. It gets a taskbar entry
			// so the user can still find it.
			if( m_aOwnerWindow != null )
			{
				ShowInTaskbar = false;
				m_nResult = this.ShowDialog( this.m_aOwnerWindow );
			}
			else
			{
				ShowInTaskbar = true;
				m_nResult = this.ShowDialog();
			}

			// A new beamer is created for each call that brings a challenge, and it is disposed
			// once the dialog has closed. Calls without a challenge therefore show none.
			if( m_aTanBeamerForm != null )
			{
				m_aTanBeamerForm.Dispose();
				m_aTanBeamerForm = null;
			}

			// Vorsorglich das Windows-Handle erzeugen.
			_ = Handle;

			// Copy back the input data.
			if( m_nResult == DialogResult.OK )
			{
				// Values are copied back only on OK. When the user cancels, the credential keeps
				// its values. Each text box is emptied after it is read, so the entry does not
				// remain in the reused form.
				if( (m_aCredential.Options & FinCredentialFlags.Input) != 0 )
				{
					// Get the input from the form.
					m_aCredential.InputValue = m_aChallengeTextBox.Text;
					// Clear the form's input.
					m_aChallengeTextBox.Text = null;
				}
				if( (m_aCredential.Options & FinCredentialFlags.Secret) != 0 )
				{
					// Get the secret passwort from the form.
					m_aCredential.SecretValue = m_aSecretTextBox.Text;
					// Clear the form's secret.
					m_aSecretTextBox.Text = null;
				}
				// The user's choice is written back into Options, replacing the SaveOptionChecked
				// flag that was passed in.
				if( m_aSaveCheckBox.Checked )
					m_aCredential.Options |= FinCredentialFlags.SaveOptionChecked;
				else
					m_aCredential.Options &= ~FinCredentialFlags.SaveOptionChecked;
			}
		}

		//=================================================================================
		// Implementation of IFinCredentialForm.

		/// <summary>
		/// Show a message box telling the used to authenticate on the smart-card reader,
		/// when doing secure PIN verification on the card.
		/// </summary>
		/// <param name="aContact">The bank contact being authenticated.</param>
		/// <param name="sPrompt">Tell the used what to enter on the card reader.</param>
		public void ShowPromptAuthenticateSecure( FinContact aContact, String sPrompt )
		{
			// Make the prompt form.
			if( m_aPromptWindow == null )
			{
				// The window is created only on the first call. Later calls before
				// HidePromptAuthenticateSecure only replace the label text.
				m_aPromptWindow = new Form();
				m_aPromptLabel = new Label();
				m_aPromptLabel.Dock = DockStyle.Fill;
				m_aPromptLabel.Parent = m_aPromptWindow;

				m_aPromptWindow.FormBorderStyle = FormBorderStyle.FixedDialog;
				m_aPromptWindow.ControlBox = false;
				m_aPromptWindow.ShowInTaskbar = false;
				m_aPromptWindow.MaximizeBox = false;
				m_aPromptWindow.MinimizeBox = false;
				m_aPromptWindow.ClientSize = new Size( 320, 160 );
				m_aPromptWindow.StartPosition = FormStartPosition.CenterScreen;
				// Show is modeless, so the caller continues to the card reader while the prompt
				// stays visible.
				m_aPromptWindow.Show();
			}
			
			m_aPromptLabel.Text = sPrompt;
		}

		public void HidePromptAuthenticateSecure( FinContact aContact, FinAuthenticateResult nResult )
		{
			// Dispose the prompt window.
			if( m_aPromptWindow != null )
			{
				// After this the fields are null, so the next ShowPromptAuthenticateSecure builds
				// a fresh window. Calling this when no prompt is shown does nothing.
				m_aPromptWindow.Hide();
				m_aPromptWindow.Dispose();
				m_aPromptWindow = null;
				m_aPromptLabel.Dispose();
				m_aPromptLabel = null;
			}
		}

		#endregion
	}
}

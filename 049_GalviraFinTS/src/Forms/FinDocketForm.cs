/*
 * A progress window that implements IFinDocket, with a log list with severity icons on one tab, a
 * read-only trace text on another, and Close and Cancel buttons. Callers move it through its
 * states with InitDocket, ShowDocket, Finish or Cancel, and HideDocket. Each public method checks
 * the current state first and throws when a call comes out of order. Methods that a worker thread
 * may call are moved onto the UI thread with Invoke, and their arguments are handed over in fields
 * that parameterless delegates read. _SwitchToState stores m_nState and enables the two buttons to
 * match it.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Diagnostics;

using Galvira.FinTS.Online;

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinDocketForm
	//
	// Ein vordefiniertes Startfenster und eine IFinDocket-Implementierung.
	//**************************************************************************

	public class FinDocketForm : Form, IFinDocket
	{
		//**********************************************************************
		// Konstruktor/Destruktor
		//**********************************************************************

		public FinDocketForm() : this("HBCI/FinTS Online-Banking") {}

		public FinDocketForm(string sCaption)
		{
			// _InitializeComponent sets up a 440x328 client area. The tab control sits at 8,8 and
			// is 424x280, each page sits at 4,22 and is 416x254, and the two 88x24 buttons sit at
			// y=296, anchored bottom right. Enter and Escape press Close and Cancel, and the
			// window has no control box.
			_InitializeComponent(sCaption);

			// .NET-Bug: Weil SMIME.Galvira.SmartCard eine eigene Handle-Verwaltung im
			// Destruktor hat, muß der Forms-Handle vom Main-Thread angefordert werden!

			IntPtr nDummy = this.Handle;
		}

		//**********************************************************************
		// _InitializeComponent
		//**********************************************************************

		private void _InitializeComponent(string sCaption)
		{
			ImageList aImageList = new ImageList();

			aImageList.ColorDepth = ColorDepth.Depth32Bit;
			aImageList.ImageSize = new Size(16, 16);

			aImageList.Images.Add(_LoadIcon("Success.ico"));
			aImageList.Images.Add(_LoadIcon("Info.ico"));
			aImageList.Images.Add(_LoadIcon("Warning.ico"));
			aImageList.Images.Add(_LoadIcon("Critical.ico"));

			m_aTabControl = new TabControl();
			m_aDocketTabPage = new TabPage();
			m_aDocketListView = new ListView();
			m_aTraceTabPage = new TabPage();
			m_aTraceTextBox = new TextBox();
			m_aFinishButton = new Button();
			m_aCancelButton = new Button();

			m_aTabControl.SuspendLayout();
			m_aDocketTabPage.SuspendLayout();
			m_aTraceTabPage.SuspendLayout();
			this.SuspendLayout();

			Font = FinUI.FormFont;
			ForeColor = FinUI.FormTextColor;

			BackColor = FinUI.CommandPanelColor;
			FormBorderStyle = FormBorderStyle.Sizable;
			ControlBox = false;
			ShowInTaskbar = false;
			Text = sCaption;
			SizeGripStyle = SizeGripStyle.Hide;

			ClientSize = new Size(440, 328);
			MinimumSize = new Size(240, 100);

			AcceptButton = m_aFinishButton;
			CancelButton = m_aCancelButton;
			StartPosition = FormStartPosition.CenterParent;

			m_aFinishButton.DialogResult = DialogResult.None;
			m_aCancelButton.DialogResult = DialogResult.None;

			m_aTabControl.Bounds = new Rectangle(8, 8, 424, 280);
			m_aTabControl.Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top | AnchorStyles.Bottom;

			m_aDocketTabPage.Text = "Ablauf";
			m_aDocketTabPage.BackColor = FinUI.FormFillColor;
			m_aDocketTabPage.Bounds = new Rectangle(4, 24 - 2, 424 - 8, 280 - 26);

			m_aTraceTabPage.Text = "Trace";
			m_aTraceTabPage.BackColor = FinUI.FormFillColor;
			m_aTraceTabPage.Bounds = new Rectangle(4, 24 - 2, 424 - 8, 280 - 26);

			m_aDocketListView.Font = FinUI.FormFont;
			m_aDocketListView.HeaderStyle = ColumnHeaderStyle.None;
			m_aDocketListView.View = View.Details;
			m_aDocketListView.SmallImageList = aImageList;
			m_aDocketListView.Bounds = new Rectangle(0, 0, 424 - 8, 280 - 26);
			m_aDocketListView.Dock = DockStyle.Fill;
			m_aDocketListView.Columns.Add("", 380, HorizontalAlignment.Left);

			m_aTraceTextBox.Font = FinUI.FormFont;
			m_aTraceTextBox.Multiline = true;
			m_aTraceTextBox.ScrollBars = ScrollBars.Vertical;
			m_aTraceTextBox.ReadOnly = true;
			m_aTraceTextBox.Bounds = new Rectangle(0, 0, 424 - 8, 280 - 26);
			m_aTraceTextBox.Dock = DockStyle.Fill;

			m_aFinishButton.Font = FinUI.FormFont;
			m_aFinishButton.FlatStyle = FlatStyle.System;
			m_aFinishButton.Text = "Schließen";
			m_aFinishButton.Bounds = new Rectangle(248, 296, 88, 24);
			m_aFinishButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;

			m_aCancelButton.Font = FinUI.FormFont;
			m_aCancelButton.FlatStyle = FlatStyle.System;
			m_aCancelButton.Text = "Abbrechen";
			m_aCancelButton.Bounds = new Rectangle(344, 296, 88, 24);
			m_aCancelButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;

			m_aTabControl.Parent = this;
			m_aDocketTabPage.Parent = m_aTabControl;
			m_aTraceTabPage.Parent = m_aTabControl;
			m_aDocketListView.Parent = m_aDocketTabPage;
			m_aTraceTextBox.Parent = m_aTraceTabPage;
			m_aFinishButton.Parent = this;
			m_aCancelButton.Parent = this;

			m_aTabControl.ResumeLayout(false);
			m_aDocketTabPage.ResumeLayout(false);
			m_aTraceTabPage.ResumeLayout(false);
			this.ResumeLayout(false);

			m_aFinishButton.Click += new EventHandler(FinishButton_Click);
			m_aCancelButton.Click += new EventHandler(CancelButton_Click);
		}

		//**********************************************************************
		// IFinDocket-Implementierung
		//**********************************************************************

		public FinDocketState State
		{
			get
			{
				return m_nState;
			}
		}

		/// <summary>
		/// Allowed on a new form, whose state is still 0, or in Ready. It clears the log and the
		/// trace, selects the first tab and replaces the caption with sHeading.
		/// </summary>
		public void InitDocket(string sHeading)
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if ((m_nState != 0) &&
				(m_nState != FinDocketState.Ready))
			{
				throw new InvalidOperationException();
			}

			m_aDocketListView.Items.Clear();
			m_aTraceTextBox.Text = null;
			m_aTabControl.SelectedIndex = 0;

			Text = sHeading;
			_SwitchToState(FinDocketState.Ready);
		}

		/// <summary>
		/// Requires Ready and enters Running before Show, so the buttons are already set when the
		/// window appears. A given parent becomes the owner.
		/// </summary>
		public void ShowDocket(IWin32Window aParentWindow)
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if (m_nState != FinDocketState.Ready)
				throw new InvalidOperationException();

			_SwitchToState(FinDocketState.Running);

			if (aParentWindow != null)
				Show(aParentWindow);
			else
				Show();

			// .NET-Bug: Weil SMIME.Galvira.SmartCard eine eigene Handle-Verwaltung im
			// Destruktor hat, muß der Forms-Handle vom Main-Thread angefordert werden!

			IntPtr nDummy = this.Handle;
		}

		/// <summary>
		/// Requires the Visible flag. Afterwards the form is in Ready and can be reused through
		/// InitDocket.
		/// </summary>
		public void HideDocket()
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if ((m_nState & FinDocketState.Visible) == 0)
				throw new InvalidOperationException();

			_Hide();
		}

		/// <summary>
		/// Allowed from Running or Cancelled. From a worker thread the method calls itself again on
		/// the UI thread, where the check runs once more before the hint is logged and Close
		/// becomes the only enabled button.
		/// </summary>
		public void Finish()
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if ((m_nState & (FinDocketState.Running | FinDocketState.Cancelled)) == 0)
				throw new InvalidOperationException();

			if (InvokeRequired)
			{
				Invoke(new MethodInvoker(Finish));
				return;
			}

			_Append(FinDocketIcon.Info, "Klicken Sie jetzt auf [Schließen]");
			_SwitchToState(FinDocketState.Finished);
		}

		/// <summary>
		/// Only allowed from Running, so a second call throws, because _Cancel leaves the state at
		/// Cancelled.
		/// </summary>
		public void Cancel()
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if (m_nState != FinDocketState.Running)
				throw new InvalidOperationException();

			if (InvokeRequired)
				Invoke(new MethodInvoker(Delegate_Cancel));
			else
				_Cancel();
		}

		/// <summary>
		/// Needs the Visible flag. From a worker thread the arguments go through two fields, and
		/// Invoke blocks until Delegate_Append has read them on the UI thread.
		/// </summary>
		public void Append(FinDocketIcon nIcon, string sText)
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if ((m_nState & FinDocketState.Visible) == 0)
				throw new InvalidOperationException();

			if (InvokeRequired)
			{
				// .NET-Bug (Beta 2): 
				// Invoke wirft ArgumentExceptions, wenn Strings oder Parameter übergeben wird.
				// SyncProcThunk::RunThunkOnMainThread(...) kopiert alle drei Parameter auf den 
				// Remote-Stack nach [$4:E]EE..., [$4:E]EE..., [$4:E]00000000.
				// Dort wird NumArgs=5 temporär berechnet, so das Argument Nr. 5
				// auf 0x00000000 überprüft wird und eine ArgumentException wirft.

				m_nAppendScriptIcon = nIcon;
				m_sAppendScriptText = sText;
				Invoke(new MethodInvoker(Delegate_Append));
			}
			else
				_Append(nIcon, sText);
		}

		/// <summary>
		/// Unlike Append, there is no Visible check, so trace text can arrive while the docket is
		/// hidden.
		/// </summary>
		public void TraceAppend(string sText)
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			if (InvokeRequired)
			{
				// .NET-Bug (Beta 2): 
				// ArgumentExceptions - siehe Append!
				
				m_sTraceText = sText;
				Invoke(new MethodInvoker(Delegate_Trace));
			}
			else
				_Trace(sText);
		}

		public void TraceAppendLine(string sText)
		{
			if (m_nState == FinDocketState.Closed)
				throw new ObjectDisposedException("FinDocketForm");

			// The line break is added before the thread switch, so both paths write the same text.
			// A null sText yields only the line break.
			sText += Environment.NewLine;

			if (InvokeRequired)
			{
				// .NET-Bug (Beta 2): 
				// ArgumentExceptions - siehe Append!
				
				m_sTraceText = sText;
				Invoke(new MethodInvoker(Delegate_Trace));
			}
			else
				_Trace(sText);
		}

		//**********************************************************************
		// Windows-Forms-Event-Implementierung
		//**********************************************************************

		private void FinishButton_Click(object aSender, EventArgs aEventArgs)
		{
			// Close returns the docket to Ready and hides it, and StartScript's final wait loop
			// ends on this state.
			_Hide();
		}

		private void CancelButton_Click(object aSender, EventArgs aEventArgs)
		{
			// The Cancel button and Escape call _Cancel without the Running check. The button is
			// enabled only in Ready and Running.
			_Cancel();
		}

		//**********************************************************************
		// .NET-Bug: Para[5]==null => NumArgs==5, ungültig [$4:E]EE...]
		//**********************************************************************

		private void Delegate_Cancel()
			{ _Cancel(); }

		private void Delegate_Append()
			{ _Append(m_nAppendScriptIcon, m_sAppendScriptText); }

		private void Delegate_Trace()
			{ _Trace(m_sTraceText); }


		//**********************************************************************
		// Methode: Implementierungen der Delegate-Methoden.
		//**********************************************************************

		void _Hide()
		{
			_SwitchToState(FinDocketState.Ready);
			Hide();
		}

		void _Cancel()
		{
			_SwitchToState(FinDocketState.Cancelled);
			_Append(FinDocketIcon.Info, "Vorgang wird abgebrochen. Bitte warten...");
		}

		void _Append(FinDocketIcon nIcon, string sText)
		{
			// The icon's integer value is used as the image index, so FinDocketIcon has to follow
			// the load order Success, Info, Warning, Critical.
			ListViewItem aItem = new ListViewItem(sText, (int) nIcon);
			m_aDocketListView.Items.Add(aItem);

			// Width -1 sizes the column to its longest item, and the newest line is then scrolled
			// into view.
			m_aDocketListView.Columns[0].Width = -1;
			m_aDocketListView.EnsureVisible(m_aDocketListView.Items.Count - 1);
		}

		void _Trace(string sText)
		{
			m_aTraceTextBox.AppendText(sText);
			m_aTraceTextBox.SelectionStart = int.MaxValue;
		}

		//**********************************************************************
		// Methode: Forms-Helfer _SwitchToState.
		//**********************************************************************

		void _SwitchToState(FinDocketState nNewState)
		{
			// An unchanged state is ignored, so buttons, focus and Activate are touched only on a
			// real change.
			if (nNewState != m_nState)
			{
				// Of these states only Finished enables Close. Ready and Running enable Cancel,
				// and Cancelled and Closed disable both.
				switch (nNewState)
				{
					case FinDocketState.Ready:
						m_aFinishButton.Enabled = false;
						m_aCancelButton.Enabled = true;
						break;

					case FinDocketState.Running:
						m_aFinishButton.Enabled = false;
						m_aCancelButton.Enabled = true;
						m_aDocketListView.Select();
						break;

					case FinDocketState.Cancelled:
						m_aFinishButton.Enabled = false;
						m_aCancelButton.Enabled = false;
						break;

					case FinDocketState.Finished:
						m_aFinishButton.Enabled = true;
						m_aCancelButton.Enabled = false;
						m_aFinishButton.Select();
						break;

					case FinDocketState.Closed:
						m_aFinishButton.Enabled = false;
						m_aCancelButton.Enabled = false;
						break;

					case (FinDocketState.Ready | FinDocketState.Running):
						break;
				}

				m_nState = nNewState;
				Activate();
			}
		}

		//**********************************************************************
		// Icon-Helfer: _LoadIcon.
		//**********************************************************************

		static Icon _LoadIcon(string sName)
		{
			// Loads an embedded icon at 16x16, so "Info.ico" is looked up as
			// "Galvira.FinTS.Win32.Info.ico".
			return new Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream("Galvira.FinTS.Win32." + sName), 16, 16);
		}


		//**********************************************************************
		// Mitglieder
		//**********************************************************************

		FinDocketState m_nState;
		/// <summary>
		/// Arguments passed from Append on a worker thread to Delegate_Append.
		/// </summary>
		FinDocketIcon m_nAppendScriptIcon;               // .NET-Bug (Beta 2)...
		string m_sAppendScriptText;                      // .NET-Bug (Beta 2)...
		string m_sTraceText;                             // .NET-Bug (Beta 2)...

		//**********************************************************************
		// Member: Forms
		//**********************************************************************

		TabControl m_aTabControl;
		TabPage m_aDocketTabPage;
		ListView m_aDocketListView;
		TabPage m_aTraceTabPage;
		TextBox m_aTraceTextBox;
		Button m_aFinishButton;
		Button m_aCancelButton;
	}
}

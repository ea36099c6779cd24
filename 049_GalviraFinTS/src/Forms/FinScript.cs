/*
 * Base for scripts that run one online-banking operation on a worker thread while the calling UI
 * thread shows a FinDocketForm. StartScript builds the docket and FinOnlineBanking, disables a
 * parent form, and starts trace capture and the thread. It then pumps messages until _ThreadStart
 * clears m_fThreadActive. The subclass's OnRunScript does the work, and _ThreadStart logs its
 * exceptions and ends the dialog. Afterwards StartScript either hides the docket or waits for the
 * user's Close click, then closes it and re-enables the parent, so it returns only when the whole
 * run is over.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using System.Diagnostics;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;

////////////////////////////////////////////////////////////////////////////////
// Default-Konzept aller Skripts.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScript
	//**************************************************************************

	public abstract class FinScript
	{
		//**********************************************************************
		// Standard-Property: CaptureTrace.
		//**********************************************************************

		public static bool CaptureTrace
		{
			// Static, so it applies to every script started later. _StartTrace reads it when a
			// script begins.
			set	{ g_fCaptureTrace = value; }
			get	{ return g_fCaptureTrace; }
		}

		//**********************************************************************
		// Standard-Property: AutoCloseDocket.
		//**********************************************************************

		public static bool AutoCloseDocket
		{
			// Static. When true the docket is hidden as soon as the thread ends; otherwise
			// StartScript waits for the user to click Close.
			set	{ g_fAutoCloseDocket = value; }
			get	{ return g_fAutoCloseDocket; }
		}

		//**********************************************************************
		// Virtuelle Methode: Skriptbearbeitung.
		//**********************************************************************

		protected abstract void OnRunScript(FinOnlineBanking aBanking, FinContact aContact);

		//**********************************************************************
		// Methode: Skriptausführung.
		//**********************************************************************

		public void StartScript(IWin32Window aParentWindow, string sDocketHeading, FinContact aContact)
		{
			if (sDocketHeading == null)
				throw new ArgumentNullException();

			// A parent that is not a Form still owns the docket but is neither disabled nor
			// reactivated.
			Form aParentForm = aParentWindow as Form;

			// Skriptobjekte laden...

			m_aDocket = new FinDocketForm();
			// The docket stays above the parent, which is disabled while the script runs, and the
			// PIN prompt above the docket: a closing prompt activates the parent, which otherwise
			// (under Mono) covers the docket.
			m_aDocket.TopMost = true;
			FinCredentialForm  aCredentialForm = new FinCredentialForm(m_aDocket);
			FinTanProcForm aTanProcFrom = new FinTanProcForm();
			m_aBanking = new FinOnlineBanking(m_aDocket, aCredentialForm, aTanProcFrom, aTanProcFrom);
			m_aContact = aContact;

			// Docket (Taskfenster) initialisieren...

			m_aDocket.InitDocket(sDocketHeading);
			m_aDocket.ShowDocket(aParentWindow);

			// Skript-Thread starten...

			if (aParentForm != null)
				aParentForm.Enabled = false;

			_StartTrace();

			Thread aThread = new Thread(new ThreadStart(_ThreadStart));

			// The flag is set before Start, so the loop cannot see false before the thread has
			// begun.
			m_fThreadActive = true;
			aThread.Start();

			// Nachrichten-Warteschleife ausführen...

			while (m_fThreadActive)
			{
				// Messages are pumped here instead of blocking. The worker's docket calls use
				// Control.Invoke, which waits for this thread to run them, so blocking here would
				// stall both threads.
				Application.DoEvents();
				Thread.Sleep(20);
			}

			// Skript-Thread beenden...

			aThread.Join();
			aThread = null;
			_StopTrace();

			// Taskfenster beenden/schließen...

			if ((m_aDocket.State & FinDocketState.Visible) != 0)
			{
				if (g_fAutoCloseDocket)
					m_aDocket.HideDocket();
				else
				{
					// Finish throws outside Running and Cancelled, so it is skipped when the
					// docket is already Finished.
					if (m_aDocket.State != FinDocketState.Finished)
						m_aDocket.Finish();
        
					while (m_aDocket.State != FinDocketState.Ready)
					{
						Application.DoEvents();
						Thread.Sleep(20);
					}
				}
			}

			// Skriptobjekte freigeben...

			m_aBanking = null;
			m_aContact = null;
			m_aDocket.Close();
			m_aDocket = null;

			// Skriptende...

			if (aParentForm != null)
			{
				aParentForm.Enabled = true;
				aParentForm.Activate();		// gibt den Focus wieder unseren aParentForm!
			}
		}

		//**********************************************************************
		// Methode: _ThreadStart (Skriptbearbeitung).
		//**********************************************************************

		void _ThreadStart()
		{
			try
			{
				OnRunScript(m_aBanking, m_aContact);
			}
			catch (Exception aException)
			{
				// Exceptions from the script become two Fatal log lines, with the full text in the
				// trace.
				m_aDocket.Append(FinDocketIcon.Fatal, aException.Message);
				m_aDocket.Append(FinDocketIcon.Fatal, "Der Status der letzten Aktion ist unklar!");
				m_aDocket.TraceAppendLine(aException.ToString());
			}

			try
			{
				// TermDialog is called after every script, even one that ended its dialog itself,
				// and its exceptions are ignored.
				m_aBanking.TermDialog();
			}
			catch {}

			// Cleared last, so StartScript leaves its loop only after all docket output has been
			// delivered.
			m_fThreadActive = false;
		}

		//**********************************************************************
		// Methode: _StartTrace/_StopTrace (FinOnlineBanking-Trace).
		//**********************************************************************

		void _StartTrace()
		{
			if (m_aTraceEventHandler == null)
			{
				m_aTraceEventHandler = new FinMonitorTraceEventHandler(this.OnMonitorTrace);
				FinMonitor.Singleton.MonitorTraceEvent += m_aTraceEventHandler;
			}

			// The listener is added only when CaptureTrace is on, and the null checks keep both
			// from being registered twice.
			if (g_fCaptureTrace && (m_aTraceListener == null))
			{
				m_aTraceListener = new FinDocketTraceListener(m_aDocket);
				Trace.Listeners.Add(m_aTraceListener);
			}
		}

		void _StopTrace()
		{
			if (m_aTraceListener != null)
			{
				// Flushing first lets pending Trace output reach the docket before the listener is
				// removed and disposed.
				Trace.Flush();
				Trace.Listeners.Remove(m_aTraceListener);
				m_aTraceListener.Dispose();
				m_aTraceListener = null;
			}

			if (m_aTraceEventHandler != null)
			{
				FinMonitor.Singleton.MonitorTraceEvent -= m_aTraceEventHandler;
				m_aTraceEventHandler = null;
			}
		}

		//**********************************************************************
		// Trace-Monitor-Handler.
		//**********************************************************************

		internal void OnMonitorTrace(object aSender, FinMonitorTraceEventArgs aEventArgs)
		{
			// The null check covers calls without a docket, and TraceAppendLine handles the switch
			// to the UI thread.
			if (m_aDocket != null)
				m_aDocket.TraceAppendLine(aEventArgs.TraceText);
		}


		//**********************************************************************
		// Mitglieder
		//**********************************************************************

		FinDocketForm m_aDocket;
		FinOnlineBanking m_aBanking;
		FinContact m_aContact;
		FinMonitorTraceEventHandler m_aTraceEventHandler;
		FinDocketTraceListener m_aTraceListener;
		bool m_fThreadActive;

		static bool g_fCaptureTrace = false;
		static bool g_fAutoCloseDocket = false;
	}
}

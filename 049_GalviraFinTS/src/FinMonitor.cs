/*
 * Provides one process-wide monitor that forwards trace lines to subscribers of MonitorTraceEvent,
 * each paired with the dialog that produced it. Trace raises the event under a private lock, so
 * handlers run one call at a time, and TraceMsgBuf splits a whole message into one event per
 * segment.
 */
using System;

namespace Galvira.FinTS
{
	//========================================================================
	// FinMonitorTraceEventArgs

	public class FinMonitorTraceEventArgs : System.EventArgs
	{
		private readonly FinDialog m_aDialog;
		private readonly string m_sTraceText;

		public FinDialog Dialog
		{
			get { return m_aDialog; }
		}

		public string TraceText
		{
			get { return m_sTraceText; }
		}

		//────────────────────────────────────────────────────────────────────

		internal FinMonitorTraceEventArgs(FinDialog aDialog, string sTraceText)
		{
			m_aDialog = aDialog;
			m_sTraceText = sTraceText;
		}
	}

	//========================================================================
	// FinMonitor

	public sealed class FinMonitor
	{
		/// <summary>
		/// Created when the type is initialised; the private constructor makes this the only
		/// instance.
		/// </summary>
		static private FinMonitor g_aMonitor = new FinMonitor();
		
		private object m_aMonitorTraceLock = new object();

		public event FinMonitorTraceEventHandler MonitorTraceEvent;

		public static FinMonitor Singleton
		{
			get { return g_aMonitor; }
		}

		//────────────────────────────────────────────────────────────────────

		private FinMonitor()
		{
		}

		//────────────────────────────────────────────────────────────────────

		internal void Trace(FinDialog aDialog, string sTraceText)
		{
			// The unlocked check skips the lock and the argument allocation when nobody listens;
			// the check inside the lock repeats it because subscribers can change in the meantime.
			if( MonitorTraceEvent != null )
			{
				object aLockObject = m_aMonitorTraceLock;
				lock( aLockObject )
				{
					if( MonitorTraceEvent != null )
					{
						FinMonitorTraceEventArgs aArgs = new FinMonitorTraceEventArgs(aDialog, sTraceText);
						MonitorTraceEvent( this, aArgs );
					}
				}
			}
		}

		internal void TraceMsgBuf(FinDialog aDialog, FinMessageBuffer aMsgBuf)
		{
			// Checks for subscribers first so that ToString is not called on every buffer when
			// nothing is traced. It then emits a separator, the header, each body segment and the
			// trailer as separate events.
			if( MonitorTraceEvent != null )
			{
				Trace( aDialog, "--------");
				Trace( aDialog, aMsgBuf.HeaderBuffer.ToString() );
				foreach( FinSegmentBuffer aBuffer in aMsgBuf.Buffers )
				{
					Trace( aDialog, aBuffer.ToString() );
				}
				Trace( aDialog, aMsgBuf.TrailerBuffer.ToString() );
			}
		}
	}
}

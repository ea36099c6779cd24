using System;
using System.Diagnostics;

namespace Galvira.FinTS.Online
{
    /// <summary>
    /// Redirects System.Diagnostics.Trace output to the TraceLog of a
    /// given FinDocket
    /// </summary>
    internal class FinDocketTraceListener : TraceListener
    {
		private IFinDocket m_aDocket;

		public const string FINSCRIPTTRACELISTENER_NAME = "FinScriptTraceListener";

		/// <summary>
		/// Initializes a new instance of this class.
		/// </summary>
		/// <param name="aDocket">Where to send the trace output</param>
		public FinDocketTraceListener(IFinDocket aDocket)
		{
			m_aDocket = aDocket;
			// The listener is registered under this fixed name, so it can be found or removed from
			// Trace.Listeners by name.
			base.Name = FINSCRIPTTRACELISTENER_NAME;
		}


		/// <summary>
		/// Appends a String representation of an object's value to the log.
		/// </summary>
		/// <param name="sMessage">The String representation of an object value to write.</param>
		public override void Write(string sMessage)
		{
			// NeedIndent is set after a line ends, so the first Write after a WriteLine gets the
			// current indent; a run of Write calls on one line is indented only once.
			if (NeedIndent) WriteIndent();
			m_aDocket.TraceAppend(sMessage);
		}

		/// <summary>
		/// Appends a message to the trace log.
		/// </summary>
		/// <param name="sMessage">A message to write.</param>
		public override void WriteLine(string sMessage)
		{
			if (NeedIndent) WriteIndent();
			// Only line-ending output goes through TraceAppendLine, which keeps the line breaks.
			m_aDocket.TraceAppendLine(sMessage);
		}
	}
}

/*
 * Collects everything written through System.Diagnostics.Trace into a StringBuilder so it can be
 * read back as text. Install registers a new instance in the global Trace.Listeners collection,
 * TraceString flushes and returns the buffer, Clear empties it, and Remove flushes before
 * unregistering.
 */
using System;
using System.Text;
using System.Diagnostics;

namespace Galvira.FinTS.Admin
{
    /// <summary>
    /// A TraceListener that dumps Trace output to a StringBuilder.
    /// </summary>
    public class FinAdminTraceListener : TraceListener
    {
        private StringBuilder m_sb;

        /// <summary>
        /// A null builder gets a private one; otherwise trace text is appended to the caller's
        /// builder, which sees it directly.
        /// </summary>
        public FinAdminTraceListener(StringBuilder sb)
        {
            if (sb == null)
            {
                m_sb = new StringBuilder();
            }
            else
            {
                m_sb = sb;
            }
            this.Name = FINADMINTRACELISTENER_NAME;
        }

        /// <summary>
        /// Flushes every registered Trace listener first, so pending output is in the buffer before
        /// it is read.
        /// </summary>
        public string TraceString { get { Trace.Flush();  return m_sb.ToString(); } }

        #region Install/Deinstall --------------------------------

        public const string FINADMINTRACELISTENER_NAME = "FinAdminTraceListener";

        /// <summary>
        /// Install the listener.
        /// </summary>
        public static FinAdminTraceListener Install()
        {
            FinAdminTraceListener aListener = new FinAdminTraceListener(null);
            Trace.Listeners.Add(aListener);
            return aListener;
        }

        public void Clear()
        {
            // Setting Length to zero empties the text but keeps the same builder instance, so a
            // caller-supplied builder stays attached.
            m_sb.Length = 0;
        }
        
        public override void Write(string sMessage)
        {
            // Writes the base class's indent prefix when NeedIndent is set, so Trace.Indent levels
            // show up in the buffer.
            if (this.NeedIndent) this.WriteIndent();
            m_sb.Append(sMessage);
        }

        public override void WriteLine(string sMessage)
        {
            if (this.NeedIndent) this.WriteIndent();
            m_sb.Append(sMessage);
            m_sb.Append(System.Environment.NewLine);
        }

        /// <summary>
        /// Removes the listener.
        /// </summary>
        public void Remove()
        {
            Trace.Flush();
            Trace.Listeners.Remove(this);
        }

        #endregion Install/Deinstall --------------------------------
    } // class FinAdminTraceListener
} // namespace Galvira.FinTS.Admin

/*
 * Handler signature for trace events: a sender plus FinMonitorTraceEventArgs.
 */
namespace Galvira.FinTS
{
using Galvira.Swift;


public delegate void FinMonitorTraceEventHandler(
                             object aSender, FinMonitorTraceEventArgs aEventArgs);


}// namespace Galvira.FinTS

using System.Runtime.InteropServices;

namespace DPWEBLib
{
    // Coclass interface, event dispinterface (no events) and event interface of the type library, which the
    // interop files name but do not hold.
    [ComImport]
    [Guid("A2EDB144-D7B0-11D5-A856-0010B500717D")]
    [CoClass(typeof(DPWebClass))]
    public interface DPWeb : _DDPWeb, _DDPWebEvents_Event
    {
    }

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("A2EDB145-D7B0-11D5-A856-0010B500717D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DDPWebEvents
    {
    }

    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _DDPWebEvents_Event
    {
    }

    // The rest of the event provider: the clean-up that Dispose runs.
    internal sealed partial class _DDPWebEvents_EventProvider
    {
        private void Finalize()
        {
            if (m_ConnectionPoint == null) return;
            foreach (_DDPWebEvents_SinkHelper sink in m_aEventSinkHelpers)
                m_ConnectionPoint.Unadvise(sink.m_dwCookie);
            Marshal.ReleaseComObject(m_ConnectionPoint);
        }
    }
}

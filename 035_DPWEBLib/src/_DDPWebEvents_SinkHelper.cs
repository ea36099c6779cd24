/*
 * Declares a sealed event sink type implementing _DDPWebEvents, hidden from type browsers and
 * exposing no class interface, with a public integer field that its internal constructor sets to
 * zero.
 */
namespace DPWEBLib
{
    #region Sink helper. Do not use. For internal use by .NET runtime.

    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _DDPWebEvents_SinkHelper : _DDPWebEvents
    {
        public int m_dwCookie;

        internal _DDPWebEvents_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }

    #endregion
}

/*
 * Wraps an object that supports connection points and looks up the connection point for the event
 * interface whose IID is built in Init, keeping a list for sink helper objects.
 */
using System.Collections;
using System.Runtime.InteropServices.ComTypes;
using System;

namespace DPWEBLib
{
    #region Event provider. Use this object to advise events.

    internal sealed partial class _DDPWebEvents_EventProvider :
        _DDPWebEvents_Event,
        System.IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            IConnectionPoint tmp = null;
            Guid IID__DDPWebEvents = new Guid(new byte[] { 0x45, 0xb1, 0xed, 0xa2, 0xb0, 0xd7, 0xd5, 0x11, 0xa8, 0x56, 0x0, 0x10, 0xb5, 0x0, 0x71, 0x7d });
            m_ConnectionPointContainer.FindConnectionPoint(ref IID__DDPWebEvents, out tmp);
            m_ConnectionPoint = (IConnectionPoint)tmp;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// The cast throws InvalidCastException when the object does not implement
        /// IConnectionPointContainer; only the container is stored here.
        /// </summary>
        public _DDPWebEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            Finalize();
            // Stops the garbage collector from finalizing this object again after Dispose has
            // already called Finalize.
            System.GC.SuppressFinalize(this);
        }
    }

    #endregion
}

/*
 * Links managed event handlers to the control's _DDPWebEvents source. It holds the control as a
 * connection point container, looks up the connection point for the event interface's GUID, and
 * keeps a list of sink helpers.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace DPWEBLib
{
    internal sealed partial class _DDPWebEvents_EventProvider : _DDPWebEvents_Event, IDisposable
    {
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            UCOMIConnectionPoint connectionPoint = null;
            Guid eventsGuid = new Guid("A2EDB145-D7B0-11D5-A856-0010B500717D");

            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// The cast throws InvalidCastException if the object is not a connection point container.
        /// </summary>
        public _DDPWebEvents_EventProvider(object connectionPointContainer)
        {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)connectionPointContainer;
        }

        public void Dispose()
        {
            // Finalize is invoked through reflection, so an override in this class, if any, runs
            // now; SuppressFinalize then stops the collector from running it again.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}

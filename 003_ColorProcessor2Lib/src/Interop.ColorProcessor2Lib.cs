/*
 * Wraps a COM object's connection point for one events interface. The constructor keeps the object
 * as a connection point container, Init asks it for the connection point that matches a fixed
 * interface ID and starts an empty list for sink helpers, and Dispose runs Finalize before
 * suppressing finalization.
 */
namespace ColorProcessor2Lib
{
    internal sealed partial class _DColorProcessor2Events_EventProvider
        : _DColorProcessor2Events_Event
             , System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint
            m_ConnectionPoint;

        private void Init
            ()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            System.Guid eventsIid = new System.Guid(new byte[]
                {194, 153, 84, 169, 134, 214, 208, 17, 181, 210, 0, 160, 36,
                 140, 67, 236});
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsIid, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public _DColorProcessor2Events_EventProvider
            (object container)
        {
            // The cast throws InvalidCastException if the object does not implement
            // IConnectionPointContainer.
            m_ConnectionPointContainer =
                ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        public void Dispose
            ()
        {
            Finalize();
            // Keeps the finalizer from running again after Dispose has already called Finalize.
            System.GC.SuppressFinalize(this);
        }
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
            m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
    }
}

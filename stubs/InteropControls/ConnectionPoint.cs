// Stands in for the connection point of an ActiveX control (COM's IConnectionPoint): there is
// no COM here, so this keeps the advised sinks of one source interface by cookie.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace InteropControls
{
    public sealed class ConnectionPoint : IConnectionPoint
    {
        private readonly IConnectionPointContainer container;
        private readonly Guid iid;
        private int lastCookie;

        // In the order of Advise, which is the order the control calls them.
        public readonly SortedDictionary<int, object> Sinks = new SortedDictionary<int, object>();

        public ConnectionPoint(IConnectionPointContainer container, Type sourceInterface)
        {
            this.container = container;
            iid = sourceInterface.GUID;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++lastCookie;
            Sinks.Add(pdwCookie, pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            if (!Sinks.Remove(dwCookie))
            {
                throw new COMException("No such connection", unchecked((int)0x80040200)); // CONNECT_E_NOCONNECTION
            }
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = iid;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = container;
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }

        // The control's lookup by IID: this connection point, or CONNECT_E_NOCONNECTION.
        internal IConnectionPoint For(Guid riid)
        {
            if (riid != iid)
            {
                throw new COMException("No such connection point", unchecked((int)0x80040200));
            }
            return this;
        }

        internal List<object> Snapshot()
        {
            return new List<object>(Sinks.Values);
        }
    }
}

// Stands in for the connection points of a Windows ActiveX component (COM's IConnectionPointContainer
// and IConnectionPoint): one connection point per source interface; the component raises an event by
// calling that interface's method on every advised sink, as COM does through IDispatch.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace ComHost
{
    public class ConnectionPointContainer : IConnectionPointContainer
    {
        const int CONNECT_E_NOCONNECTION = unchecked((int)0x80040200);
        readonly Dictionary<Guid, ConnectionPoint> points = new Dictionary<Guid, ConnectionPoint>();

        public ConnectionPointContainer(params Type[] sourceInterfaces)
        {
            foreach (Type source in sourceInterfaces)
                points[source.GUID] = new ConnectionPoint(this, source);
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (!points.TryGetValue(riid, out ConnectionPoint point))
                throw new COMException("No connection point for " + riid, CONNECT_E_NOCONNECTION);
            ppCP = point;
        }

        /// <summary>
        /// EnumConnectionPoints is not offered in this stub. It throws NotImplementedException,
        /// which COM callers see as E_NOTIMPL, whereas a real COM connection point container
        /// returns an enumerator over its connection points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();

        /// <summary>Calls the source interface's method on every sink advised for it; ref arguments are written back into args.</summary>
        public void Raise(Type sourceInterface, string method, params object[] args) => points[sourceInterface.GUID].Raise(method, args);

        class ConnectionPoint : IConnectionPoint
        {
            const int CONNECT_E_CANNOTCONNECT = unchecked((int)0x80040202);
            readonly ConnectionPointContainer container;
            readonly Type source;
            readonly SortedDictionary<int, object> sinks = new SortedDictionary<int, object>();
            int lastCookie;

            public ConnectionPoint(ConnectionPointContainer container, Type source)
            {
                this.container = container;
                this.source = source;
            }

            public void GetConnectionInterface(out Guid pIID) => pIID = source.GUID;

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => ppCPC = container;

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                if (!source.IsInstanceOfType(pUnkSink))
                    throw new COMException("The sink does not implement " + source.Name, CONNECT_E_CANNOTCONNECT);
                lock (sinks)
                    sinks.Add(pdwCookie = ++lastCookie, pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                lock (sinks)
                    if (!sinks.Remove(dwCookie))
                        throw new COMException("No connection for cookie " + dwCookie, CONNECT_E_NOCONNECTION);
            }

            public void EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();

            public void Raise(string method, object[] args)
            {
                object[] targets;
                lock (sinks)
                    targets = new List<object>(sinks.Values).ToArray();
                foreach (object sink in targets)
                    source.GetMethod(method).Invoke(sink, args);
            }
        }
    }
}

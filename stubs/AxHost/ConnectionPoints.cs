// Stand-in for the ActiveX connection points of the three controls: keeps the sinks advised for
// each event interface so the managed control can call them.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace AxHosting
{
    /// <summary>
    /// The connection points of one control, one per event interface. The control implements
    /// IConnectionPointContainer by handing its calls to this object, and raises an event by
    /// calling each sink that Sinks returns.
    /// </summary>
    public sealed class ConnectionPoints : IConnectionPointContainer
    {
        private readonly Dictionary<Guid, Point> points = new Dictionary<Guid, Point>();

        public ConnectionPoints(params Type[] eventInterfaces)
        {
            foreach (Type eventInterface in eventInterfaces)
            {
                points.Add(eventInterface.GUID, new Point(this, eventInterface));
            }
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException("Connection points are found by interface.");
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            Point point;
            points.TryGetValue(riid, out point);
            ppCP = point;
        }

        /// <summary>
        /// The sinks advised on the event interface T, copied so that a handler may advise or
        /// unadvise while the event is being raised.
        /// </summary>
        public T[] Sinks<T>() where T : class
        {
            Point point;
            if (!points.TryGetValue(typeof(T).GUID, out point))
            {
                return new T[0];
            }
            return point.Sinks<T>();
        }

        private sealed class Point : IConnectionPoint
        {
            private readonly ConnectionPoints container;
            private readonly Type eventInterface;
            private readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
            private int lastCookie;

            public Point(ConnectionPoints container, Type eventInterface)
            {
                this.container = container;
                this.eventInterface = eventInterface;
            }

            public void GetConnectionInterface(out Guid pIID)
            {
                pIID = eventInterface.GUID;
            }

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
            {
                ppCPC = container;
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                if (!eventInterface.IsInstanceOfType(pUnkSink))
                {
                    throw new InvalidCastException("The sink does not implement " + eventInterface.FullName + ".");
                }
                lock (sinks)
                {
                    lastCookie++;
                    sinks.Add(lastCookie, pUnkSink);
                    pdwCookie = lastCookie;
                }
            }

            public void Unadvise(int dwCookie)
            {
                lock (sinks)
                {
                    sinks.Remove(dwCookie);
                }
            }

            public void EnumConnections(out IEnumConnections ppEnum)
            {
                throw new NotSupportedException("The connections of a point are not listed.");
            }

            public T[] Sinks<T>() where T : class
            {
                lock (sinks)
                {
                    List<T> list = new List<T>(sinks.Count);
                    foreach (object sink in sinks.Values)
                    {
                        list.Add((T)sink);
                    }
                    return list.ToArray();
                }
            }
        }
    }
}

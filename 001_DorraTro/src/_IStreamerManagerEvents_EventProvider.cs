using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace DorraTro
{
    /// <summary>
    /// Connects the .NET events to the server's connection point for _IStreamerManagerEvents. Each
    /// handler added gets a sink of its own, advised to the connection point; removing the handler
    /// unadvises that sink. Public, so that callers on Mono, which does not route a COM object's
    /// events here, can subscribe through it.
    /// </summary>
    public sealed class _IStreamerManagerEvents_EventProvider : _IStreamerManagerEvents_Event
    {
        private readonly IConnectionPointContainer m_ConnectionPointContainer;

        private IConnectionPoint m_ConnectionPoint;

        private readonly List<_IStreamerManagerEvents_SinkHelper> m_aEventSinkHelpers = new List<_IStreamerManagerEvents_SinkHelper>();

        /// <summary>
        /// Takes the StreamerManager COM object whose events are wanted.
        /// </summary>
        public _IStreamerManagerEvents_EventProvider(object comObject)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)comObject;
        }

        /// <summary>
        /// Finds the connection point on first use, then advises a new sink and keeps its cookie.
        /// Callers hold the lock on m_aEventSinkHelpers.
        /// </summary>
        private _IStreamerManagerEvents_SinkHelper Advise()
        {
            if (m_ConnectionPoint == null)
            {
                Guid eventsGuid = typeof(_IStreamerManagerEvents).GUID;
                m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out m_ConnectionPoint);
            }
            _IStreamerManagerEvents_SinkHelper sink = new _IStreamerManagerEvents_SinkHelper();
            m_ConnectionPoint.Advise(sink, out sink.m_dwCookie);
            m_aEventSinkHelpers.Add(sink);
            return sink;
        }

        /// <summary>
        /// Unadvises the first sink that holds the handler; a handler never added is ignored.
        /// </summary>
        private void Unadvise(Predicate<_IStreamerManagerEvents_SinkHelper> holdsHandler)
        {
            _IStreamerManagerEvents_SinkHelper sink = m_aEventSinkHelpers.Find(holdsHandler);
            if (sink != null)
            {
                m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                m_aEventSinkHelpers.Remove(sink);
            }
        }

        public event _IStreamerManagerEvents_PenConnectedEventHandler PenConnected
        {
            add { lock (m_aEventSinkHelpers) Advise().m_PenConnectedDelegate = value; }
            remove { lock (m_aEventSinkHelpers) Unadvise(sink => sink.m_PenConnectedDelegate == value); }
        }

        public event _IStreamerManagerEvents_PenDisconnectedEventHandler PenDisconnected
        {
            add { lock (m_aEventSinkHelpers) Advise().m_PenDisconnectedDelegate = value; }
            remove { lock (m_aEventSinkHelpers) Unadvise(sink => sink.m_PenDisconnectedDelegate == value); }
        }

        public event _IStreamerManagerEvents_NewCoordinateEventHandler NewCoordinate
        {
            add { lock (m_aEventSinkHelpers) Advise().m_NewCoordinateDelegate = value; }
            remove { lock (m_aEventSinkHelpers) Unadvise(sink => sink.m_NewCoordinateDelegate == value); }
        }

        public event _IStreamerManagerEvents_PenUpEventHandler PenUp
        {
            add { lock (m_aEventSinkHelpers) Advise().m_PenUpDelegate = value; }
            remove { lock (m_aEventSinkHelpers) Unadvise(sink => sink.m_PenUpDelegate == value); }
        }
    }
}

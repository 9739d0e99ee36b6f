/*
 * Receives the COM object's pen callbacks and hands each one to the managed delegate kept in the
 * matching public field, so a fired callback reaches every subscriber combined into that field.
 * Each method reads its field once into a local and skips the call when no handler is attached.
 * The constructor starts every delegate field at null and the cookie at 0.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DorraTro
{
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IStreamerManagerEvents_SinkHelper : _IStreamerManagerEvents
    {

        public void PenConnected([In] ulong penId, [In] long time)
        {
            // Copying the field to a local first means a handler removed on another thread between
            // the null check and the call cannot cause a null invocation.
            _IStreamerManagerEvents_PenConnectedEventHandler eventHandlerDelegate = this.m_PenConnectedDelegate;
            if (eventHandlerDelegate != null)
            {
                eventHandlerDelegate(penId, time);
            }
        }


        public void PenDisconnected([In] ulong penId, [In] long time)
        {
            _IStreamerManagerEvents_PenDisconnectedEventHandler eventHandlerDelegate = this.m_PenDisconnectedDelegate;
            if (eventHandlerDelegate != null)
            {
                eventHandlerDelegate(penId, time);
            }
        }


        public void NewCoordinate([In] ulong penId, [In] long time, [In] ulong page, [In] int x, [In] int y, byte force)
        {
            _IStreamerManagerEvents_NewCoordinateEventHandler eventHandlerDelegate = this.m_NewCoordinateDelegate;
            if (eventHandlerDelegate != null)
            {
                eventHandlerDelegate(penId, time, page, x, y, force);
            }
        }


        public void PenUp([In] ulong penId, [In] long time)
        {
            _IStreamerManagerEvents_PenUpEventHandler eventHandlerDelegate = this.m_PenUpDelegate;
            if (eventHandlerDelegate != null)
            {
                eventHandlerDelegate(penId, time);
            }
        }


        /// <summary>
        /// Being internal, only code in this assembly can create a sink.
        /// </summary>
        internal _IStreamerManagerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_PenConnectedDelegate = null;
            m_PenDisconnectedDelegate = null;
            m_NewCoordinateDelegate = null;
            m_PenUpDelegate = null;
        }


        /// <summary>
        /// Each delegate field may hold a multicast delegate combining several subscribers; null
        /// means none are attached.
        /// </summary>
        public _IStreamerManagerEvents_NewCoordinateEventHandler m_NewCoordinateDelegate;


        public _IStreamerManagerEvents_PenConnectedEventHandler m_PenConnectedDelegate;


        public _IStreamerManagerEvents_PenDisconnectedEventHandler m_PenDisconnectedDelegate;


        public _IStreamerManagerEvents_PenUpEventHandler m_PenUpDelegate;


        public int m_dwCookie;

    }


    /// <summary>
    /// Each delegate matches the parameter list of one callback in _IStreamerManagerEvents, and
    /// ComVisible(false) keeps it hidden from COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IStreamerManagerEvents_NewCoordinateEventHandler([In] ulong penId, [In] long time, [In] ulong page, [In] int x, [In] int y, [In] byte force);


    [ComVisible(false)]
    public delegate void _IStreamerManagerEvents_PenConnectedEventHandler([In] ulong penId, [In] long time);


    [ComVisible(false)]
    public delegate void _IStreamerManagerEvents_PenDisconnectedEventHandler([In] ulong penId, [In] long time);


    [ComVisible(false)]
    public delegate void _IStreamerManagerEvents_PenUpEventHandler([In] ulong penId, [In] long time);
}

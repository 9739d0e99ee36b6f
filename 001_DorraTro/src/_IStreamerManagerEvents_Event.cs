using System.Runtime.InteropServices;

namespace DorraTro
{
    /// <summary>
    /// The server's outgoing events as .NET events; _IStreamerManagerEvents_EventProvider
    /// connects them to the server's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IStreamerManagerEvents), typeof(_IStreamerManagerEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _IStreamerManagerEvents_Event
    {
        event _IStreamerManagerEvents_PenConnectedEventHandler PenConnected;

        event _IStreamerManagerEvents_PenDisconnectedEventHandler PenDisconnected;

        event _IStreamerManagerEvents_NewCoordinateEventHandler NewCoordinate;

        event _IStreamerManagerEvents_PenUpEventHandler PenUp;
    }
}

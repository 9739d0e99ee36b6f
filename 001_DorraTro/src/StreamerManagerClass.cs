/*
 * Wraps a creatable COM class: its methods are forwarded through interop to the native object, and
 * its four pen events come from the _IStreamerManagerEvents source interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DorraTro
{
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so callers reach the object
    /// through its implemented interfaces.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("339E7484-9BF6-4A54-9C0D-2BF5A6D80756")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces(typeof(_IStreamerManagerEvents))]
    public class StreamerManagerClass : IStreamerManager, StreamerManager, _IStreamerManagerEvents_Event
    {

        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void StartSimulation();

        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void StopSimulation();

        /// <summary>
        /// Adding a handler registers it with the COM object's event source, and it runs when the
        /// native side fires the matching callback.
        /// </summary>
        public virtual extern event _IStreamerManagerEvents_PenConnectedEventHandler PenConnected;

        public virtual extern event _IStreamerManagerEvents_PenDisconnectedEventHandler PenDisconnected;

        public virtual extern event _IStreamerManagerEvents_NewCoordinateEventHandler NewCoordinate;

        public virtual extern event _IStreamerManagerEvents_PenUpEventHandler PenUp;
    }
}

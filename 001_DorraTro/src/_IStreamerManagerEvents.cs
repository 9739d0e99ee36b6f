/*
 * Describes the dispatch-only outgoing interface the COM object calls to report pen activity:
 * connection, disconnection, each sampled coordinate and pen lift, with DispIds 1 to 4 picking the
 * callback.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DorraTro
{
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("A5E7BBDE-B586-4D97-8373-C6CA4C8E3B45")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _IStreamerManagerEvents
    {

        /// <summary>
        /// Every callback carries the pen's id and a time value.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PenConnected([In] ulong penId, [In] long time);

        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PenDisconnected([In] ulong penId, [In] long time);

        /// <summary>
        /// page, x and y locate the sample; force is one byte, so it ranges from 0 to 255.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void NewCoordinate([In] ulong penId, [In] long time, [In] ulong page, [In] int x, [In] int y, [In] byte force);

        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PenUp([In] ulong penId, [In] long time);
    }
}

/*
 * Declares the dual COM interface through which managed code starts and stops a simulation on the
 * native object, calling it by dispatch IDs 1 and 2.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DorraTro
{
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("14BAA1CB-F57C-43F4-B485-BC3AD3B0108B")]
    [ComImport]
    public interface IStreamerManager
    {

        /// <summary>
        /// The runtime supplies the body, so the call is forwarded to the COM object.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void StartSimulation();

        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void StopSimulation();
    }
}

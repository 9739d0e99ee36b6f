using System.Runtime.InteropServices;

namespace DorraTro
{
    /// <summary>
    /// The interface callers create the COM object through: new StreamerManager() makes a
    /// StreamerManagerClass, through the CoClass attribute.
    /// </summary>
    [CoClass(typeof(StreamerManagerClass)), Guid("14BAA1CB-F57C-43F4-B485-BC3AD3B0108B")]
    [ComImport]
    public interface StreamerManager : IStreamerManager, _IStreamerManagerEvents_Event
    {
    }
}

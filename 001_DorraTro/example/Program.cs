using System;
using DorraTro;
using StreamerManagerStub;

namespace DorraTroExample
{
    /// <summary>
    /// Runs the StreamerManager's pen simulation and prints every pen event it receives, until the
    /// simulation's input ends.
    /// </summary>
    internal static class Program
    {
        private static void Main()
        {
            StreamerManagerServer server = StreamerManagerServer.Register();
            StreamerManager manager = new StreamerManager();
            // Mono does not route a COM object's events to their provider, so subscribe through it.
            _IStreamerManagerEvents_Event events = new _IStreamerManagerEvents_EventProvider(manager);
            events.PenConnected += (penId, time) => Console.WriteLine("PenConnected pen {0} time {1}", penId, time);
            events.PenDisconnected += (penId, time) => Console.WriteLine("PenDisconnected pen {0} time {1}", penId, time);
            events.NewCoordinate += (penId, time, page, x, y, force) => Console.WriteLine("NewCoordinate pen {0} time {1} page {2} x {3} y {4} force {5}", penId, time, page, x, y, force);
            events.PenUp += (penId, time) => Console.WriteLine("PenUp pen {0} time {1}", penId, time);
            manager.StartSimulation();
            server.WaitForInputEnd();
            manager.StopSimulation();
        }
    }
}

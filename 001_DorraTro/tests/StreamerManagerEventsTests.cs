/*
 * Checks that the StreamerManager COM object's pen events reach handlers subscribed through
 * _IStreamerManagerEvents_EventProvider. Each test writes simulation input to a temporary file,
 * names that file in STREAMER_SIMULATION_FILE, registers the server and creates the manager. It
 * then subscribes, starts the simulation and waits for the input to end. Finally it compares the
 * lines the handlers recorded in received.
 */
using System;
using System.Collections.Generic;
using System.IO;
using DorraTro;
using StreamerManagerStub;
using Xunit;

namespace DorraTro.Tests
{
    public class StreamerManagerEventsTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test starts with this list empty;
        /// handlers append in the order events arrive.
        /// </summary>
        private readonly List<string> received = new List<string>();

        /// <summary>
        /// Creates the StreamerManager as a caller does and hands the simulation the given input.
        /// </summary>
        private StreamerManager CreateManager(string input, out StreamerManagerServer server)
        {
            string path = Path.GetTempFileName();
            File.WriteAllText(path, input);
            // The variable is process-wide, so it holds the file from the most recent
            // CreateManager call.
            Environment.SetEnvironmentVariable("STREAMER_SIMULATION_FILE", path);
            server = StreamerManagerServer.Register();
            return new StreamerManager();
        }

        [Fact]
        public void SimulationRaisesTheFourEventsWithTheirValuesInOrder()
        {
            // All four lines are for pen 42; the coordinate line carries page 7, x 100, y -200 and
            // force 255.
            StreamerManager manager = CreateManager("connect 42\ncoord 42 7 100 -200 255\nup 42\ndisconnect 42\n", out StreamerManagerServer server);
            _IStreamerManagerEvents_Event events = new _IStreamerManagerEvents_EventProvider(manager);
            long lastTime = 0;
            events.PenConnected += (penId, time) => { received.Add("connected " + penId); lastTime = time; };
            // Event times vary, so this records only whether the coordinate's time is at least the
            // connect time, which gives "True" in the expected list.
            events.NewCoordinate += (penId, time, page, x, y, force) => received.Add(string.Join(" ", "coord", penId, time >= lastTime, page, x, y, force));
            events.PenUp += (penId, time) => received.Add("up " + penId);
            events.PenDisconnected += (penId, time) => received.Add("disconnected " + penId);

            manager.StartSimulation();
            server.WaitForInputEnd();
            manager.StopSimulation();

            Assert.Equal(new[] { "connected 42", "coord 42 True 7 100 -200 255", "up 42", "disconnected 42" }, received);
            // A nonzero time shows that PenConnected ran and passed a real time.
            Assert.True(lastTime > 0);
        }

        [Fact]
        public void RemovedHandlerReceivesNothingMore()
        {
            StreamerManager manager = CreateManager("up 1\nup 2\n", out StreamerManagerServer server);
            _IStreamerManagerEvents_Event events = new _IStreamerManagerEvents_EventProvider(manager);
            // A named delegate is needed because removal finds the sink whose delegate equals the
            // one removed.
            _IStreamerManagerEvents_PenUpEventHandler removed = (penId, time) => received.Add("removed " + penId);
            events.PenUp += removed;
            events.PenUp += (penId, time) => received.Add("kept " + penId);
            // Each handler has its own sink, so this unadvises only the sink holding removed; the
            // kept handler still gets both PenUp events.
            events.PenUp -= removed;

            manager.StartSimulation();
            server.WaitForInputEnd();

            Assert.Equal(new[] { "kept 1", "kept 2" }, received);
        }
    }
}

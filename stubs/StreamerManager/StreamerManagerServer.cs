// Stand-in for the StreamerManager COM server (CLSID 339E7484-9BF6-4A54-9C0D-2BF5A6D80756), which
// can't be had here. Register() makes `new StreamerManager()` wrap one server object of this class.
// StartSimulation replays the pen events of a plain-text input, on its own thread, to every sink
// advised to the _IStreamerManagerEvents connection point; StopSimulation stops it. The input is
// the file that the environment variable STREAMER_SIMULATION_FILE names, else standard input.
// One event a line; blank lines and whatever follows a # are skipped; times are stamped here, in
// milliseconds since 1970-01-01 UTC:
//   connect <penId>
//   coord <penId> <page> <x> <y> <force>
//   up <penId>
//   disconnect <penId>
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using DorraTro;

namespace StreamerManagerStub
{
    public class StreamerManagerServer : IStreamerManager, IConnectionPointContainer, IConnectionPoint
    {
        private readonly Dictionary<int, _IStreamerManagerEvents> sinks = new Dictionary<int, _IStreamerManagerEvents>();

        private int lastCookie;

        private Thread simulation;

        private volatile bool stopping;

        /// <summary>
        /// Makes every later `new StreamerManager()` wrap the returned server. Mono asks
        /// ExtensibleClassFactory's table of object-creation callbacks before it would call
        /// CoCreateInstance, which is not here.
        /// </summary>
        public static StreamerManagerServer Register()
        {
            StreamerManagerServer server = new StreamerManagerServer();
            Hashtable callbacks = (Hashtable)typeof(ExtensibleClassFactory).GetField("hashtable", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            callbacks[typeof(StreamerManagerClass)] = new ObjectCreationDelegate(aggregator => Marshal.GetIUnknownForObject(server));
            return server;
        }

        public void StartSimulation()
        {
            string path = Environment.GetEnvironmentVariable("STREAMER_SIMULATION_FILE");
            TextReader input = string.IsNullOrEmpty(path) ? Console.In : new StreamReader(path);
            stopping = false;
            simulation = new Thread(() => Replay(input)) { IsBackground = true };
            simulation.Start();
        }

        public void StopSimulation()
        {
            stopping = true;
        }

        /// <summary>
        /// Waits until the simulation has replayed all of its input, or was stopped.
        /// </summary>
        public void WaitForInputEnd()
        {
            simulation.Join();
        }

        private void Replay(TextReader input)
        {
            using (input)
            {
                string line;
                while (!stopping && (line = input.ReadLine()) != null)
                {
                    string[] fields = line.Split('#')[0].Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                    if (fields.Length == 0)
                    {
                        continue;
                    }
                    long time = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();
                    List<_IStreamerManagerEvents> advised;
                    lock (sinks)
                    {
                        advised = new List<_IStreamerManagerEvents>(sinks.Values);
                    }
                    foreach (_IStreamerManagerEvents sink in advised)
                    {
                        Raise(sink, fields, time);
                    }
                }
            }
        }

        private static void Raise(_IStreamerManagerEvents sink, string[] fields, long time)
        {
            ulong penId = ulong.Parse(fields[1]);
            switch (fields[0])
            {
                case "connect":
                    sink.PenConnected(penId, time);
                    break;
                case "disconnect":
                    sink.PenDisconnected(penId, time);
                    break;
                case "coord":
                    sink.NewCoordinate(penId, time, ulong.Parse(fields[2]), int.Parse(fields[3]), int.Parse(fields[4]), byte.Parse(fields[5]));
                    break;
                case "up":
                    sink.PenUp(penId, time);
                    break;
                default:
                    throw new FormatException("Unknown pen event: " + fields[0]);
            }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IStreamerManagerEvents).GUID)
            {
                throw new COMException("No connection point for " + riid, unchecked((int)0x80040200));
            }
            ppCP = this;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(_IStreamerManagerEvents).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (sinks)
            {
                pdwCookie = ++lastCookie;
                sinks.Add(pdwCookie, (_IStreamerManagerEvents)pUnkSink);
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
            throw new NotSupportedException();
        }
    }
}

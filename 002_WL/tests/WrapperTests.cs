/*
 * Checks that each PenManager event, bound as the WLangage host binds it, passes its values to the
 * wrapper's Procedure in the order of the handler's signature. The pen data reaches the manager
 * through the file named in ANOTO_PEN_DATA, and the test compares each recorded row with the
 * expected one.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Anoto.GenericStreamer;
using WLangage.Runtime;
using Xunit;

namespace WL.Tests {
	public class WrapperTests {
		[Fact]
		public void EachPenManagerEventReachesItsProcedureWithItsValuesInSignatureOrder() {
			string path = Path.GetTempFileName();
			// The up line carries no tip; the expected PenUp row still shows SMALL_ERASER_TIP,
			// taken from the coordinate before it.
			File.WriteAllText(path, "connect S1 Plastic pen\ncoord S1 1.2.3.4 -10 20 130 SMALL_ERASER_TIP\nup S1\nbattery S1\ndisconnect S1\n");
			Environment.SetEnvironmentVariable("ANOTO_PEN_DATA", path);
			PenManager penManager = new PenManager();
			var received = new List<object[]>();
			// Bound as the WLangage host binds them (002_WL/example).
			foreach (EventInfo penEvent in typeof(PenManager).GetEvents()) {
				// The named wrapper type only serves to reach the assembly holding every wrapper;
				// Single throws unless exactly one type name matches the handler's prefix.
				Type wrapperType = typeof(CWLDelegate_void__IPenManagerEvents_PenUpEventHandler_string_Anoto_GenericStreamer_PenType_ulong_byte_bool).Assembly.GetTypes()
					.Single(t => t.Name.StartsWith("CWLDelegate_void_" + penEvent.EventHandlerType.Name + "_"));
				CWDDelegateWL wrapper = (CWDDelegateWL)Activator.CreateInstance(wrapperType);
				string eventName = penEvent.Name;
				// Each row starts with the event name, so index 3 is the time, after name, serial
				// and pen type.
				wrapper.Procedure = values => received.Add(new object[] { eventName }.Concat(values).ToArray());
				penEvent.AddEventHandler(penManager, Delegate.CreateDelegate(penEvent.EventHandlerType, wrapper, "fWLDelegate"));
			}

			penManager.Start();
			penManager.WaitForInputEnd();

			// Times vary, so only their type is checked here.
			Assert.All(received, values => Assert.IsType<ulong>(values[3]));
			// Drops index 3, the time, and keeps everything else for an exact comparison.
			var withoutTimes = received.Select(values => values.Take(3).Concat(values.Skip(4)).ToArray()).ToList();
			Assert.Equal(new[] {
				new object[] { "PenConnected", "S1", PenType.Plastic, "pen", (ushort)1 },
				new object[] { "NewCoordinate", "S1", PenType.Plastic, "1.2.3.4", -10, 20, (byte)130, (byte)PenTipType.SMALL_ERASER_TIP },
				new object[] { "PenUp", "S1", PenType.Plastic, (byte)PenTipType.SMALL_ERASER_TIP, true },
				new object[] { "PenBatteryWarning", "S1", PenType.Plastic },
				new object[] { "PenDisconnected", "S1", PenType.Plastic },
			}, withoutTimes);
		}
	}
}

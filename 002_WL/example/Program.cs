using System;
using System.Linq;
using System.Reflection;
using Anoto.GenericStreamer;
using WLangage.Runtime;

namespace WLExample {
	/// <summary>
	/// Does the WLangage host's part: for each pen-manager event, creates the wrapper that its class
	/// name spells, binds to it a procedure that prints the event, binds its fWLDelegate to the event,
	/// and then starts the pen manager on the user's pen data.
	/// </summary>
	internal static class Program {
		private static void Main() {
			PenManager penManager = new PenManager();
			Type[] wrapperTypes = Assembly.Load("WL").GetTypes();
			foreach (EventInfo penEvent in typeof(PenManager).GetEvents()) {
				Type wrapperType = wrapperTypes.Single(t => t.Name.StartsWith("CWLDelegate_void_" + penEvent.EventHandlerType.Name + "_"));
				CWDDelegateWL wrapper = (CWDDelegateWL)Activator.CreateInstance(wrapperType);
				string eventName = penEvent.Name;
				wrapper.Procedure = values => Console.WriteLine(eventName + " " + string.Join(" ", values));
				penEvent.AddEventHandler(penManager, Delegate.CreateDelegate(penEvent.EventHandlerType, wrapper, "fWLDelegate"));
			}
			penManager.Start();
			penManager.WaitForInputEnd();
			penManager.Stop();
		}
	}
}

/*
 * Relays a three-argument callback with the same shape as the battery-warning one: Enter, declare
 * three parameters, push them in order, ExecuteDelegate with null, then Exit.
 */
using WLangage.Runtime;

namespace WL {
	public class CWLDelegate_void__IPenManagerEvents_PenDisconnectedEventHandler_string_Anoto_GenericStreamer_PenType_ulong : CWDDelegateWL {
		
		private void fWLDelegate(string p0, global::Anoto.GenericStreamer.PenType p1, ulong p2) {
			this.Enter();
			this.PrepareAppel(3);
			this.AddParam(p0);
			this.AddParam(p1);
			this.AddParam(p2);
			this.ExecuteDelegate(null);
			this.Exit();
		} // fWLDelegate

	} // CWLDelegate_void__IPenManagerEvents_PenDisconnectedEventHandler_string_Anoto_GenericStreamer_PenType_ulong
}

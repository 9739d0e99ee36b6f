/*
 * Relays a five-argument callback through the base delegate class: the argument count is declared
 * first, the arguments are pushed in order, then ExecuteDelegate runs with null.
 */
using WLangage.Runtime;

namespace WL {
	public class CWLDelegate_void__IPenManagerEvents_PenConnectedEventHandler_string_Anoto_GenericStreamer_PenType_ulong_string_ushort : CWDDelegateWL {
		
		private void fWLDelegate(string p0, global::Anoto.GenericStreamer.PenType p1, ulong p2, string p3, ushort p4) {
			this.Enter();
			// Five matches the five AddParam calls that follow.
			this.PrepareAppel(5);
			this.AddParam(p0);
			this.AddParam(p1);
			this.AddParam(p2);
			this.AddParam(p3);
			this.AddParam(p4);
			this.ExecuteDelegate(null);
			this.Exit();
		} // fWLDelegate

	} // CWLDelegate_void__IPenManagerEvents_PenConnectedEventHandler_string_Anoto_GenericStreamer_PenType_ulong_string_ushort
}

/*
 * Relays an eight-argument callback through the base delegate class: it declares the parameter
 * count, pushes each argument, then runs the delegate between Enter and Exit.
 */
using WLangage.Runtime;

namespace WL {
	public class CWLDelegate_void__IPenManagerEvents_NewCoordinateEventHandler_string_Anoto_GenericStreamer_PenType_ulong_string_int_int_byte_byte : CWDDelegateWL {
		
		private void fWLDelegate(string p0, global::Anoto.GenericStreamer.PenType p1, ulong p2, string p3, int p4, int p5, byte p6, byte p7) {
			this.Enter();
			// Eight matches the AddParam calls below, so keep the two in step when the signature
			// changes.
			this.PrepareAppel(8);
			this.AddParam(p0);
			this.AddParam(p1);
			this.AddParam(p2);
			this.AddParam(p3);
			this.AddParam(p4);
			this.AddParam(p5);
			this.AddParam(p6);
			this.AddParam(p7);
			this.ExecuteDelegate(null);
			this.Exit();
		} // fWLDelegate

	} // CWLDelegate_void__IPenManagerEvents_NewCoordinateEventHandler_string_Anoto_GenericStreamer_PenType_ulong_string_int_int_byte_byte
}

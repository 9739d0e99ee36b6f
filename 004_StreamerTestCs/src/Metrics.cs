/*
 * Converts lengths between units by calling native functions in a document-module DLL through
 * P/Invoke, wrapped as static methods. convertToAU picks the conversion from DrawAreaInfo.Units
 * and scales centimetres to millimetres first. The other public methods forward one-to-one to the
 * native calls. Every native function returns int, so results are whole units even though the
 * inputs are float.
 */
using System;
using System.Runtime.InteropServices;

namespace StreamerTestCs
{
	/// <summary>
	/// Metrics
	/// </summary>
	internal sealed class Metrics
	{
		/// <summary>
		/// P/Invoke declarations: the runtime loads the DLL on the first call and throws
		/// DllNotFoundException if it cannot be found.
		/// </summary>
		private class NativeMethods
		{
			private const String DOC_MODULE_DLL = "afpdocument_win32_dyn_2.5.0.0_10.dll";

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metMM2AU(float iMM);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metIN2AU(float iIN);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metPT2AU(float iPT);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metAD2AU(float iAD);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metAU2MM(float iAU);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metAU2IN(float iAU);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metAU2PT(float iAU);

			[DllImport(DOC_MODULE_DLL)]
			public static extern int metAU2AD(float iAU);
		}

		public const int ANOTO_A4_WIDTH = 5600;

		public const int ANOTO_A4_HEIGHT = 7920;

		public const int ANOTO_A3_WIDTH = 7920;

		public const int ANOTO_A3_HEIGHT = 11200;

		private const int MAX_PEN_SERIAL_LENGTH = 20;

		private const int MAX_PAGEADDRESS_LENGTH = 256;

		/// <summary>
		/// Example: 2.5 in CM becomes MM2AU(25f). Any unit not listed falls through to the last
		/// branch.
		/// </summary>
		public static double convertToAU(DrawAreaInfo.Units unit, float value)
		{
			double result;
			if (unit == DrawAreaInfo.Units.ANOTO_DOT)
			{
				result = AD2AU(value);
			}
			else if (unit == DrawAreaInfo.Units.CM)
			{
				result = MM2AU(value * 10f);
			}
			else if (unit == DrawAreaInfo.Units.MM)
			{
				result = MM2AU(value);
			}
			else if (unit == DrawAreaInfo.Units.INCH)
			{
				result = IN2AU(value);
			}
			else if (unit == DrawAreaInfo.Units.POSTSCRIPT_PT)
			{
				result = PT2AU(value);
			}
			else
			{
				// The cast truncates toward zero, so an unlisted unit passes its value through
				// unconverted: 3.9 becomes 3.
				result = (int)value;
			}
			return result;
		}

		public static int MM2AU(float iMM)
		{
			return NativeMethods.metMM2AU(iMM);
		}

		public static int IN2AU(float iIN)
		{
			return NativeMethods.metIN2AU(iIN);
		}

		public static int PT2AU(float iPT)
		{
			return NativeMethods.metPT2AU(iPT);
		}

		public static int AD2AU(float iAD)
		{
			return NativeMethods.metAD2AU(iAD);
		}

		public static int AU2MM(float iAU)
		{
			return NativeMethods.metAU2MM(iAU);
		}

		public static int AU2IN(float iAU)
		{
			return NativeMethods.metAU2IN(iAU);
		}

		public static int AU2PT(float iAU)
		{
			return NativeMethods.metAU2PT(iAU);
		}

		public static int AU2AD(float iAU)
		{
			return NativeMethods.metAU2AD(iAU);
		}
	}
}

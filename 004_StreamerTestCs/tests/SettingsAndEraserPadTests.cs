/*
 * Checks that the interpolation dialog writes the chosen method and invert flag back through its
 * ref argument on OK, that an eraser pad exists only for an eraser tip and is turned by the
 * direction, and that the unhandled-exception handler shows one message box.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Anoto.GenericStreamer;
using StreamerTestCs.Model;
using Xunit;
using static StreamerTestCs.Tests.WindowsTestHelpers;

namespace StreamerTestCs.Tests
{
	public class SettingsAndEraserPadTests
	{
		[Fact]
		public void InterpolationDialogStoresTheMethodAndInvert()
		{
			// Starting from cubicSpline makes the switch to none observable.
			InterpolationInfo info = new InterpolationInfo { Method = InterpolationInfo.InterpolationMethods.cubicSpline };
			using (InterpolationSpecifyForm dialog = new InterpolationSpecifyForm(ref info))
			{
				// Showing the dialog lets PerformClick act on the OK button.
				dialog.Show();
				Find<RadioButton>(dialog, "noneRadioBtn").Checked = true;
				Find<CheckBox>(dialog, "invertChkBx").Checked = false;
				Find<Button>(dialog, "okBtn").PerformClick();

				Assert.Equal(DialogResult.OK, dialog.DialogResult);
				Assert.Equal(InterpolationInfo.InterpolationMethods.none, info.Method);
				Assert.False(info.Inverted);
			}
		}

		[Fact]
		public void EraserPadIsTurnedByTheDirectionAndOnlyEraserTipsHaveOne()
		{
			AnotoPen pen = new AnotoPen("P1", PenType.Paper, Color.Blue, 1);
			EraserVertex[] pad = { new EraserVertex(200, 60) };
			pen.setLargePad(ref pad);
			Assert.Throws<ApplicationException>(() => pen.GetEraserPad(new Point(1000, 1000), 1, 0));

			pen.setPenTipType(PenTipType.LARGE_ERASER_TIP);
			// With direction (0,1), the vertex (200,60) becomes offset (-60,200) from (1000,1000),
			// giving (940,1200).
			Assert.Equal(new[] { new Point(940, 1200) }, pen.GetEraserPad(new Point(1000, 1000), 0, 1));
		}

		[Fact]
		public void AnExceptionOnAnyThreadIsShownInAMessageBox()
		{
			// CloseMessageBoxes dismisses the box so the handler returns.
			Assert.Single(CloseMessageBoxes(() => Program.WorkerThreadHandler(null, new UnhandledExceptionEventArgs(new InvalidOperationException("pen lost"), false))));
		}
	}
}

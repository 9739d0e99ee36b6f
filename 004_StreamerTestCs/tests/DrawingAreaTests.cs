/*
 * Checks that SimpleScreenConversion maps a drawing area's corners onto the drawing window's
 * corners on a 1280 by 1024 screen. It also checks that DrawingAreaSpecifyForm refuses a zero size
 * and builds the area from two calibration corners given in either order.
 */
using System;
using System.Windows.Forms;
using StreamerTestCs.Model;
using Xunit;
using static StreamerTestCs.Tests.WindowsTestHelpers;

namespace StreamerTestCs.Tests
{
	public class DrawingAreaTests
	{
		/// <summary>
		/// The window size is cut to whole pixels while GetScreenCoord keeps fractions, so the far
		/// corner may land up to one pixel past the client size.
		/// </summary>
		private static void AssertCornersMapOntoTheWindow(DrawAreaInfo info, double left, double top, double right, double bottom)
		{
			using (Form1 form1 = new Form1())
			using (DrawForm drawForm = new DrawForm(form1, ref info, false))
			{
				// The constructor also sets drawForm's client size, which the asserts below read.
				SimpleScreenConversion conversion = new SimpleScreenConversion(drawForm, info, 1280, 1024);
				conversion.GetScreenCoord(left, top, out double x, out double y);
				Assert.Equal(0.0, x, 6);
				Assert.Equal(0.0, y, 6);
				conversion.GetScreenCoord(right, bottom, out x, out y);
				Assert.InRange(x - drawForm.ClientSize.Width, 0, 1);
				Assert.InRange(y - drawForm.ClientSize.Height, 0, 1);
				Assert.True(drawForm.ClientSize.Width <= 1280 && drawForm.ClientSize.Height <= 1024);
			}
		}

		[Fact]
		public void AreaCornersMapOntoTheDrawingWindowsCorners()
		{
			DrawAreaInfo a4Landscape = new DrawAreaInfo { Format = DrawAreaInfo.Formats.A4_LANDSCAPE, StartX = 100, StartY = 50 };
			AssertCornersMapOntoTheWindow(a4Landscape, 100, 50, 100 + Metrics.ANOTO_A4_HEIGHT, 50 + Metrics.ANOTO_A4_WIDTH);

			// 10 and 20 mm from the paper's corner, 100 by 50 mm: 5600 Anoto units are 210 mm.
			DrawAreaInfo userDefined = new DrawAreaInfo { Format = DrawAreaInfo.Formats.USER_DEFINED, Unit = DrawAreaInfo.Units.MM, StartX = 10, StartY = 20, Width = 100, Height = 50 };
			// At 5600 units per 210 mm, 10 mm is about 267 units, 20 mm about 533, 100 mm about
			// 2667 and 50 mm about 1333.
			AssertCornersMapOntoTheWindow(userDefined, 267, 533, 267 + 2667, 533 + 1333);
		}

		[Fact]
		public void OkRejectsAZeroSizeAndSortsTheCalibrationCorners()
		{
			DrawAreaInfo info = new DrawAreaInfo();
			using (DrawingAreaSpecifyForm dialog = new DrawingAreaSpecifyForm(info))
			{
				dialog.Show();
				Find<RadioButton>(dialog, "userDefRadioBtn").Checked = true;
				Find<TextBox>(dialog, "widthTxtBx").Text = "0";
				Find<TextBox>(dialog, "heightTxtBx").Text = "10";
				// The rejected click yields a single "Error" entry, and info keeps its default
				// format, so nothing was saved.
				Assert.Equal(new[] { "Error" }, CloseMessageBoxes(() => Find<Button>(dialog, "okBtn").PerformClick()));
				Assert.Equal(DrawAreaInfo.Formats.A4_PORTRAIT, info.Format);

				Find<RadioButton>(dialog, "caliRadioBtn").Checked = true;
				// Corner A is (3000, 4000) and corner B is (1000, 5000). The start takes the
				// smaller values (1000, 4000), and the size is the differences (2000, 1000).
				dialog.UpdateCoordinate(3000, 4000);
				Find<Button>(dialog, "setCornerABtn").PerformClick();
				dialog.UpdateCoordinate(1000, 5000);
				Find<Button>(dialog, "setCornerBBtn").PerformClick();
				Find<Button>(dialog, "okBtn").PerformClick();

				Assert.Equal(DialogResult.OK, dialog.DialogResult);
				Assert.Equal(DrawAreaInfo.Formats.PEN_CALIBRATED, info.Format);
				Assert.Equal(DrawAreaInfo.Units.ANOTO_UNIT, info.Unit);
				Assert.Equal(new[] { 1000f, 4000f, 2000f, 1000f }, new[] { info.StartX, info.StartY, info.Width, info.Height });
			}
		}
	}
}

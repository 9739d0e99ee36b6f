using System;
using System.Drawing;

namespace StreamerTestCs.Model
{
	/// <summary> Shows the drawing area of the paper in the drawing window: it sizes the window to
	/// the area's proportions within the screen and maps the area's Anoto coordinates onto the
	/// window's pixels.
	/// </summary>
	class SimpleScreenConversion : ScreenConversion
	{
		// Part of the screen's width and height that the window may take
		const double SCREEN_FRACTION = 0.8;

		// Upper left corner of the area in Anoto units
		double _left;
		double _top;
		// Pixels per Anoto unit
		double _scale;

		public SimpleScreenConversion(DrawForm drawForm, DrawAreaInfo drawInfo, int screenWidth, int screenHeight)
		{
			double width;
			double height;
			switch(drawInfo.Format)
			{
				case DrawAreaInfo.Formats.A4_PORTRAIT:
					width = Metrics.ANOTO_A4_WIDTH;
					height = Metrics.ANOTO_A4_HEIGHT;
					break;
				case DrawAreaInfo.Formats.A4_LANDSCAPE:
					width = Metrics.ANOTO_A4_HEIGHT;
					height = Metrics.ANOTO_A4_WIDTH;
					break;
				case DrawAreaInfo.Formats.A3_PORTRAIT:
					width = Metrics.ANOTO_A3_WIDTH;
					height = Metrics.ANOTO_A3_HEIGHT;
					break;
				case DrawAreaInfo.Formats.A3_LANDSCAPE:
					width = Metrics.ANOTO_A3_HEIGHT;
					height = Metrics.ANOTO_A3_WIDTH;
					break;
				default:
					// User defined, or calibrated with the pen (always in Anoto units)
					width = Metrics.convertToAU(drawInfo.Unit, drawInfo.Width);
					height = Metrics.convertToAU(drawInfo.Unit, drawInfo.Height);
					break;
			}
			_left = Metrics.convertToAU(drawInfo.Unit, drawInfo.StartX);
			_top = Metrics.convertToAU(drawInfo.Unit, drawInfo.StartY);
			_scale = Math.Min(screenWidth * SCREEN_FRACTION / width, screenHeight * SCREEN_FRACTION / height);
			drawForm.ClientSize = new Size((int)(width * _scale), (int)(height * _scale));
		}

		public override void GetScreenCoord(double aX, double aY, out double sX, out double sY)
		{
			sX = (aX - _left) * _scale;
			sY = (aY - _top) * _scale;
		}
	}
}

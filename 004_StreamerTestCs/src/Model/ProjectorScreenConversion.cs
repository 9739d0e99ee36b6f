using System.Windows.Forms;
using System.Drawing;
namespace StreamerTestCs.Model
{
	/// <summary> This class is used when a projector is connected to a streamer
	/// it sets the window size and calculates the transpose matrix between
	/// the anoto and projector coordinate systems. 
	/// The transpose matrix is calculated from 4 points.
	/// To map coordinates from anw onto a screen, call GetScreenCoord
	/// 
	/// </summary>
	class ProjectorScreenConversion : ScreenConversion
	{
		// Target points
		Point[] anotoPoints = new Point[4];
		Point[] screenPoints = new Point[4];

		// current target point
		int activeTarget;
		int _winWidth;
		int _winHeight;
		private double[] _transposeMatrix = new double[9];
		DrawForm _drawForm;

		public ProjectorScreenConversion(DrawForm drawForm, int primaryScreenWidth, int primaryScreenHeight)
		{
			_drawForm = drawForm;
			_winWidth = primaryScreenWidth;
			_winHeight = primaryScreenHeight;

			drawForm.FormBorderStyle = FormBorderStyle.None;
			drawForm.Width = _winWidth;
			drawForm.Height = _winHeight;

			InitTargetPoints();
			activeTarget = 0;
			DrawTarget(activeTarget);
			_drawForm.Invalidate();
		}

		/// <summary> maps an anoto coordinate onto a screen coordinates </summary>
		/// <param name="aX"> [in] x coordinate in the anoto system </param>
		/// <param name="aY"> [in] y coordinate in the anoto system </param>
		/// <param name="sX"> [out] x coordinate in the screen system </param>
		/// <param name="sY"> [out] y coordinate in the screen system </param>
		public override void GetScreenCoord(double aX, double aY, out double sX, out double sY)
		{
			// The matrix maps homogeneously: both outputs share the denominator m6*aX + m7*aY +
			// m8, with m8 fixed at 1. Before calibration finishes the matrix is all zeros, so this
			// divides 0 by 0 and gives NaN.
			sX = (int)((_transposeMatrix[0]*aX + _transposeMatrix[1]*aY +_transposeMatrix[2])/(_transposeMatrix[6]*aX+_transposeMatrix[7]*aY+_transposeMatrix[8]));
			// The result is truncated to a whole pixel through the int cast even though the out
			// parameters are double.
			sY = (int)((_transposeMatrix[3]*aX + _transposeMatrix[4]*aY +_transposeMatrix[5])/(_transposeMatrix[6]*aX+_transposeMatrix[7]*aY+_transposeMatrix[8]));
		}

		/// <summary> Set a target point and continue to next until calibration is done </summary>
		/// <param name="x"> [in] x coordinate in the anoto system </param>
		/// <param name="y"> [in] y coordinate in the anoto system </param>
		public void SetTargetPoint(int x, int y)
		{
			// get the server coordinates for anotocoord
			anotoPoints[activeTarget].X = x;
			anotoPoints[activeTarget].Y = y;
			// get the next target
			if(activeTarget < anotoPoints.Length-1)
			{
				// Targets are visited in screenPoints order: left top, right top, left bottom,
				// right bottom. Each tap pairs with the screen point of the same index.
				activeTarget++;
				DrawTarget(activeTarget);
			}
			else // when done
			{
				// Only after the fourth tap is the matrix solved and the form marked Initialized.
				// Further calls keep overwriting the last anoto point and solve again.
				_drawForm.ClearBackgroundImage();
				// Argument order matters: anoto points are the source and screen points the target
				// of the mapping.
				InitTransposeMatrix(anotoPoints, screenPoints);	// To transform Anoto coordinates to the beamer system
				_drawForm.Initialized = true;
			}
		}

		/// <summary> Init the four target points </summary>
		private void InitTargetPoints()
		{
			// Distance from screen border as a fraction
			double DIST_FACTOR = 0.1;
			// Left top
			screenPoints[0].X = (int)(_winWidth * DIST_FACTOR);
			// With DIST_FACTOR 0.1 on a 1920x1080 screen the targets sit at x 192 and 1728, y 108
			// and 972.
			screenPoints[0].Y = (int)(_winHeight * DIST_FACTOR);
			// Right top
			screenPoints[1].X = (int)(_winWidth * (1-DIST_FACTOR));
			screenPoints[1].Y = screenPoints[0].Y;
			// left bottom
			screenPoints[2].X = screenPoints[0].X;
			screenPoints[2].Y = (int)(_winHeight * (1-DIST_FACTOR));
			// right bottom
			screenPoints[3].X = screenPoints[1].X;
			screenPoints[3].Y = screenPoints[2].Y;
		}

		/// <summary> Draws a target on the screen </summary>
		private void DrawTarget(int targetNbr)
		{
			_drawForm.ClearBackgroundImage();
			// The target is a 50 pixel red disc centered on the point, crossed by 48 pixel black
			// lines.
			_drawForm.grBackground.FillEllipse(Brushes.Red, screenPoints[targetNbr].X - 25, screenPoints[targetNbr].Y - 25, 50, 50); 
			Pen myPen = new Pen(Color.Black, 1);
			_drawForm.grBackground.DrawLine(myPen, screenPoints[targetNbr].X - 24, screenPoints[targetNbr].Y, screenPoints[targetNbr].X + 24, screenPoints[targetNbr].Y);
			_drawForm.grBackground.DrawLine(myPen, screenPoints[targetNbr].X, screenPoints[targetNbr].Y - 24, screenPoints[targetNbr].X, screenPoints[targetNbr].Y + 24);
			myPen.Dispose();
			_drawForm.Invalidate();
		}

		/// <summary> Calculates the transpose matrixbetween two coordinate system </summary>
		/// <param name="anotoCoord"> [in] an array of 4 Anoto point </param>
		/// <param name="screenCoord"> [in] an array of 4 screen points </param>
		private void InitTransposeMatrix(Point[] anotoCoord, Point[] screenCoord)
		{
			// These solve the eight unknowns of a projective (homography) mapping from the four
			// point pairs, with the last matrix entry fixed at 1.
			double a, b, c, d, e, f, g, h, i, j, k, l, m, n, o, p, q, r, s, t, u, v, w, x;
			double anotoCoord0X, anotoCoord0Y, anotoCoord1X, anotoCoord1Y, anotoCoord2X, anotoCoord2Y, anotoCoord3X, anotoCoord3Y;
			double screenCoord0X, screenCoord0Y, screenCoord1X, screenCoord1Y, screenCoord2X, screenCoord2Y, screenCoord3X, screenCoord3Y;
			anotoCoord0X = anotoCoord[0].X;
			anotoCoord0Y = anotoCoord[0].Y;
			anotoCoord1X = anotoCoord[1].X;
			anotoCoord1Y = anotoCoord[1].Y;
			anotoCoord2X = anotoCoord[2].X;
			anotoCoord2Y = anotoCoord[2].Y;
			anotoCoord3X = anotoCoord[3].X;
			anotoCoord3Y = anotoCoord[3].Y;
			screenCoord0X = screenCoord[0].X;
			screenCoord0Y = screenCoord[0].Y;
			screenCoord1X = screenCoord[1].X;
			screenCoord1Y = screenCoord[1].Y;
			screenCoord2X = screenCoord[2].X;
			screenCoord2Y = screenCoord[2].Y;
			screenCoord3X = screenCoord[3].X;
			screenCoord3Y = screenCoord[3].Y;

			// Every term pairs point 0 with point 1, 2 or 3, eliminating unknowns relative to
			// point 0.
			a = anotoCoord0X*anotoCoord1Y-anotoCoord0Y*anotoCoord1X;
			b = anotoCoord0X-anotoCoord1X;
			c = anotoCoord0X*screenCoord0X*anotoCoord1X-anotoCoord0X*anotoCoord1X*screenCoord1X;
			d = anotoCoord0Y*screenCoord0X*anotoCoord1X-anotoCoord0X*anotoCoord1Y*screenCoord1X;
			e = anotoCoord0X*screenCoord1X-screenCoord0X*anotoCoord1X;
			f = anotoCoord0X*screenCoord0Y*anotoCoord1X-anotoCoord0X*anotoCoord1X*screenCoord1Y;
			g = anotoCoord0Y*screenCoord0Y*anotoCoord1X-anotoCoord0X*anotoCoord1Y*screenCoord1Y;
			h = anotoCoord0X*screenCoord1Y-screenCoord0Y*anotoCoord1X;
			i = anotoCoord0X*anotoCoord2Y-anotoCoord0Y*anotoCoord2X;
			j = anotoCoord0X-anotoCoord2X;
			k = anotoCoord0X*screenCoord0X*anotoCoord2X-anotoCoord0X*anotoCoord2X*screenCoord2X;
			l = anotoCoord0Y*screenCoord0X*anotoCoord2X-anotoCoord0X*anotoCoord2Y*screenCoord2X;
			m = anotoCoord0X*screenCoord2X-screenCoord0X*anotoCoord2X;
			n = anotoCoord0X*screenCoord0Y*anotoCoord2X-anotoCoord0X*anotoCoord2X*screenCoord2Y;
			o = anotoCoord0Y*screenCoord0Y*anotoCoord2X-anotoCoord0X*anotoCoord2Y*screenCoord2Y;
			p = anotoCoord0X*screenCoord2Y-screenCoord0Y*anotoCoord2X;
			q = anotoCoord0X*anotoCoord3Y-anotoCoord0Y*anotoCoord3X;
			r = anotoCoord0X-anotoCoord3X;
			s = anotoCoord0X*screenCoord0X*anotoCoord3X-anotoCoord0X*anotoCoord3X*screenCoord3X;
			t = anotoCoord0Y*screenCoord0X*anotoCoord3X-anotoCoord0X*anotoCoord3Y*screenCoord3X;
			u = anotoCoord0X*screenCoord3X-screenCoord0X*anotoCoord3X;
			v = anotoCoord0X*screenCoord0Y*anotoCoord3X-anotoCoord0X*anotoCoord3X*screenCoord3Y;
			w = anotoCoord0Y*screenCoord0Y*anotoCoord3X-anotoCoord0X*anotoCoord3Y*screenCoord3Y;
			x = anotoCoord0X*screenCoord3Y-screenCoord0Y*anotoCoord3X;

			double hx0, hp0, hp1, hp2, hv0, hv1, hv2, W;
			W = ((a*j - b*i)*(a*s - c*q) - (a*k - c*i)*(a*r - b*q))*((a*j - b*i)*(a*x - h*q) - (a*p - h*i)*(a*r - b*q))
				- ((a*j - b*i)*(a*u - e*q) - (a*m - e*i)*(a*r - b*q))*((a*j - b*i)*(a*v - f*q) -(a*n - f*i)*(a*r - b*q));
			W = W/(((a*j - b*i)*(a*s - c*q) - (a*k - c*i)*(a*r - b*q))*((a*j - b*i)*(a*w - g*q) - (a*o - g*i)*(a*r - b*q))
				-((a*j - b*i)*(a*t - d*q) - (a*l - d*i)*(a*r - b*q))*((a*j - b*i)*(a*v - f*q) - (a*n -f*i)*(a*r - b*q)));
			hp2 = (((a*j - b*i)*(a*u - e*q) - (a*m - e*i)*(a*r - b*q)) - ((a*j -b*i)*(a*t- d*q) - (a*l - d*i)*(a*r - b*q))*W)/((a*j - b*i)*(a*s - c*q) - (a*k - c*i)*(a*r - b*q));
			hp1 = ((a*p - h*i) - (a*n - f*i)*hp2 - (a*o - g*i)*W)/(a*j - b*i);
			// Divides by a, anotoCoord0X and (a*j - b*i). If anoto point 0 has X equal to 0, or
			// the taps are collinear or repeated, these become zero and the matrix holds
			// infinities or NaN.
			hp0 = (h - b*hp1 - f*hp2 - g*W)/a;
			hv0 = (screenCoord0Y - anotoCoord0Y*hp0 - hp1 - -anotoCoord0X*screenCoord0Y*hp2 - -anotoCoord0Y*screenCoord0Y*W)/anotoCoord0X;
			hv1 = ((a*m - e*i) - (a*k - c*i)*hp2 - (a*l - d*i)*W)/(a*j - b*i);
			hv2 = (e - b*hv1 - c*hp2 - d*W)/a;
			hx0 = (screenCoord0X - anotoCoord0Y*hv2 - hv1 - -anotoCoord0X*screenCoord0X*hp2 - -anotoCoord0Y*screenCoord0X*W)/anotoCoord0X;
                 
			// Row order is [x row, y row, denominator row]; GetScreenCoord reads entries 0-2 for
			// x, 3-5 for y and 6-8 for the shared divisor.
			_transposeMatrix[0] = hx0;
			_transposeMatrix[1] = hv2;
			_transposeMatrix[2] = hv1;
			_transposeMatrix[3] = hv0;
			_transposeMatrix[4] = hp0;
			_transposeMatrix[5] = hp1;
			_transposeMatrix[6] = hp2;
			_transposeMatrix[7] = W;
			_transposeMatrix[8] = 1.0;
		}
	}
}

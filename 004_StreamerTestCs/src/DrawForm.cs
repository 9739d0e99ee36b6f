using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using StreamerTestCs.Model;


namespace StreamerTestCs
{
	/// <summary>
	/// DrawForm
	/// </summary>
	public class DrawForm : Form
	{
		private System.ComponentModel.IContainer components;

		private PictureBox drawPicBox;

		//Members
		public Graphics grBackground;

		private Form1 mainForm;

		private ScreenConversion _scaleMethod;

		private bool _initialized;

		private bool _isProjectorMode;

		private DrawAreaInfo _drawInfo;

		protected override void Dispose(bool disposing)
		{
			// Re-enables the main form's controls on every dispose, including finalizer-driven
			// calls with disposing false.
			Form1 form1 = (Form1)ParentForm;
			mainForm.EnableDrawButton();
			mainForm.EnableShowMenu();
			mainForm.EnableResizeMenu();
			mainForm.EnableProjectorModeMenu();
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.drawPicBox = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)this.drawPicBox).BeginInit();
			this.SuspendLayout();
			this.drawPicBox.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.drawPicBox.BackColor = Color.FromArgb(255, 255, 225);
			this.drawPicBox.BackgroundImageLayout = ImageLayout.None;
			this.drawPicBox.Location = new Point(0, 0);
			this.drawPicBox.Name = "drawPicBox";
			this.drawPicBox.Size = new Size(313, 293);
			this.drawPicBox.TabIndex = 0;
			this.drawPicBox.TabStop = false;
			this.AutoScaleDimensions = new SizeF(6f, 13f);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.AutoSize = false;
			this.BackColor = Color.WhiteSmoke;
			this.ClientSize = new Size(314, 295);
			this.Controls.Add(this.drawPicBox);
			this.FormBorderStyle = FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "DrawForm";
			this.Text = "Drawing";
			this.Load += new EventHandler(DrawForm_Load);
			this.KeyDown += new KeyEventHandler(DrawForm_KeyDown);
			((System.ComponentModel.ISupportInitialize)this.drawPicBox).EndInit();
			this.ResumeLayout(false);
		}

		private delegate void SimpleGetCallback();

		private delegate void SetTargetPointCallback(int x, int y);

		private delegate void DrawNewCoordCallback(int x, int y, byte force, AnotoPen anotoPen, InterpolationInfo interpolInfo);

		private delegate void DrawNewEraserCoordCallback(int x, int y, double dirX, double dirY, AnotoPen anotoPen, InterpolationInfo interpolInfo);

		private delegate void DrawNewEraserOrientCallback(int x, int y, double dirX, double dirY, AnotoPen anotoPen);

		private delegate void DrawEraserUpCallback(AnotoPen anotoPen, InterpolationInfo interpolInfo);

		private const int BALLPOINT_BRUSH_WIDTH = 1;

		private const int MARKER_BRUSH_WIDTH = 2;

		private Color drawWindowBackgroundColor = Color.WhiteSmoke;

		public bool Initialized
		{
			get
			{
				return _initialized;
			}
			set
			{
				_initialized = value;
			}
		}

		public bool IsProjectorMode => _isProjectorMode;

		public DrawForm(Form1 mForm, ref DrawAreaInfo drawInfo, bool isProjectorMode)
		{
			InitializeComponent();
			mainForm = mForm;
			_isProjectorMode = isProjectorMode;
			_drawInfo = drawInfo;
			// Projector mode starts uninitialised; target points are only forwarded to the
			// conversion until Initialized is set.
			if (isProjectorMode)
			{
				_scaleMethod = new ProjectorScreenConversion(this, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height);
				_initialized = false;
			}
			else
			{
				_scaleMethod = new SimpleScreenConversion(this, drawInfo, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height);
				_initialized = true;
				ClearBackgroundImage();
			}
		}

		protected override void OnClosing(CancelEventArgs e)
		{
			base.OnClosing(e);
			if (!_isProjectorMode)
			{
				// When maximised or minimised, Left and Top do not describe the normal window, so
				// RestoreBounds is stored instead.
				if (WindowState == FormWindowState.Normal)
				{
					_drawInfo.Left = this.Left;
					_drawInfo.Top = this.Top;
				}
				else
				{
					_drawInfo.Left = RestoreBounds.Left;
					_drawInfo.Top = RestoreBounds.Top;
				}
			}
		}

		public void ClearBackgroundImage()
		{
			if (this.drawPicBox.InvokeRequired)
			{
				SimpleGetCallback method = ClearBackgroundImage;
				this.Invoke(method, new object[0]);
				return;
			}
			if (grBackground != null)
			{
				grBackground.Dispose();
			}
			this.drawPicBox.BackgroundImage?.Dispose();
			// The bitmap matches the whole form size, not the picture box, so it covers the client
			// area even as the box is anchored and resized.
			this.drawPicBox.BackgroundImage = new Bitmap(this.Width, this.Height);
			grBackground = Graphics.FromImage(this.drawPicBox.BackgroundImage);
			grBackground.SmoothingMode = SmoothingMode.AntiAlias;
			// Disposing the old Graphics and bitmap first and then drawing onto a fresh bitmap means
			// any earlier strokes are dropped; callers use this as a full clear.
			using (SolidBrush brush = new SolidBrush(drawWindowBackgroundColor))
			{
				grBackground.FillRectangle(brush, 0, 0, this.Width, this.Height);
			}
		}

		public void SetTargetPoint(int x, int y)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				SetTargetPointCallback method = SetTargetPoint;
				this.Invoke(method, new object[2] { x, y });
			}
			else if (!_initialized && _scaleMethod is ProjectorScreenConversion)
			{
				((ProjectorScreenConversion)_scaleMethod).SetTargetPoint(x, y);
			}
		}

		public void DrawNewCoordinate(int x, int y, byte force, AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawNewCoordCallback method = DrawNewCoordinate;
				this.Invoke(method, new object[5] { x, y, force, anotoPen, interpolInfo });
				return;
			}
			// The conversion runs before the null check so the pen state is updated with screen
			// coordinates, never raw pen units.
			_scaleMethod.GetScreenCoord(x, y, out double x2, out double y2);
			if (anotoPen == null)
			{
				return;
			}
			// The first point of a stroke only records the start position; a line needs two
			// points, so nothing is drawn until the next sample.
			if (!anotoPen.penDown)
			{
				anotoPen.setPenDown(x2, y2);
				return;
			}
			try
			{
				int num = 1;
				if (anotoPen.penTipType == AnotoGenericStreamer.PenTipType.Marker)
				{
					num = 2;
				}
				Pen val = new Pen(anotoPen.color, (float)num);
				Point val2 = new Point(anotoPen.lastX, anotoPen.lastY);
				Point val3 = new Point((int)x2, (int)y2);
				grBackground.DrawLine(val, val2, val3);
				val.Dispose();
				anotoPen.lastX = (int)x2;
				anotoPen.lastY = (int)y2;
				anotoPen.penDown = true;
				// The dirty rectangle is padded by one pixel on each side so the anti-aliased and
				// marker-width edges are repainted too. Example: a line from (10,20) to (15,18)
				// invalidates x 9..16, y 17..21.
				int num2 = Math.Min(val2.X, val3.X) - 1;
				int num3 = Math.Min(val2.Y, val3.Y) - 1;
				int num4 = Math.Max(val2.X, val3.X) + 1;
				int num5 = Math.Max(val2.Y, val3.Y) + 1;
				Rectangle val4 = new Rectangle(num2, num3, num4 - num2, num5 - num3);
				this.drawPicBox.Invalidate(val4);
			}
			catch (Exception ex)
			{
				mainForm.AddToLog("Exception: (drawNewCoord)" + ex.Message);
			}
		}

		public void DrawNewEraserCoordinate(int x, int y, double dirX, double dirY, AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawNewEraserCoordCallback method = DrawNewEraserCoordinate;
				this.Invoke(method, new object[6] { x, y, dirX, dirY, anotoPen, interpolInfo });
			}
			else
			{
				if (anotoPen == null)
				{
					return;
				}
				new Point(x, y);
				SmoothingMode smoothingMode = grBackground.SmoothingMode;
				// Antialiasing is turned off while erasing so the filled pad has hard edges and
				// leaves no half-blended stroke pixels; the prior mode is restored afterwards,
				// even when drawing throws.
				grBackground.SmoothingMode = SmoothingMode.None;
				// The previous point and direction are shifted into the second-last slots before
				// being overwritten, so DrawEraserUp can repaint the last two pads of the stroke.
				anotoPen.secondLastX = anotoPen.lastX;
				anotoPen.secondLastY = anotoPen.lastY;
				anotoPen.secondLastDirX = anotoPen.lastDirX;
				anotoPen.secondLastDirY = anotoPen.lastDirY;
				anotoPen.lastX = x;
				anotoPen.lastY = y;
				anotoPen.lastDirX = dirX;
				anotoPen.lastDirY = dirY;
				// A new eraser stroke resets the point count, which DrawEraserUp relies on to know
				// whether a second-last pad exists.
				if (!anotoPen.penDown)
				{
					anotoPen.setEraserDown();
					anotoPen.nbrOfPointsInEraserStroke = 0;
				}
				try
				{
					drawSimpleEraserPad(x, y, dirX, dirY, anotoPen, interpolInfo);
				}
				catch (Exception ex)
				{
					mainForm.AddToLog("Exception: (drawNewEraserCoord)" + ex.Message);
				}
				grBackground.SmoothingMode = smoothingMode;
				// Counted after the draw attempt, so a failed draw still advances the stroke.
				anotoPen.nbrOfPointsInEraserStroke++;
			}
		}

		public void DrawNewEraserOrientation(int x, int y, double dirX, double dirY, AnotoPen anotoPen)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawNewEraserOrientCallback method = DrawNewEraserOrientation;
				this.Invoke(method, new object[5] { x, y, dirX, dirY, anotoPen });
				return;
			}
			_scaleMethod.GetScreenCoord(x, y, out double x2, out double y2);
			if (anotoPen == null)
			{
				return;
			}
			if (!anotoPen.penDown)
			{
				anotoPen.lastX = (int)x2;
				anotoPen.lastY = (int)y2;
				anotoPen.penDown = true;
				return;
			}
			try
			{
				Point val = new Point(x, y);
				Point val2 = new Point((int)x2, (int)y2);
				Pen val3 = new Pen(anotoPen.color, 1f);
				// The orientation view redraws from scratch each time, so only the current eraser
				// outline and centre dot are shown.
				ClearBackgroundImage();
				using (SolidBrush brush = new SolidBrush(anotoPen.color))
				{
					grBackground.FillEllipse(brush, val2.X - 2, val2.Y - 2, 4, 4);
				}
				Point[] array = anotoPen.GetEraserPad(val, dirX, dirY);
				ScaleEraserPolygon(ref array);
				grBackground.DrawPolygon(val3, array);
				val3.Dispose();
				anotoPen.lastX = (int)x2;
				anotoPen.lastY = (int)y2;
				anotoPen.penDown = true;
				Point[] array2 = new Point[2];
				array2[0].X = val2.X - 2;
				array2[0].Y = val2.Y - 2;
				array2[1].X = val2.X + 2;
				array2[1].Y = val2.Y + 2;
				// The 2x2 corners of the centre dot are added so the invalidated area covers the
				// dot as well as the polygon.
				Rectangle boundingBox = GetBoundingBox(array, array2);
				this.drawPicBox.Invalidate(boundingBox);
			}
			catch (Exception ex)
			{
				mainForm.AddToLog("Exception: (drawNewEraserCoord)" + ex.Message);
			}
		}

		public void DrawEraserUp(AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawEraserUpCallback method = DrawEraserUp;
				this.Invoke(method, new object[2] { anotoPen, interpolInfo });
			}
			else
			{
				// With fewer than two points the second-last values belong to an earlier stroke
				// and must not be painted.
				if (anotoPen.nbrOfPointsInEraserStroke >= 2)
				{
					drawSimpleEraserPad(anotoPen.secondLastX, anotoPen.secondLastY, anotoPen.secondLastDirX, anotoPen.secondLastDirY, anotoPen, interpolInfo);
				}
				drawSimpleEraserPad(anotoPen.lastX, anotoPen.lastY, anotoPen.lastDirX, anotoPen.lastDirY, anotoPen, interpolInfo);
			}
		}

		private void drawSimpleEraserPad(int x, int y, double dirX, double dirY, AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (anotoPen != null && anotoPen.penDown)
			{
				Point val = new Point(x, y);
				Point[] eraserPad = anotoPen.GetEraserPad(val, dirX, dirY);
				SmoothingMode smoothingMode = grBackground.SmoothingMode;
				grBackground.SmoothingMode = SmoothingMode.None;
				ScaleEraserPolygon(ref eraserPad);
				// Inverted mode paints erased areas green to make them visible; otherwise they are
				// filled with the background colour.
				if (interpolInfo.Inverted)
				{
					grBackground.FillPolygon(Brushes.Green, eraserPad);
				}
				else
				{
					using (SolidBrush brush = new SolidBrush(drawWindowBackgroundColor))
					{
						grBackground.FillPolygon(brush, eraserPad);
					}
				}
				this.drawPicBox.Invalidate(GetBoundingBox(eraserPad, null));
				grBackground.SmoothingMode = smoothingMode;
			}
		}

		/// <summary>
		/// Orders vertices by angle around their centroid so they form a non-self-crossing polygon.
		/// An empty array divides by zero length and yields NaN centroids.
		/// </summary>
		private void SortPoints(ref Point[] polygon)
		{
			double num = default(double);
			double num2 = default(double);
			double[] array = new double[polygon.Length];
			Point[] array2 = new Point[polygon.Length];
			num = 0.0;
			num2 = 0.0;
			for (int i = 0; i < polygon.Length; i++)
			{
				num += (double)polygon[i].X;
				num2 += (double)polygon[i].Y;
			}
			num /= (double)polygon.Length;
			num2 /= (double)polygon.Length;
			int[] array3 = new int[polygon.Length];
			for (int j = 0; j < polygon.Length; j++)
			{
				array[j] = Math.Atan2((double)polygon[j].Y - num2, (double)polygon[j].X - num);
				array3[j] = j;
			}
			// Sorting the angle array with the index array as items reorders both together, giving
			// the original indices in angle order.
			Array.Sort(array, array3);
			for (int k = 0; k < polygon.Length; k++)
			{
				array2[k] = polygon[array3[k]];
			}
			polygon = array2;
		}

		private void ScaleEraserPolygon(ref Point[] eraserPolygon)
		{
			double x = 0.0;
			double y = 0.0;
			for (int i = 0; i < eraserPolygon.Length; i++)
			{
				_scaleMethod.GetScreenCoord(eraserPolygon[i].X, eraserPolygon[i].Y, out x, out y);
				eraserPolygon[i].X = (int)x;
				eraserPolygon[i].Y = (int)y;
			}
		}

		/// <summary>
		/// Requires at least one vertex in the first array; an empty array throws. The result is
		/// widened by one pixel on every side.
		/// </summary>
		private Rectangle GetBoundingBox(Point[] eraserPolygon, Point[] origin)
		{
			Rectangle result;
			int val = eraserPolygon[0].X;
			int val2 = eraserPolygon[0].Y;
			int val3 = eraserPolygon[0].X;
			int val4 = eraserPolygon[0].Y;
			for (int i = 1; i < eraserPolygon.Length; i++)
			{
				val = Math.Min(val, eraserPolygon[i].X);
				val3 = Math.Max(val3, eraserPolygon[i].X);
				val2 = Math.Min(val2, eraserPolygon[i].Y);
				val4 = Math.Max(val4, eraserPolygon[i].Y);
			}
			if (origin != null)
			{
				for (int j = 0; j < origin.Length; j++)
				{
					val = Math.Min(val, origin[j].X);
					val3 = Math.Max(val3, origin[j].X);
					val2 = Math.Min(val2, origin[j].Y);
					val4 = Math.Max(val4, origin[j].Y);
				}
			}
			val--;
			val3++;
			val2--;
			val4++;
			result = new Rectangle(val, val2, val3 - val, val4 - val2);
			return result;
		}

		private void DrawForm_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape)
			{
				Close();
			}
			else if (e.KeyCode == Keys.C)
			{
				ClearBackgroundImage();
			}
		}

		private void DrawForm_Load(object sender, EventArgs e)
		{
			// A stored Left of zero is taken as "never placed", so a window really closed at x = 0
			// is not restored there.
			if (!_isProjectorMode && _drawInfo.Left != 0)
			{
				this.Left = _drawInfo.Left;
				this.Top = _drawInfo.Top;
			}
		}
	}
	/// <summary>
	/// This class contains variables used for interpolation.
	/// </summary>
	public class InterpolationInfo
	{
		/// <summary> Interpolation methods that are supported. </summary>
		public enum InterpolationMethods
		{
			none,
			cubicSpline
		}

		/// <summary> Variables </summary>
		public InterpolationMethods Method;

		public bool Inverted;

		public double Precision;

		public InterpolationInfo()
		{
			Method = InterpolationMethods.none;
			// Defaults to inverted, so erase marks are shown in green unless changed.
			Inverted = true;
			Precision = 10.0;
		}
	}
}

/*
 * Draws incoming pen and eraser samples onto a bitmap that serves as the picture box's background
 * image, painting through the shared grBackground Graphics. Each public drawing method calls
 * itself again through Invoke when it is called off the UI thread. It then maps pen coordinates to
 * screen pixels through the ScreenConversion chosen in the constructor. Ink is drawn as line
 * segments from the pen's stored last point. Eraser samples fill a scaled eraser polygon, and only
 * the touched rectangle is invalidated. grBackground exists only after ClearBackgroundImage has
 * run, and the constructor calls it only outside projector mode.
 */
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

		/// <summary>
		/// Owning main window: receives exception log lines, and on dispose has its draw button and
		/// menus re-enabled.
		/// </summary>
		private Form1 mainForm;

		/// <summary>
		/// Maps pen coordinates to screen pixels. It is set once in the constructor to a projector
		/// or simple conversion, and every drawing path uses it.
		/// </summary>
		private ScreenConversion _scaleMethod;

		/// <summary>
		/// Starts false in projector mode, and while false SetTargetPoint forwards points to the
		/// projector conversion. In simple mode it starts true.
		/// </summary>
		private bool _initialized;

		private bool _isProjectorMode;

		/// <summary>
		/// Window position store: read in DrawForm_Load and written in OnClosing, in both cases
		/// only outside projector mode.
		/// </summary>
		private DrawAreaInfo _drawInfo;

		/// <summary>
		/// Re-enables the main form's draw button and menus on every dispose, whatever the value of
		/// disposing, and only then releases the designer components.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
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

		/// <summary>
		/// The picture box is anchored on all four sides so it stretches with the form, and the
		/// Load and KeyDown handlers are wired here.
		/// </summary>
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

		/// <summary>
		/// These delegate types match the public drawing methods' signatures so each method can
		/// re-run itself on the UI thread through Control.Invoke.
		/// </summary>
		private delegate void ClearBackgroundImageCallback();

		private delegate void SetTargetPointCallback(int x, int y);

		private delegate void DrawNewCoordCallback(int x, int y, byte force, AnotoPen anotoPen, InterpolationInfo interpolInfo);

		private delegate void DrawNewEraserCoordCallback(int x, int y, double dirX, double dirY, AnotoPen anotoPen, InterpolationInfo interpolInfo);

		private delegate void DrawNewEraserOrientCallback(int x, int y, double dirX, double dirY, AnotoPen anotoPen);

		private delegate void DrawEraserUpCallback(AnotoPen anotoPen, InterpolationInfo interpolInfo);

		/// <summary>
		/// Line width in pixels for ink strokes; a Marker pen tip uses MARKER_BRUSH_WIDTH instead.
		/// </summary>
		private const int BALLPOINT_BRUSH_WIDTH = 1;

		private const int MARKER_BRUSH_WIDTH = 2;

		/// <summary>
		/// Fill colour for clears and for non-inverted eraser polygons, so erased areas match a
		/// freshly cleared background.
		/// </summary>
		private Color drawWindowBackgroundColor = Color.WhiteSmoke;

		/// <summary>
		/// Publicly settable so callers can end the projector target-point phase; once it is true,
		/// SetTargetPoint ignores further points.
		/// </summary>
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

		/// <summary>
		/// Both conversions are sized to the primary screen's bounds, and the simple one also
		/// receives drawInfo. Only the simple path creates the background bitmap here.
		/// </summary>
		public DrawForm(Form1 mForm, ref DrawAreaInfo drawInfo, bool isProjectorMode)
		{
			InitializeComponent();
			mainForm = mForm;
			_isProjectorMode = isProjectorMode;
			_drawInfo = drawInfo;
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

		/// <summary>
		/// Runs the base closing first, then saves the position. When the window is minimised or
		/// maximised, RestoreBounds supplies the normal-state position instead of the current one.
		/// </summary>
		protected override void OnClosing(CancelEventArgs e)
		{
			base.OnClosing(e);
			if (!_isProjectorMode)
			{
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

		/// <summary>
		/// Rebuilds the background at the form's outer Width and Height, not its client size,
		/// replacing both the bitmap and grBackground.
		/// </summary>
		public void ClearBackgroundImage()
		{
			if (this.drawPicBox.InvokeRequired)
			{
				ClearBackgroundImageCallback method = ClearBackgroundImage;
				// Invoke blocks until the UI thread has finished the clear, so a worker-thread
				// caller continues only after the new bitmap exists.
				this.Invoke(method, new object[0]);
				return;
			}
			if (grBackground != null)
			{
				grBackground.Dispose();
			}
			this.drawPicBox.BackgroundImage?.Dispose();
			this.drawPicBox.BackgroundImage = new Bitmap(this.Width, this.Height);
			grBackground = Graphics.FromImage(this.drawPicBox.BackgroundImage);
			// Antialiasing stays on for ink lines; the eraser paths switch it off temporarily and
			// then restore it.
			grBackground.SmoothingMode = SmoothingMode.AntiAlias;
			// Disposing the old Graphics and bitmap first and then drawing onto a fresh bitmap means
			// any earlier strokes are dropped; callers use this as a full clear.
			using (SolidBrush brush = new SolidBrush(drawWindowBackgroundColor))
			{
				grBackground.FillRectangle(brush, 0, 0, this.Width, this.Height);
			}
		}

		/// <summary>
		/// Does nothing once Initialized is true, or when the conversion is the simple one.
		/// </summary>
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

		/// <summary>
		/// The first sample of a stroke only records the pen-down position through setPenDown. Each
		/// later sample draws a segment from the stored last point to the new screen point and then
		/// stores that point. Example: last (10,20) and new (14,18) invalidate a rectangle at x 9,
		/// y 17, width 6, height 4.
		/// </summary>
		public void DrawNewCoordinate(int x, int y, byte force, AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawNewCoordCallback method = DrawNewCoordinate;
				this.Invoke(method, new object[5] { x, y, force, anotoPen, interpolInfo });
				return;
			}
			_scaleMethod.GetScreenCoord(x, y, out double x2, out double y2);
			if (anotoPen == null)
			{
				return;
			}
			if (!anotoPen.penDown)
			{
				anotoPen.setPenDown(x2, y2);
				return;
			}
			try
			{
				int brushWidth = BALLPOINT_BRUSH_WIDTH;
				if (anotoPen.penTipType == AnotoGenericStreamer.PenTipType.Marker)
				{
					brushWidth = MARKER_BRUSH_WIDTH;
				}
				Pen pen = new Pen(anotoPen.color, brushWidth);
				Point lastPoint = new Point(anotoPen.lastX, anotoPen.lastY);
				// Screen coordinates are truncated toward zero to whole pixels.
				Point newPoint = new Point((int)x2, (int)y2);
				grBackground.DrawLine(pen, lastPoint, newPoint);
				pen.Dispose();
				anotoPen.lastX = (int)x2;
				anotoPen.lastY = (int)y2;
				anotoPen.penDown = true;
				// Pads the dirty rectangle by one pixel on each side so the full stroke width
				// falls inside the repainted area.
				int left = Math.Min(lastPoint.X, newPoint.X) - 1;
				int top = Math.Min(lastPoint.Y, newPoint.Y) - 1;
				int right = Math.Max(lastPoint.X, newPoint.X) + 1;
				int bottom = Math.Max(lastPoint.Y, newPoint.Y) + 1;
				Rectangle dirtyRectangle = new Rectangle(left, top, right - left, bottom - top);
				this.drawPicBox.Invalidate(dirtyRectangle);
			}
			catch (Exception ex)
			{
				// Drawing errors are logged to the main form instead of thrown, so the stream of
				// samples keeps going.
				mainForm.AddToLog("Exception: (drawNewCoord)" + ex.Message);
			}
		}

		/// <summary>
		/// Moves the last position and direction into the second-last slots before storing the new
		/// ones, so DrawEraserUp can redraw the final two pads. Unlike the ink path, x and y are
		/// stored unconverted, and the polygon is converted later in ScaleEraserPolygon.
		/// </summary>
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
				// Antialiasing is turned off so polygon fills have hard edges. The saved mode is
				// put back after drawing, even if drawing threw.
				SmoothingMode smoothingMode = grBackground.SmoothingMode;
				grBackground.SmoothingMode = SmoothingMode.None;
				anotoPen.secondLastX = anotoPen.lastX;
				anotoPen.secondLastY = anotoPen.lastY;
				anotoPen.secondLastDirX = anotoPen.lastDirX;
				anotoPen.secondLastDirY = anotoPen.lastDirY;
				anotoPen.lastX = x;
				anotoPen.lastY = y;
				anotoPen.lastDirX = dirX;
				anotoPen.lastDirY = dirY;
				if (!anotoPen.penDown)
				{
					anotoPen.setEraserDown();
					// The counter restarts at the first sample of a stroke, and it is incremented
					// after every sample, including one whose drawing threw.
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
				anotoPen.nbrOfPointsInEraserStroke++;
			}
		}

		/// <summary>
		/// Shows a preview of the eraser. It clears the whole image, then draws a 4-pixel dot at
		/// the screen point and the scaled eraser outline, so only the latest preview stays
		/// visible. The first call after pen-up only stores the screen position.
		/// </summary>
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
				// The pad is built from unconverted pen coordinates and scaled afterwards, while
				// the dot uses the converted point.
				Point penPoint = new Point(x, y);
				Point screenPoint = new Point((int)x2, (int)y2);
				Pen outlinePen = new Pen(anotoPen.color, 1f);
				ClearBackgroundImage();
				using (SolidBrush brush = new SolidBrush(anotoPen.color))
				{
					grBackground.FillEllipse(brush, screenPoint.X - 2, screenPoint.Y - 2, 4, 4);
				}
				Point[] eraserPad = anotoPen.GetEraserPad(penPoint, dirX, dirY);
				ScaleEraserPolygon(ref eraserPad);
				grBackground.DrawPolygon(outlinePen, eraserPad);
				outlinePen.Dispose();
				anotoPen.lastX = (int)x2;
				anotoPen.lastY = (int)y2;
				anotoPen.penDown = true;
				// The corners of the dot's 4x4 square join the bounding box so that both the dot
				// and the outline repaint.
				Point[] dotCorners = new Point[2];
				dotCorners[0].X = screenPoint.X - 2;
				dotCorners[0].Y = screenPoint.Y - 2;
				dotCorners[1].X = screenPoint.X + 2;
				dotCorners[1].Y = screenPoint.Y + 2;
				Rectangle boundingBox = GetBoundingBox(eraserPad, dotCorners);
				this.drawPicBox.Invalidate(boundingBox);
			}
			catch (Exception ex)
			{
				mainForm.AddToLog("Exception: (drawNewEraserCoord)" + ex.Message);
			}
		}

		/// <summary>
		/// Redraws the last pad, and also the one before it when the stroke has at least two
		/// points, using the history saved by DrawNewEraserCoordinate. Example: a count of 1 fills
		/// only the last pad; a count of 3 fills the second-last and the last.
		/// </summary>
		public void DrawEraserUp(AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (this.drawPicBox.InvokeRequired)
			{
				DrawEraserUpCallback method = DrawEraserUp;
				this.Invoke(method, new object[2] { anotoPen, interpolInfo });
			}
			else
			{
				if (anotoPen.nbrOfPointsInEraserStroke >= 2)
				{
					drawSimpleEraserPad(anotoPen.secondLastX, anotoPen.secondLastY, anotoPen.secondLastDirX, anotoPen.secondLastDirY, anotoPen, interpolInfo);
				}
				drawSimpleEraserPad(anotoPen.lastX, anotoPen.lastY, anotoPen.lastDirX, anotoPen.lastDirY, anotoPen, interpolInfo);
			}
		}

		/// <summary>
		/// Skips drawing when the pen is null or not down. Otherwise it fills the scaled polygon
		/// green if Inverted is set, or with the background colour if not, then invalidates the
		/// polygon's bounding box. Inverted defaults to true, so erased areas show green by
		/// default.
		/// </summary>
		private void drawSimpleEraserPad(int x, int y, double dirX, double dirY, AnotoPen anotoPen, InterpolationInfo interpolInfo)
		{
			if (anotoPen != null && anotoPen.penDown)
			{
				Point origin = new Point(x, y);
				Point[] eraserPad = anotoPen.GetEraserPad(origin, dirX, dirY);
				SmoothingMode smoothingMode = grBackground.SmoothingMode;
				grBackground.SmoothingMode = SmoothingMode.None;
				ScaleEraserPolygon(ref eraserPad);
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
		/// Reorders the vertices by their Math.Atan2 angle around the centroid, from -π to π.
		/// Example: the square (0,0),(2,0),(2,2),(0,2) has centroid (1,1) and angles -3π/4, -π/4,
		/// π/4, 3π/4, so its order is unchanged.
		/// </summary>
		private void SortPoints(ref Point[] polygon)
		{
			double[] angles = new double[polygon.Length];
			Point[] sorted = new Point[polygon.Length];
			double centerX = 0.0;
			double centerY = 0.0;
			for (int i = 0; i < polygon.Length; i++)
			{
				centerX += polygon[i].X;
				centerY += polygon[i].Y;
			}
			centerX /= polygon.Length;
			centerY /= polygon.Length;
			int[] indices = new int[polygon.Length];
			for (int j = 0; j < polygon.Length; j++)
			{
				angles[j] = Math.Atan2(polygon[j].Y - centerY, polygon[j].X - centerX);
				indices[j] = j;
			}
			// Sorting with angles as keys moves the entries of indices along with them, so indices
			// ends up listing the original positions in angle order.
			Array.Sort(angles, indices);
			for (int k = 0; k < polygon.Length; k++)
			{
				sorted[k] = polygon[indices[k]];
			}
			polygon = sorted;
		}

		/// <summary>
		/// Converts each vertex in place from pen to screen coordinates, truncating each to an
		/// integer.
		/// </summary>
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
		/// Takes the minimum and maximum over the polygon and any extra points, then widens the box
		/// by one pixel on each side. Example: x 5..9 and y 3..7 give (4,2) with width 6 and height
		/// 6. The polygon must be non-empty because element 0 seeds the bounds.
		/// </summary>
		private Rectangle GetBoundingBox(Point[] eraserPolygon, Point[] origin)
		{
			int minX = eraserPolygon[0].X;
			int minY = eraserPolygon[0].Y;
			int maxX = eraserPolygon[0].X;
			int maxY = eraserPolygon[0].Y;
			for (int i = 1; i < eraserPolygon.Length; i++)
			{
				minX = Math.Min(minX, eraserPolygon[i].X);
				maxX = Math.Max(maxX, eraserPolygon[i].X);
				minY = Math.Min(minY, eraserPolygon[i].Y);
				maxY = Math.Max(maxY, eraserPolygon[i].Y);
			}
			if (origin != null)
			{
				for (int j = 0; j < origin.Length; j++)
				{
					minX = Math.Min(minX, origin[j].X);
					maxX = Math.Max(maxX, origin[j].X);
					minY = Math.Min(minY, origin[j].Y);
					maxY = Math.Max(maxY, origin[j].Y);
				}
			}
			minX--;
			maxX++;
			minY--;
			maxY++;
			return new Rectangle(minX, minY, maxX - minX, maxY - minY);
		}

		/// <summary>
		/// Escape closes the form; C clears everything drawn so far.
		/// </summary>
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
			// A saved Left of 0 counts as no saved position, so a window that was at x 0 is not
			// repositioned.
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

		/// <summary>
		/// When true, erased areas are filled green instead of the background colour (see
		/// drawSimpleEraserPad).
		/// </summary>
		public bool Inverted;

		public double Precision;

		/// <summary>
		/// Defaults are no interpolation, Inverted on, and Precision 10.0.
		/// </summary>
		public InterpolationInfo()
		{
			Method = InterpolationMethods.none;
			Inverted = true;
			Precision = 10.0;
		}
	}
}

/*
 * The main window owns a PenManager: it subscribes five handlers in its constructor, starts the
 * manager on Load and stops it on FormClosed. Connect and disconnect events keep pens keyed by
 * serial, and each new pen takes the next colour in turn. A coordinate goes to the drawing-area
 * dialog while that dialog is open, and otherwise to the drawing window. There, projector
 * calibration taps set targets, eraser tips draw their pad along the pen's direction, and other
 * tips draw strokes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using StreamerTestCs.Model;

namespace StreamerTestCs {
	/// <summary>
	/// Main window: runs the pen manager while it is open, logs the pens that come and go, and hands
	/// the pens' coordinates to the open drawing window or drawing-area dialog.
	/// </summary>
	public partial class Form1 : Form {
		private AnotoGenericStreamer.PenManager penManager;
		// Pens by serial; only the pen manager's thread uses it.
		private Dictionary<string, AnotoPen> pens = new Dictionary<string, AnotoPen>();
		/// <summary>
		/// Colours are handed out round robin: the sixth pen to connect gets Blue again.
		/// </summary>
		private Color[] penColors = { Color.Blue, Color.Red, Color.DarkOrange, Color.Purple, Color.Black };
		/// <summary>
		/// Only increases; the modulo in penManager_PenConnected keeps the index in range.
		/// </summary>
		private int nextColor;
		// Eraser pads in Anoto units around the pen's position, for the direction (1, 0)
		private EraserVertex[] largePad = { new EraserVertex(-200, -60), new EraserVertex(200, -60), new EraserVertex(200, 60), new EraserVertex(-200, 60) };
		private EraserVertex[] smallPad = { new EraserVertex(-100, -30), new EraserVertex(100, -30), new EraserVertex(100, 30), new EraserVertex(-100, 30) };
		private DrawAreaInfo drawAreaInfo = new DrawAreaInfo();
		private InterpolationInfo interpolationInfo = new InterpolationInfo();
		private DrawForm drawForm;
		// The drawing window shows the eraser's orientation instead of erasing
		private bool isShowMode;
		// Open while the user specifies the drawing area
		private DrawingAreaSpecifyForm drawingAreaForm;
		// The pen whose stroke tapped a projector target; the rest of that stroke draws nothing
		private AnotoPen tappingPen;

		/// <summary>
		/// Lets AddToLog pass itself to Invoke when it is called off the UI thread.
		/// </summary>
		private delegate void AddToLogCallback(string text);

		public Form1() {
			InitializeComponent();
			penManager = new AnotoGenericStreamer.PenManager();
			penManager.PenConnected += penManager_PenConnected;
			penManager.PenDisconnected += penManager_PenDisconnected;
			penManager.PenBatteryWarning += penManager_PenBatteryWarning;
			penManager.NewCoordinate += penManager_NewCoordinate;
			penManager.PenUp += penManager_PenUp;
		}

		/// <summary> Appends a line to the log; any thread may call it. </summary>
		public void AddToLog(string text) {
			// Invoke runs AddToLog on the UI thread and blocks until it returns; that call takes
			// the direct path below.
			if (logTxtBx.InvokeRequired) {
				this.Invoke(new AddToLogCallback(AddToLog), new object[] { text });
				return;
			}
			logTxtBx.AppendText(text + Environment.NewLine);
		}

		/// <summary>
		/// These four undo what OpenDrawForm disables; the interpolation entry is never disabled.
		/// </summary>
		public void EnableDrawButton() {
			drawBtn.Enabled = true;
		}

		public void EnableShowMenu() {
			showMenuItem.Enabled = true;
		}

		public void EnableResizeMenu() {
			resizeMenuItem.Enabled = true;
		}

		public void EnableProjectorModeMenu() {
			projectorModeMenuItem.Enabled = true;
		}

		private void Form1_Load(object sender, EventArgs e) {
			penManager.Start();
		}

		private void Form1_FormClosed(object sender, FormClosedEventArgs e) {
			penManager.Stop();
		}

		/// <summary> Opens the drawing window; its Dispose gives the entries back. </summary>
		private void OpenDrawForm(bool isProjectorMode, bool showMode) {
			isShowMode = showMode;
			drawForm = new DrawForm(this, ref drawAreaInfo, isProjectorMode);
			// A projector window is placed at the primary screen's upper left corner.
			if (isProjectorMode) {
				drawForm.StartPosition = FormStartPosition.Manual;
				drawForm.Location = Screen.PrimaryScreen.Bounds.Location;
			}
			drawBtn.Enabled = false;
			showMenuItem.Enabled = false;
			resizeMenuItem.Enabled = false;
			projectorModeMenuItem.Enabled = false;
			drawForm.Show();
		}

		private void drawBtn_Click(object sender, EventArgs e) {
			OpenDrawForm(false, false);
		}

		private void showMenuItem_Click(object sender, EventArgs e) {
			OpenDrawForm(false, true);
		}

		private void projectorModeMenuItem_Click(object sender, EventArgs e) {
			OpenDrawForm(true, false);
		}

		private void resizeMenuItem_Click(object sender, EventArgs e) {
			using (DrawingAreaSpecifyForm form = new DrawingAreaSpecifyForm(drawAreaInfo)) {
				// Set only while the dialog is shown, and cleared before the using block disposes
				// it, so coordinates go back to the drawing window afterwards.
				drawingAreaForm = form;
				form.ShowDialog(this);
				drawingAreaForm = null;
			}
		}

		private void interpolationMenuItem_Click(object sender, EventArgs e) {
			using (InterpolationSpecifyForm form = new InterpolationSpecifyForm(ref interpolationInfo)) {
				form.ShowDialog(this);
			}
		}

		private void penManager_PenConnected(string penSerial, AnotoGenericStreamer.PenType penType, ulong time, string penName, ushort pid) {
			AnotoPen pen = new AnotoPen(penSerial, penType, penColors[nextColor++ % penColors.Length], pid);
			pen.setLargePad(ref largePad);
			pen.setSmallPad(ref smallPad);
			// Assigning through the indexer replaces any pen stored under the same serial, so a
			// reconnect gets a fresh pen and the next colour.
			pens[penSerial] = pen;
			AddToLog("Pen connected: " + penSerial + " (" + penType + ", " + penName + ")");
		}

		private void penManager_PenDisconnected(string penSerial, AnotoGenericStreamer.PenType penType, ulong time) {
			// Removing an unknown serial does nothing.
			pens.Remove(penSerial);
			AddToLog("Pen disconnected: " + penSerial);
		}

		private void penManager_PenBatteryWarning(string penSerial, AnotoGenericStreamer.PenType penType, ulong time) {
			AddToLog("Battery warning: " + penSerial);
		}

		private void penManager_NewCoordinate(string penSerial, AnotoGenericStreamer.PenType penType, ulong time, string pageAddress, int x, int y, byte force, byte penTip) {
			AnotoPen pen;
			// Coordinates from pens that are not connected are dropped.
			if (!pens.TryGetValue(penSerial, out pen)) {
				return;
			}
			// Copying the field lets the null check and the call use the same dialog even if the
			// UI thread clears the field in between.
			DrawingAreaSpecifyForm areaForm = drawingAreaForm;
			if (areaForm != null) {
				areaForm.UpdateCoordinate(x, y);
				return;
			}
			DrawForm form = drawForm;
			if (form == null || form.IsDisposed) {
				return;
			}
			// In projector calibration, the first point of a stroke sets a target and marks the
			// pen; the stroke's later points are skipped until PenUp clears the mark. This holds
			// even if the window becomes initialized during the stroke. For example, in a
			// two-point tap, only the first point counts.
			if ((form.IsProjectorMode && !form.Initialized) || pen == tappingPen) {
				if (pen != tappingPen) {
					tappingPen = pen;
					form.SetTargetPoint(x, y);
				}
				return;
			}
			// The tip is set for every point, so a pen turning from ink to eraser changes mode
			// within a stroke.
			pen.setPenTipType((AnotoGenericStreamer.PenTipType)penTip);
			if (pen.penTipType == AnotoGenericStreamer.PenTipType.SMALL_ERASER_TIP || pen.penTipType == AnotoGenericStreamer.PenTipType.LARGE_ERASER_TIP) {
				penManager.GetEraserDirection(penSerial, out double dirX, out double dirY);
				if (isShowMode) {
					form.DrawNewEraserOrientation(x, y, dirX, dirY, pen);
				} else {
					form.DrawNewEraserCoordinate(x, y, dirX, dirY, pen, interpolationInfo);
				}
			} else {
				form.DrawNewCoordinate(x, y, force, pen, interpolationInfo);
			}
		}

		private void penManager_PenUp(string penSerial, AnotoGenericStreamer.PenType penType, ulong time, byte penTip, bool eraser) {
			AnotoPen pen;
			if (!pens.TryGetValue(penSerial, out pen)) {
				return;
			}
			DrawForm form = drawForm;
			// Only a real draw of an eraser stroke has anything to finish at pen up; show mode
			// draws nothing lasting.
			if (eraser && !isShowMode && form != null && !form.IsDisposed) {
				form.DrawEraserUp(pen, interpolationInfo);
			}
			// Runs for every known pen, even when no drawing window is open.
			pen.penDown = false;
			if (pen == tappingPen) {
				tappingPen = null;
			}
		}
	}
}

/*
 * Lets the user edit a DrawAreaInfo in a dialog. The constructor copies format, unit, Left and Top
 * into a private working object and loads the caller's values into text boxes and radio buttons.
 * Each format radio button's CheckedChanged handler enables or disables the size, margin, unit and
 * calibration groups and records the chosen format on the working object. Another thread can push
 * live coordinates through UpdateCoordinate, and the two Set buttons copy them into corner A or B.
 * On OK the text is parsed into the working object, which reaches the caller's object only if
 * every step succeeds.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace StreamerTestCs
{
	/// <summary>
	/// Summary description for DrawingAreaSpecifyForm.
	/// </summary>
	public class DrawingAreaSpecifyForm : System.Windows.Forms.Form
	{
		private const int DEFAULT_X = 0;
		private const int DEFAULT_Y = 0;

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="info"> holds format and unit information for the drawing area.</param>
		public DrawingAreaSpecifyForm(DrawAreaInfo info)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// The working copy must exist before any radio button is checked below, because the
			// CheckedChanged handlers write its Format. StartX, StartY, Width and Height are not
			// copied here. okBtn_Click sets StartX and StartY from the text boxes, and sets Width
			// and Height only for user-defined or pen-calibrated formats.
			drawInfo = info;
			mDrawInfo = new DrawAreaInfo();
			mDrawInfo.Format = info.Format;
			mDrawInfo.Unit = info.Unit;
			mDrawInfo.Left = info.Left;
			mDrawInfo.Top = info.Top;
			// These defaults run their handlers first. The switches below then check the button
			// matching info, which unchecks the default in the same group and runs that format's
			// handler.
			a4PortRadioBtn.Checked = true;
			AuRadioBtn.Checked = true;
			
			//Init text box.
			xTxtBx.Text = info.StartX.ToString();
			yTxtBx.Text = info.StartY.ToString();
			widthTxtBx.Text = info.Width.ToString();
			heightTxtBx.Text = info.Height.ToString();
			
			if(info.Format == DrawAreaInfo.Formats.PEN_CALIBRATED)
			{
				// Corner A is the stored top-left point and corner B the point diagonally opposite
				// it. For example, StartX 10 and Width 50 give corner B an X of 60.
				cornerAXTxtBx.Text = info.StartX.ToString();
				cornerAYTxtBx.Text = info.StartY.ToString();
				cornerBXTxtBx.Text = (info.StartX + info.Width).ToString();
				cornerBYTxtBx.Text = (info.StartY + info.Height).ToString();
			}
			else
			{
				cornerAXTxtBx.Text = "0";
				cornerAYTxtBx.Text = "0";
				cornerBXTxtBx.Text = "0";
				cornerBYTxtBx.Text = "0";
			}
			
			//Init format group.
			switch(info.Format)
			{
				case DrawAreaInfo.Formats.A4_PORTRAIT:
					a4PortRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Formats.A4_LANDSCAPE:
					a4LandRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Formats.A3_PORTRAIT:
					a3PortRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Formats.A3_LANDSCAPE:
					a3LandRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Formats.USER_DEFINED:
					userDefRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Formats.PEN_CALIBRATED:
					caliRadioBtn.Checked = true;
					break;
				default:
					// An unknown format only shows a message, so the A4 portrait selection made
					// above stays in effect.
					MessageBox.Show("Unknown format", "Error");
					break;
			}

			//Init unit group.
			switch(info.Unit)
			{
				case DrawAreaInfo.Units.ANOTO_UNIT:
					AuRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Units.ANOTO_DOT:
					AdRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Units.CM:
					cmRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Units.MM:
					mmRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Units.INCH:
					inchRadioBtn.Checked = true;
					break;
				case DrawAreaInfo.Units.POSTSCRIPT_PT:
					psPtRadioBtn.Checked = true;
					break;
				default:
					MessageBox.Show("Unknown unit", "Error");
					break;
			}
			
			//Set tooltip
			components = new Container();
			// The tooltip is owned by components, so Dispose releases it together with the
			// container.
			ToolTip tip = new ToolTip(components);
			tip.SetToolTip(marginGrpBx, "Set the coordinate of the upperleft corner");
			
		}

		#region Event Handlers
		//All group box's enabled/disabled stuff
		//and output parameter init should occur
		//in these event handlers.
		private void userDefRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(userDefRadioBtn.Checked)
			{
				//Enable size group.
				sizeGrpBx.Enabled = true;
				// Only the user-defined handler enables the size group; the other format handlers
				// disable it.
				mDrawInfo.Format = DrawAreaInfo.Formats.USER_DEFINED;
			}
		}

		private void a4PortRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(a4PortRadioBtn.Checked)
			{
				//Disable size group.
				sizeGrpBx.Enabled = false;
				mDrawInfo.Format = DrawAreaInfo.Formats.A4_PORTRAIT;
			}
		}

		private void a4LandRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(a4LandRadioBtn.Checked)
			{
				//Disable size group.
				sizeGrpBx.Enabled = false;

				//Enable margin group.
				marginGrpBx.Enabled = true;

				mDrawInfo.Format = DrawAreaInfo.Formats.A4_LANDSCAPE;
			}
		}

		private void a3PortRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(a3PortRadioBtn.Checked)
			{
				//Disable size group.
				sizeGrpBx.Enabled = false;
				mDrawInfo.Format = DrawAreaInfo.Formats.A3_PORTRAIT;
			}
		}

		private void a3LandRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(a3LandRadioBtn.Checked)
			{
				//Disable size group.
				sizeGrpBx.Enabled = false;
				mDrawInfo.Format = DrawAreaInfo.Formats.A3_LANDSCAPE;
			}
		}

		/// <summary>
		/// Unlike the other format handlers, this one acts on both check and uncheck.
		/// </summary>
		private void caliRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			if(caliRadioBtn.Checked)
			{
				sizeGrpBx.Enabled = false;
				marginGrpBx.Enabled = false;
				unitGrpBox.Enabled = false;
				mDrawInfo.Format = DrawAreaInfo.Formats.PEN_CALIBRATED;
				// Size is zeroed because calculateFromPenCalibration derives it from the corners
				// when OK is pressed.
				mDrawInfo.Width = 0;
				mDrawInfo.Height = 0;
				// Calibrated areas are stored in Anoto units, matching what okBtn_Click sets. The
				// unit group is disabled so the user cannot pick another unit.
				AuRadioBtn.Checked = true;
				calibrateGrpBx.Enabled = true;
			}
			else
			{
				// Leaving calibration re-enables unit and margin entry and resets the margin and
				// size boxes to 0, clearing whatever they held.
				unitGrpBox.Enabled = true;
				marginGrpBx.Enabled = true;
				calibrateGrpBx.Enabled = false;
				xTxtBx.Text = "0";
				yTxtBx.Text = "0";
				widthTxtBx.Text = "0";
				heightTxtBx.Text = "0";
			}
		}
		
		/// <summary>
		/// Builds the rectangle from two opposite corners given in either order. For A (100, 40)
		/// and B (20, 90): leftX 20, rightX 100, topY 40, bottomY 90, giving StartX 20, StartY 40,
		/// Width 80, Height 50. Non-integer text makes Convert.ToInt32 throw. A zero width or
		/// height throws FormatException after the fields are already written. okBtn_Click catches
		/// both.
		/// </summary>
		private void calculateFromPenCalibration()
		{
			int aX = Convert.ToInt32(cornerAXTxtBx.Text);
			int aY = Convert.ToInt32(cornerAYTxtBx.Text);
			int bX = Convert.ToInt32(cornerBXTxtBx.Text);
			int bY = Convert.ToInt32(cornerBYTxtBx.Text);
			
			int leftX;
			int rightX;
			if(aX < bX)
			{
				leftX = aX;
				rightX = bX;
			}
			else
			{
				leftX = bX;
				rightX = aX;
			}
			
			int topY;
			int bottomY;
			if(aY < bY)
			{
				topY = aY;
				bottomY = bY;
			}
			else
			{
				topY = bY;
				bottomY = aY;
			}
			
			mDrawInfo.StartX = leftX;
			mDrawInfo.StartY = topY;
			mDrawInfo.Width = rightX - leftX;
			mDrawInfo.Height = bottomY - topY;
			if(mDrawInfo.Width == 0 || mDrawInfo.Height == 0)
			{
				throw new FormatException("Invalid height or width");
			}
		}

		/// <summary>
		/// Any exception from parsing or validation is shown in a message box. The dialog then
		/// stays open with drawInfo untouched, because Copy and DialogResult are the last steps.
		/// </summary>
		private void okBtn_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Extract start coordinates.
				mDrawInfo.StartX = Convert.ToSingle(xTxtBx.Text);
				// Start coordinates are parsed for every format, so the margin boxes must hold
				// numbers even when calibrating, where the calibration step then replaces them.
				mDrawInfo.StartY = Convert.ToSingle(yTxtBx.Text);

				// If user defined read width and height
				if(mDrawInfo.Format == DrawAreaInfo.Formats.USER_DEFINED)
				{
					mDrawInfo.Width = Convert.ToSingle(widthTxtBx.Text);
					mDrawInfo.Height = Convert.ToSingle(heightTxtBx.Text);
					
					// Only exactly zero is rejected; any other parsed value, including a negative
					// one, is accepted.
					if(mDrawInfo.Width == 0 || mDrawInfo.Height == 0)
					{
						throw new FormatException("Invalid height or width");
					}
				}
				
				//For pen calibrated calculate width and height.
				if(mDrawInfo.Format == DrawAreaInfo.Formats.PEN_CALIBRATED)
				{
					calculateFromPenCalibration();
					mDrawInfo.Unit = DrawAreaInfo.Units.ANOTO_UNIT;
				}
				// Otherwise extract unit format.
				else
				{
					if(AuRadioBtn.Checked)
					{
						mDrawInfo.Unit = DrawAreaInfo.Units.ANOTO_UNIT;
					}
					else if(AdRadioBtn.Checked)
					{
						mDrawInfo.Unit = DrawAreaInfo.Units.ANOTO_DOT;
					}
					else if(cmRadioBtn.Checked)
					{
						mDrawInfo.Unit = DrawAreaInfo.Units.CM;
					}
					else if(mmRadioBtn.Checked)
					{
						mDrawInfo.Unit = DrawAreaInfo.Units.MM;
					}
					else if(inchRadioBtn.Checked)
					{
						mDrawInfo.Unit = DrawAreaInfo.Units.INCH;
					}
					else
					{
						// Falls through to PostScript points when none of the other five unit
						// buttons is checked.
						mDrawInfo.Unit = DrawAreaInfo.Units.POSTSCRIPT_PT;
					}
				}
				
				// The caller's object changes only here, after all parsing and checks have passed.
				drawInfo.Copy(mDrawInfo);

				// Setting DialogResult closes the form when it was opened with ShowDialog.
				DialogResult = DialogResult.OK;
			}
			catch(Exception exception)
			{
				MessageBox.Show(exception.Message, "Error");
			}
		}
		#endregion //Event handler


		/// <summary>
		/// Matches UpdateCoordinate's signature so the method can re-enter itself on the UI thread
		/// through Invoke.
		/// </summary>
		private delegate void UpdateCoordCallback(int x, int y);
		
		/// <summary>
		/// Can be called from a thread other than the form's. Invoke runs this method again on the
		/// UI thread, where the else branch updates the labels, and blocks the caller until that
		/// finishes.
		/// </summary>
		public void UpdateCoordinate(int x, int y)
		{
			// InvokeRequired required compares the thread ID of the
			// calling thread to the thread ID of the creating thread.
			// If these threads are different, it returns true.
			if (this.currXLbl.InvokeRequired)
			{	
				UpdateCoordCallback d = new UpdateCoordCallback(UpdateCoordinate);
				this.Invoke(d, new object[] { x, y });
			}
			else
			{
				currXLbl.Text = ( x ).ToString();
				currYLbl.Text = ( y ).ToString();
			}
		}
		
		/// <summary>
		/// Copies the coordinate last shown in the labels into corner A. The labels read 0 until
		/// UpdateCoordinate runs, and the text is only parsed on OK.
		/// </summary>
		private void setCornerABtn_Click(object sender, System.EventArgs e)
		{
			cornerAXTxtBx.Text = currXLbl.Text;
			cornerAYTxtBx.Text = currYLbl.Text;
		}
		
		/// <summary>
		/// Same as corner A, for the opposite corner B.
		/// </summary>
		private void setCornerBBtn_Click(object sender, System.EventArgs e)
		{
			cornerBXTxtBx.Text = currXLbl.Text;
			cornerBYTxtBx.Text = currYLbl.Text;
		}
		
		#region instance variabels
		/// <summary>
		/// The caller's object, written only through Copy in okBtn_Click.
		/// </summary>
		private DrawAreaInfo drawInfo;
		/// <summary>
		/// Working object edited by the handlers, so Cancel or a failed OK leaves drawInfo
		/// unchanged.
		/// </summary>
		private DrawAreaInfo mDrawInfo;
		#endregion //Instance variabels
		#region Windows form designer generated code
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.Button okBtn;
		/// <summary>
		/// Its DialogResult is set to Cancel in InitializeComponent, so it closes the form without
		/// touching drawInfo.
		/// </summary>
		private System.Windows.Forms.Button cancelBtn;
		private System.Windows.Forms.TextBox heightTxtBx;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox widthTxtBx;
		private System.Windows.Forms.GroupBox unitGrpBox;
		private System.Windows.Forms.RadioButton AuRadioBtn;
		private System.Windows.Forms.RadioButton AdRadioBtn;
		private System.Windows.Forms.RadioButton psPtRadioBtn;
		private System.Windows.Forms.RadioButton inchRadioBtn;
		private System.Windows.Forms.RadioButton cmRadioBtn;
		private System.Windows.Forms.RadioButton mmRadioBtn;
		private System.Windows.Forms.GroupBox formatGrpBx;
		private System.Windows.Forms.RadioButton caliRadioBtn;
		private System.Windows.Forms.RadioButton userDefRadioBtn;
		private System.Windows.Forms.RadioButton a3LandRadioBtn;
		private System.Windows.Forms.RadioButton a3PortRadioBtn;
		private System.Windows.Forms.RadioButton a4LandRadioBtn;
		private System.Windows.Forms.RadioButton a4PortRadioBtn;
		private System.Windows.Forms.GroupBox marginGrpBx;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox yTxtBx;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox xTxtBx;
		/// <summary>
		/// Starts disabled; only the user-defined handler enables it.
		/// </summary>
		private System.Windows.Forms.GroupBox sizeGrpBx;
		private System.Windows.Forms.GroupBox calibrateGrpBx;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label currYLbl;
		/// <summary>
		/// currXLbl and currYLbl hold the latest coordinate from UpdateCoordinate and are the
		/// source for the Set buttons.
		/// </summary>
		private System.Windows.Forms.Label currXLbl;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.TextBox cornerBYTxtBx;
		private System.Windows.Forms.TextBox cornerBXTxtBx;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.TextBox cornerAYTxtBx;
		private System.Windows.Forms.TextBox cornerAXTxtBx;
		private System.Windows.Forms.Button setCornerBBtn;
		private System.Windows.Forms.Button setCornerABtn;
		#endregion //Windows form designer generated code

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components holds the tooltip created in the constructor.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.okBtn = new System.Windows.Forms.Button();
			this.cancelBtn = new System.Windows.Forms.Button();
			this.widthTxtBx = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.heightTxtBx = new System.Windows.Forms.TextBox();
			this.unitGrpBox = new System.Windows.Forms.GroupBox();
			this.AuRadioBtn = new System.Windows.Forms.RadioButton();
			this.AdRadioBtn = new System.Windows.Forms.RadioButton();
			this.psPtRadioBtn = new System.Windows.Forms.RadioButton();
			this.inchRadioBtn = new System.Windows.Forms.RadioButton();
			this.cmRadioBtn = new System.Windows.Forms.RadioButton();
			this.mmRadioBtn = new System.Windows.Forms.RadioButton();
			this.formatGrpBx = new System.Windows.Forms.GroupBox();
			this.caliRadioBtn = new System.Windows.Forms.RadioButton();
			this.userDefRadioBtn = new System.Windows.Forms.RadioButton();
			this.a3LandRadioBtn = new System.Windows.Forms.RadioButton();
			this.a3PortRadioBtn = new System.Windows.Forms.RadioButton();
			this.a4LandRadioBtn = new System.Windows.Forms.RadioButton();
			this.a4PortRadioBtn = new System.Windows.Forms.RadioButton();
			this.marginGrpBx = new System.Windows.Forms.GroupBox();
			this.yTxtBx = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.xTxtBx = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.sizeGrpBx = new System.Windows.Forms.GroupBox();
			this.calibrateGrpBx = new System.Windows.Forms.GroupBox();
			this.currYLbl = new System.Windows.Forms.Label();
			this.currXLbl = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.setCornerBBtn = new System.Windows.Forms.Button();
			this.cornerBYTxtBx = new System.Windows.Forms.TextBox();
			this.cornerBXTxtBx = new System.Windows.Forms.TextBox();
			this.label11 = new System.Windows.Forms.Label();
			this.label10 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.setCornerABtn = new System.Windows.Forms.Button();
			this.cornerAYTxtBx = new System.Windows.Forms.TextBox();
			this.cornerAXTxtBx = new System.Windows.Forms.TextBox();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.unitGrpBox.SuspendLayout();
			this.formatGrpBx.SuspendLayout();
			this.marginGrpBx.SuspendLayout();
			this.sizeGrpBx.SuspendLayout();
			this.calibrateGrpBx.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// okBtn
			// 
			this.okBtn.Location = new System.Drawing.Point(181, 535);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 3;
			this.okBtn.Text = "OK";
			this.okBtn.UseVisualStyleBackColor = true;
			this.okBtn.Click += new System.EventHandler(this.okBtn_Click);
			// 
			// cancelBtn
			// 
			this.cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelBtn.Location = new System.Drawing.Point(265, 535);
			this.cancelBtn.Name = "cancelBtn";
			this.cancelBtn.Size = new System.Drawing.Size(75, 23);
			this.cancelBtn.TabIndex = 4;
			this.cancelBtn.Text = "Cancel";
			this.cancelBtn.UseVisualStyleBackColor = true;
			// 
			// widthTxtBx
			// 
			this.widthTxtBx.Location = new System.Drawing.Point(52, 18);
			this.widthTxtBx.Name = "widthTxtBx";
			this.widthTxtBx.Size = new System.Drawing.Size(94, 20);
			this.widthTxtBx.TabIndex = 0;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(7, 25);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(38, 13);
			this.label1.TabIndex = 1;
			this.label1.Text = "Width:";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(11, 59);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(41, 13);
			this.label2.TabIndex = 2;
			this.label2.Text = "Height:";
			// 
			// heightTxtBx
			// 
			this.heightTxtBx.Location = new System.Drawing.Point(52, 51);
			this.heightTxtBx.Name = "heightTxtBx";
			this.heightTxtBx.Size = new System.Drawing.Size(94, 20);
			this.heightTxtBx.TabIndex = 3;
			// 
			// unitGrpBox
			// 
			this.unitGrpBox.Controls.Add(this.AuRadioBtn);
			this.unitGrpBox.Controls.Add(this.AdRadioBtn);
			this.unitGrpBox.Controls.Add(this.psPtRadioBtn);
			this.unitGrpBox.Controls.Add(this.inchRadioBtn);
			this.unitGrpBox.Controls.Add(this.cmRadioBtn);
			this.unitGrpBox.Controls.Add(this.mmRadioBtn);
			this.unitGrpBox.Location = new System.Drawing.Point(173, 13);
			this.unitGrpBox.Name = "unitGrpBox";
			this.unitGrpBox.Size = new System.Drawing.Size(168, 173);
			this.unitGrpBox.TabIndex = 0;
			this.unitGrpBox.TabStop = false;
			this.unitGrpBox.Text = "Units";
			// 
			// AuRadioBtn
			// 
			this.AuRadioBtn.AutoSize = true;
			this.AuRadioBtn.Location = new System.Drawing.Point(6, 19);
			this.AuRadioBtn.Name = "AuRadioBtn";
			this.AuRadioBtn.Size = new System.Drawing.Size(80, 17);
			this.AuRadioBtn.TabIndex = 5;
			this.AuRadioBtn.TabStop = true;
			this.AuRadioBtn.Text = "Anoto Units";
			this.AuRadioBtn.UseVisualStyleBackColor = true;
			// 
			// AdRadioBtn
			// 
			this.AdRadioBtn.AutoSize = true;
			this.AdRadioBtn.Location = new System.Drawing.Point(6, 42);
			this.AdRadioBtn.Name = "AdRadioBtn";
			this.AdRadioBtn.Size = new System.Drawing.Size(78, 17);
			this.AdRadioBtn.TabIndex = 4;
			this.AdRadioBtn.TabStop = true;
			this.AdRadioBtn.Text = "Anoto Dots";
			this.AdRadioBtn.UseVisualStyleBackColor = true;
			// 
			// psPtRadioBtn
			// 
			this.psPtRadioBtn.AutoSize = true;
			this.psPtRadioBtn.Location = new System.Drawing.Point(6, 136);
			this.psPtRadioBtn.Name = "psPtRadioBtn";
			this.psPtRadioBtn.Size = new System.Drawing.Size(103, 17);
			this.psPtRadioBtn.TabIndex = 3;
			this.psPtRadioBtn.TabStop = true;
			this.psPtRadioBtn.Text = "Postscript Points";
			this.psPtRadioBtn.UseVisualStyleBackColor = true;
			// 
			// inchRadioBtn
			// 
			this.inchRadioBtn.AutoSize = true;
			this.inchRadioBtn.Location = new System.Drawing.Point(6, 113);
			this.inchRadioBtn.Name = "inchRadioBtn";
			this.inchRadioBtn.Size = new System.Drawing.Size(45, 17);
			this.inchRadioBtn.TabIndex = 2;
			this.inchRadioBtn.TabStop = true;
			this.inchRadioBtn.Text = "inch";
			this.inchRadioBtn.UseVisualStyleBackColor = true;
			// 
			// cmRadioBtn
			// 
			this.cmRadioBtn.AutoSize = true;
			this.cmRadioBtn.Location = new System.Drawing.Point(6, 66);
			this.cmRadioBtn.Name = "cmRadioBtn";
			this.cmRadioBtn.Size = new System.Drawing.Size(39, 17);
			this.cmRadioBtn.TabIndex = 1;
			this.cmRadioBtn.TabStop = true;
			this.cmRadioBtn.Text = "cm";
			this.cmRadioBtn.UseVisualStyleBackColor = true;
			// 
			// mmRadioBtn
			// 
			this.mmRadioBtn.AutoSize = true;
			this.mmRadioBtn.Location = new System.Drawing.Point(6, 90);
			this.mmRadioBtn.Name = "mmRadioBtn";
			this.mmRadioBtn.Size = new System.Drawing.Size(41, 17);
			this.mmRadioBtn.TabIndex = 0;
			this.mmRadioBtn.TabStop = true;
			this.mmRadioBtn.Text = "mm";
			this.mmRadioBtn.UseVisualStyleBackColor = true;
			// 
			// formatGrpBx
			// 
			this.formatGrpBx.Controls.Add(this.caliRadioBtn);
			this.formatGrpBx.Controls.Add(this.userDefRadioBtn);
			this.formatGrpBx.Controls.Add(this.a3LandRadioBtn);
			this.formatGrpBx.Controls.Add(this.a3PortRadioBtn);
			this.formatGrpBx.Controls.Add(this.a4LandRadioBtn);
			this.formatGrpBx.Controls.Add(this.a4PortRadioBtn);
			this.formatGrpBx.Location = new System.Drawing.Point(13, 13);
			this.formatGrpBx.Name = "formatGrpBx";
			this.formatGrpBx.Size = new System.Drawing.Size(144, 172);
			this.formatGrpBx.TabIndex = 5;
			this.formatGrpBx.TabStop = false;
			this.formatGrpBx.Text = "Format";
			// 
			// caliRadioBtn
			// 
			this.caliRadioBtn.AutoSize = true;
			this.caliRadioBtn.Location = new System.Drawing.Point(7, 137);
			this.caliRadioBtn.Name = "caliRadioBtn";
			this.caliRadioBtn.Size = new System.Drawing.Size(127, 17);
			this.caliRadioBtn.TabIndex = 5;
			this.caliRadioBtn.TabStop = true;
			this.caliRadioBtn.Text = "Calibrate Using Pen...";
			this.caliRadioBtn.UseVisualStyleBackColor = true;
			this.caliRadioBtn.CheckedChanged += new System.EventHandler(this.caliRadioBtn_CheckedChanged);
			// 
			// userDefRadioBtn
			// 
			this.userDefRadioBtn.AutoSize = true;
			this.userDefRadioBtn.Location = new System.Drawing.Point(7, 114);
			this.userDefRadioBtn.Name = "userDefRadioBtn";
			this.userDefRadioBtn.Size = new System.Drawing.Size(96, 17);
			this.userDefRadioBtn.TabIndex = 4;
			this.userDefRadioBtn.TabStop = true;
			this.userDefRadioBtn.Text = "User Defined...";
			this.userDefRadioBtn.UseVisualStyleBackColor = true;
			this.userDefRadioBtn.CheckedChanged += new System.EventHandler(this.userDefRadioBtn_CheckedChanged);
			// 
			// a3LandRadioBtn
			// 
			this.a3LandRadioBtn.AutoSize = true;
			this.a3LandRadioBtn.Location = new System.Drawing.Point(7, 90);
			this.a3LandRadioBtn.Name = "a3LandRadioBtn";
			this.a3LandRadioBtn.Size = new System.Drawing.Size(94, 17);
			this.a3LandRadioBtn.TabIndex = 3;
			this.a3LandRadioBtn.TabStop = true;
			this.a3LandRadioBtn.Text = "A3 Landscape";
			this.a3LandRadioBtn.UseVisualStyleBackColor = true;
			this.a3LandRadioBtn.CheckedChanged += new System.EventHandler(this.a3LandRadioBtn_CheckedChanged);
			// 
			// a3PortRadioBtn
			// 
			this.a3PortRadioBtn.AutoSize = true;
			this.a3PortRadioBtn.Location = new System.Drawing.Point(7, 66);
			this.a3PortRadioBtn.Name = "a3PortRadioBtn";
			this.a3PortRadioBtn.Size = new System.Drawing.Size(74, 17);
			this.a3PortRadioBtn.TabIndex = 2;
			this.a3PortRadioBtn.TabStop = true;
			this.a3PortRadioBtn.Text = "A3 Portrait";
			this.a3PortRadioBtn.UseVisualStyleBackColor = true;
			this.a3PortRadioBtn.CheckedChanged += new System.EventHandler(this.a3PortRadioBtn_CheckedChanged);
			// 
			// a4LandRadioBtn
			// 
			this.a4LandRadioBtn.AutoSize = true;
			this.a4LandRadioBtn.Location = new System.Drawing.Point(7, 42);
			this.a4LandRadioBtn.Name = "a4LandRadioBtn";
			this.a4LandRadioBtn.Size = new System.Drawing.Size(94, 17);
			this.a4LandRadioBtn.TabIndex = 1;
			this.a4LandRadioBtn.TabStop = true;
			this.a4LandRadioBtn.Text = "A4 Landscape";
			this.a4LandRadioBtn.UseVisualStyleBackColor = true;
			this.a4LandRadioBtn.CheckedChanged += new System.EventHandler(this.a4LandRadioBtn_CheckedChanged);
			// 
			// a4PortRadioBtn
			// 
			this.a4PortRadioBtn.AutoSize = true;
			this.a4PortRadioBtn.Location = new System.Drawing.Point(7, 20);
			this.a4PortRadioBtn.Name = "a4PortRadioBtn";
			this.a4PortRadioBtn.Size = new System.Drawing.Size(74, 17);
			this.a4PortRadioBtn.TabIndex = 0;
			this.a4PortRadioBtn.TabStop = true;
			this.a4PortRadioBtn.Text = "A4 Portrait";
			this.a4PortRadioBtn.UseVisualStyleBackColor = true;
			this.a4PortRadioBtn.CheckedChanged += new System.EventHandler(this.a4PortRadioBtn_CheckedChanged);
			// 
			// marginGrpBx
			// 
			this.marginGrpBx.Controls.Add(this.yTxtBx);
			this.marginGrpBx.Controls.Add(this.label4);
			this.marginGrpBx.Controls.Add(this.xTxtBx);
			this.marginGrpBx.Controls.Add(this.label3);
			this.marginGrpBx.Location = new System.Drawing.Point(13, 198);
			this.marginGrpBx.Name = "marginGrpBx";
			this.marginGrpBx.Size = new System.Drawing.Size(144, 87);
			this.marginGrpBx.TabIndex = 6;
			this.marginGrpBx.TabStop = false;
			this.marginGrpBx.Text = "Margin";
			// 
			// yTxtBx
			// 
			this.yTxtBx.Location = new System.Drawing.Point(29, 56);
			this.yTxtBx.Name = "yTxtBx";
			this.yTxtBx.Size = new System.Drawing.Size(100, 20);
			this.yTxtBx.TabIndex = 3;
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(7, 63);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(17, 13);
			this.label4.TabIndex = 2;
			this.label4.Text = "Y:";
			// 
			// xTxtBx
			// 
			this.xTxtBx.Location = new System.Drawing.Point(28, 20);
			this.xTxtBx.Name = "xTxtBx";
			this.xTxtBx.Size = new System.Drawing.Size(100, 20);
			this.xTxtBx.TabIndex = 1;
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(7, 20);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(17, 13);
			this.label3.TabIndex = 0;
			this.label3.Text = "X:";
			// 
			// sizeGrpBx
			// 
			this.sizeGrpBx.Controls.Add(this.heightTxtBx);
			this.sizeGrpBx.Controls.Add(this.label1);
			this.sizeGrpBx.Controls.Add(this.widthTxtBx);
			this.sizeGrpBx.Controls.Add(this.label2);
			this.sizeGrpBx.Enabled = false;
			this.sizeGrpBx.Location = new System.Drawing.Point(173, 200);
			this.sizeGrpBx.Name = "sizeGrpBx";
			this.sizeGrpBx.Size = new System.Drawing.Size(168, 85);
			this.sizeGrpBx.TabIndex = 7;
			this.sizeGrpBx.TabStop = false;
			this.sizeGrpBx.Text = "Size";
			// 
			// calibrateGrpBx
			// 
			this.calibrateGrpBx.Controls.Add(this.currYLbl);
			this.calibrateGrpBx.Controls.Add(this.currXLbl);
			this.calibrateGrpBx.Controls.Add(this.label9);
			this.calibrateGrpBx.Controls.Add(this.label6);
			this.calibrateGrpBx.Controls.Add(this.label5);
			this.calibrateGrpBx.Controls.Add(this.groupBox2);
			this.calibrateGrpBx.Controls.Add(this.groupBox1);
			this.calibrateGrpBx.Enabled = false;
			this.calibrateGrpBx.Location = new System.Drawing.Point(13, 295);
			this.calibrateGrpBx.Name = "calibrateGrpBx";
			this.calibrateGrpBx.Size = new System.Drawing.Size(328, 221);
			this.calibrateGrpBx.TabIndex = 8;
			this.calibrateGrpBx.TabStop = false;
			this.calibrateGrpBx.Text = "Calibrate";
			// 
			// currYLbl
			// 
			this.currYLbl.AutoSize = true;
			this.currYLbl.Location = new System.Drawing.Point(67, 68);
			this.currYLbl.Name = "currYLbl";
			this.currYLbl.Size = new System.Drawing.Size(13, 13);
			this.currYLbl.TabIndex = 6;
			this.currYLbl.Text = "0";
			// 
			// currXLbl
			// 
			this.currXLbl.AutoSize = true;
			this.currXLbl.Location = new System.Drawing.Point(67, 47);
			this.currXLbl.Name = "currXLbl";
			this.currXLbl.Size = new System.Drawing.Size(13, 13);
			this.currXLbl.TabIndex = 5;
			this.currXLbl.Text = "0";
			// 
			// label9
			// 
			this.label9.AutoSize = true;
			this.label9.Location = new System.Drawing.Point(7, 68);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(54, 13);
			this.label9.TabIndex = 4;
			this.label9.Text = "Current Y:";
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(7, 47);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(54, 13);
			this.label6.TabIndex = 3;
			this.label6.Text = "Current X:";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(7, 20);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(249, 13);
			this.label5.TabIndex = 2;
			this.label5.Text = "Corner A and B must be in diagonal with each other";
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.setCornerBBtn);
			this.groupBox2.Controls.Add(this.cornerBYTxtBx);
			this.groupBox2.Controls.Add(this.cornerBXTxtBx);
			this.groupBox2.Controls.Add(this.label11);
			this.groupBox2.Controls.Add(this.label10);
			this.groupBox2.Location = new System.Drawing.Point(170, 95);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(148, 120);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Corner B";
			// 
			// setCornerBBtn
			// 
			this.setCornerBBtn.Location = new System.Drawing.Point(85, 91);
			this.setCornerBBtn.Name = "setCornerBBtn";
			this.setCornerBBtn.Size = new System.Drawing.Size(46, 23);
			this.setCornerBBtn.TabIndex = 4;
			this.setCornerBBtn.Text = "Set";
			this.setCornerBBtn.UseVisualStyleBackColor = true;
			this.setCornerBBtn.Click += new System.EventHandler(this.setCornerBBtn_Click);
			// 
			// cornerBYTxtBx
			// 
			this.cornerBYTxtBx.Location = new System.Drawing.Point(31, 55);
			this.cornerBYTxtBx.Name = "cornerBYTxtBx";
			this.cornerBYTxtBx.Size = new System.Drawing.Size(100, 20);
			this.cornerBYTxtBx.TabIndex = 3;
			// 
			// cornerBXTxtBx
			// 
			this.cornerBXTxtBx.Location = new System.Drawing.Point(31, 17);
			this.cornerBXTxtBx.Name = "cornerBXTxtBx";
			this.cornerBXTxtBx.Size = new System.Drawing.Size(100, 20);
			this.cornerBXTxtBx.TabIndex = 2;
			// 
			// label11
			// 
			this.label11.AutoSize = true;
			this.label11.Location = new System.Drawing.Point(7, 54);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(17, 13);
			this.label11.TabIndex = 1;
			this.label11.Text = "Y:";
			// 
			// label10
			// 
			this.label10.AutoSize = true;
			this.label10.Location = new System.Drawing.Point(7, 20);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(17, 13);
			this.label10.TabIndex = 0;
			this.label10.Text = "X:";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.setCornerABtn);
			this.groupBox1.Controls.Add(this.cornerAYTxtBx);
			this.groupBox1.Controls.Add(this.cornerAXTxtBx);
			this.groupBox1.Controls.Add(this.label8);
			this.groupBox1.Controls.Add(this.label7);
			this.groupBox1.Location = new System.Drawing.Point(10, 95);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(148, 120);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Corner A";
			// 
			// setCornerABtn
			// 
			this.setCornerABtn.Location = new System.Drawing.Point(85, 91);
			this.setCornerABtn.Name = "setCornerABtn";
			this.setCornerABtn.Size = new System.Drawing.Size(46, 23);
			this.setCornerABtn.TabIndex = 4;
			this.setCornerABtn.Text = "Set";
			this.setCornerABtn.UseVisualStyleBackColor = true;
			this.setCornerABtn.Click += new System.EventHandler(this.setCornerABtn_Click);
			// 
			// cornerAYTxtBx
			// 
			this.cornerAYTxtBx.Location = new System.Drawing.Point(31, 55);
			this.cornerAYTxtBx.Name = "cornerAYTxtBx";
			this.cornerAYTxtBx.Size = new System.Drawing.Size(100, 20);
			this.cornerAYTxtBx.TabIndex = 3;
			// 
			// cornerAXTxtBx
			// 
			this.cornerAXTxtBx.Location = new System.Drawing.Point(31, 20);
			this.cornerAXTxtBx.Name = "cornerAXTxtBx";
			this.cornerAXTxtBx.Size = new System.Drawing.Size(100, 20);
			this.cornerAXTxtBx.TabIndex = 2;
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Location = new System.Drawing.Point(6, 55);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(17, 13);
			this.label8.TabIndex = 1;
			this.label8.Text = "Y:";
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new System.Drawing.Point(7, 25);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(17, 13);
			this.label7.TabIndex = 0;
			this.label7.Text = "X:";
			this.label7.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// DrawingAreaSpecifyForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(352, 570);
			this.Controls.Add(this.calibrateGrpBx);
			this.Controls.Add(this.sizeGrpBx);
			this.Controls.Add(this.marginGrpBx);
			this.Controls.Add(this.formatGrpBx);
			this.Controls.Add(this.unitGrpBox);
			this.Controls.Add(this.cancelBtn);
			this.Controls.Add(this.okBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "DrawingAreaSpecifyForm";
			this.Text = "Specify Drawing Area";
			this.unitGrpBox.ResumeLayout(false);
			this.unitGrpBox.PerformLayout();
			this.formatGrpBx.ResumeLayout(false);
			this.formatGrpBx.PerformLayout();
			this.marginGrpBx.ResumeLayout(false);
			this.marginGrpBx.PerformLayout();
			this.sizeGrpBx.ResumeLayout(false);
			this.sizeGrpBx.PerformLayout();
			this.calibrateGrpBx.ResumeLayout(false);
			this.calibrateGrpBx.PerformLayout();
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
	}
}

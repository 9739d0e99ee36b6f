namespace StreamerTestCs {
	partial class InterpolationSpecifyForm {
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.cubicSplineRadioBtn = new System.Windows.Forms.RadioButton();
			this.noneRadioBtn = new System.Windows.Forms.RadioButton();
			this.splineGrpBx = new System.Windows.Forms.GroupBox();
			this.precisionTxtBx = new System.Windows.Forms.TextBox();
			this.precisionLbl = new System.Windows.Forms.Label();
			this.invertChkBx = new System.Windows.Forms.CheckBox();
			this.okBtn = new System.Windows.Forms.Button();
			this.button2 = new System.Windows.Forms.Button();
			this.groupBox1.SuspendLayout();
			this.splineGrpBx.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.cubicSplineRadioBtn);
			this.groupBox1.Controls.Add(this.noneRadioBtn);
			this.groupBox1.Location = new System.Drawing.Point(12, 12);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(98, 89);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Methods";
			// 
			// cubicSplineRadioBtn
			// 
			this.cubicSplineRadioBtn.AutoSize = true;
			this.cubicSplineRadioBtn.Enabled = false;
			this.cubicSplineRadioBtn.Location = new System.Drawing.Point(6, 51);
			this.cubicSplineRadioBtn.Name = "cubicSplineRadioBtn";
			this.cubicSplineRadioBtn.Size = new System.Drawing.Size(84, 17);
			this.cubicSplineRadioBtn.TabIndex = 2;
			this.cubicSplineRadioBtn.TabStop = true;
			this.cubicSplineRadioBtn.Text = "Cubic Spline";
			this.cubicSplineRadioBtn.UseVisualStyleBackColor = true;
			this.cubicSplineRadioBtn.Visible = false;
			this.cubicSplineRadioBtn.CheckedChanged += new System.EventHandler(this.cubicSplineRadioBtn_CheckedChanged);
			// 
			// noneRadioBtn
			// 
			this.noneRadioBtn.AutoSize = true;
			this.noneRadioBtn.Location = new System.Drawing.Point(6, 28);
			this.noneRadioBtn.Name = "noneRadioBtn";
			this.noneRadioBtn.Size = new System.Drawing.Size(51, 17);
			this.noneRadioBtn.TabIndex = 0;
			this.noneRadioBtn.TabStop = true;
			this.noneRadioBtn.Text = "None";
			this.noneRadioBtn.UseVisualStyleBackColor = true;
			// 
			// splineGrpBx
			// 
			this.splineGrpBx.Controls.Add(this.precisionTxtBx);
			this.splineGrpBx.Controls.Add(this.precisionLbl);
			this.splineGrpBx.Enabled = false;
			this.splineGrpBx.Location = new System.Drawing.Point(133, 12);
			this.splineGrpBx.Name = "splineGrpBx";
			this.splineGrpBx.Size = new System.Drawing.Size(146, 56);
			this.splineGrpBx.TabIndex = 1;
			this.splineGrpBx.TabStop = false;
			this.splineGrpBx.Text = "Spline Data";
			// 
			// precisionTxtBx
			// 
			this.precisionTxtBx.Location = new System.Drawing.Point(90, 21);
			this.precisionTxtBx.Name = "precisionTxtBx";
			this.precisionTxtBx.Size = new System.Drawing.Size(40, 20);
			this.precisionTxtBx.TabIndex = 1;
			// 
			// precisionLbl
			// 
			this.precisionLbl.AutoSize = true;
			this.precisionLbl.Location = new System.Drawing.Point(6, 28);
			this.precisionLbl.Name = "precisionLbl";
			this.precisionLbl.Size = new System.Drawing.Size(78, 13);
			this.precisionLbl.TabIndex = 0;
			this.precisionLbl.Text = "Precision (mm):";
			// 
			// invertChkBx
			// 
			this.invertChkBx.AutoSize = true;
			this.invertChkBx.Location = new System.Drawing.Point(133, 84);
			this.invertChkBx.Name = "invertChkBx";
			this.invertChkBx.Size = new System.Drawing.Size(128, 17);
			this.invertChkBx.TabIndex = 2;
			this.invertChkBx.Text = "Invert (only for eraser)";
			this.invertChkBx.UseVisualStyleBackColor = true;
			// 
			// okBtn
			// 
			this.okBtn.Location = new System.Drawing.Point(123, 121);
			this.okBtn.Name = "okBtn";
			this.okBtn.Size = new System.Drawing.Size(75, 23);
			this.okBtn.TabIndex = 3;
			this.okBtn.Text = "OK";
			this.okBtn.UseVisualStyleBackColor = true;
			this.okBtn.Click += new System.EventHandler(this.okBtn_Click);
			// 
			// button2
			// 
			this.button2.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.button2.Location = new System.Drawing.Point(204, 121);
			this.button2.Name = "button2";
			this.button2.Size = new System.Drawing.Size(75, 23);
			this.button2.TabIndex = 4;
			this.button2.Text = "Cancel";
			this.button2.UseVisualStyleBackColor = true;
			// 
			// InterpolationSpecifyForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(291, 155);
			this.Controls.Add(this.button2);
			this.Controls.Add(this.okBtn);
			this.Controls.Add(this.invertChkBx);
			this.Controls.Add(this.splineGrpBx);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "InterpolationSpecifyForm";
			this.Text = "Specify Interpolation Parameters";
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.splineGrpBx.ResumeLayout(false);
			this.splineGrpBx.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.RadioButton noneRadioBtn;
		private System.Windows.Forms.RadioButton cubicSplineRadioBtn;
		private System.Windows.Forms.GroupBox splineGrpBx;
		private System.Windows.Forms.Label precisionLbl;
		private System.Windows.Forms.TextBox precisionTxtBx;
		private System.Windows.Forms.CheckBox invertChkBx;
		private System.Windows.Forms.Button okBtn;
		private System.Windows.Forms.Button button2;
	}
}

namespace StreamerTestCs {
	partial class Form1 {
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.menuStrip1 = new System.Windows.Forms.MenuStrip();
			this.showMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.resizeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.projectorModeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.interpolationMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.drawBtn = new System.Windows.Forms.Button();
			this.logTxtBx = new System.Windows.Forms.TextBox();
			this.menuStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// menuStrip1
			// 
			this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.showMenuItem,
			this.resizeMenuItem,
			this.projectorModeMenuItem,
			this.interpolationMenuItem});
			this.menuStrip1.Location = new System.Drawing.Point(0, 0);
			this.menuStrip1.Name = "menuStrip1";
			this.menuStrip1.Size = new System.Drawing.Size(384, 24);
			this.menuStrip1.TabIndex = 0;
			// 
			// showMenuItem
			// 
			this.showMenuItem.Name = "showMenuItem";
			this.showMenuItem.Size = new System.Drawing.Size(48, 20);
			this.showMenuItem.Text = "Show";
			this.showMenuItem.ToolTipText = "Show the eraser's orientation";
			this.showMenuItem.Click += new System.EventHandler(this.showMenuItem_Click);
			// 
			// resizeMenuItem
			// 
			this.resizeMenuItem.Name = "resizeMenuItem";
			this.resizeMenuItem.Size = new System.Drawing.Size(51, 20);
			this.resizeMenuItem.Text = "Resize";
			this.resizeMenuItem.ToolTipText = "Specify the drawing area";
			this.resizeMenuItem.Click += new System.EventHandler(this.resizeMenuItem_Click);
			// 
			// projectorModeMenuItem
			// 
			this.projectorModeMenuItem.Name = "projectorModeMenuItem";
			this.projectorModeMenuItem.Size = new System.Drawing.Size(101, 20);
			this.projectorModeMenuItem.Text = "Projector mode";
			this.projectorModeMenuItem.Click += new System.EventHandler(this.projectorModeMenuItem_Click);
			// 
			// interpolationMenuItem
			// 
			this.interpolationMenuItem.Name = "interpolationMenuItem";
			this.interpolationMenuItem.Size = new System.Drawing.Size(88, 20);
			this.interpolationMenuItem.Text = "Interpolation";
			this.interpolationMenuItem.Click += new System.EventHandler(this.interpolationMenuItem_Click);
			// 
			// drawBtn
			// 
			this.drawBtn.Location = new System.Drawing.Point(12, 32);
			this.drawBtn.Name = "drawBtn";
			this.drawBtn.Size = new System.Drawing.Size(75, 23);
			this.drawBtn.TabIndex = 1;
			this.drawBtn.Text = "Draw";
			this.drawBtn.UseVisualStyleBackColor = true;
			this.drawBtn.Click += new System.EventHandler(this.drawBtn_Click);
			// 
			// logTxtBx
			// 
			this.logTxtBx.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.logTxtBx.Location = new System.Drawing.Point(12, 64);
			this.logTxtBx.Multiline = true;
			this.logTxtBx.Name = "logTxtBx";
			this.logTxtBx.ReadOnly = true;
			this.logTxtBx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.logTxtBx.Size = new System.Drawing.Size(360, 185);
			this.logTxtBx.TabIndex = 2;
			// 
			// Form1
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(384, 261);
			this.Controls.Add(this.logTxtBx);
			this.Controls.Add(this.drawBtn);
			this.Controls.Add(this.menuStrip1);
			this.MainMenuStrip = this.menuStrip1;
			this.Name = "Form1";
			this.Text = "Streamer Test";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Form1_FormClosed);
			this.menuStrip1.ResumeLayout(false);
			this.menuStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private System.Windows.Forms.MenuStrip menuStrip1;
		private System.Windows.Forms.ToolStripMenuItem showMenuItem;
		private System.Windows.Forms.ToolStripMenuItem resizeMenuItem;
		private System.Windows.Forms.ToolStripMenuItem projectorModeMenuItem;
		private System.Windows.Forms.ToolStripMenuItem interpolationMenuItem;
		private System.Windows.Forms.Button drawBtn;
		private System.Windows.Forms.TextBox logTxtBx;
	}
}

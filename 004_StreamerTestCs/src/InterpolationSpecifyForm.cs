/*
 * Fills the controls from the held InterpolationInfo when constructed and writes the user's
 * choices back to it on OK. The spline group is editable only while cubic spline is checked.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace StreamerTestCs {
	public partial class InterpolationSpecifyForm : Form {
		private InterpolationInfo _interInfo;

		public InterpolationSpecifyForm(ref InterpolationInfo info) {
			InitializeComponent();
			_interInfo = info;
			// update GUI from interpolation info
			switch (_interInfo.Method) {
				case InterpolationInfo.InterpolationMethods.none :
					noneRadioBtn.Checked = true;
					break;
				case InterpolationInfo.InterpolationMethods.cubicSpline :
					cubicSplineRadioBtn.Checked = true;
					splineGrpBx.Enabled = true;
					precisionTxtBx.Text = _interInfo.Precision.ToString();
					break;
			}
			invertChkBx.Checked = _interInfo.Inverted;
			precisionTxtBx.Text = _interInfo.Precision.ToString();
			// create tool tip messages
			components = new System.ComponentModel.Container();
			ToolTip precisionTip = new ToolTip(components);
			ToolTip invertTip = new ToolTip(components);
			precisionTip.SetToolTip (precisionLbl,
				"Specify the maximum distance between two generated points");
			invertTip.SetToolTip (invertChkBx,
				"Draw the eraser with color");
		}

		/// <summary>
		/// Keeps the precision box usable only while cubic spline is selected.
		/// </summary>
		private void cubicSplineRadioBtn_CheckedChanged(object sender, EventArgs e) {
			splineGrpBx.Enabled = cubicSplineRadioBtn.Checked;
		}

		private void okBtn_Click(object sender, EventArgs e) {
			try {
				if (cubicSplineRadioBtn.Checked) {
					_interInfo.Precision = Convert.ToDouble(precisionTxtBx.Text);
					_interInfo.Method = InterpolationInfo.InterpolationMethods.cubicSpline;
				} else {
					_interInfo.Method = InterpolationInfo.InterpolationMethods.none;
				}
				_interInfo.Inverted = invertChkBx.Checked;
				this.DialogResult = DialogResult.OK;
			} catch (Exception ex) {
				MessageBox.Show(ex.Message);
			}
		}
	}
}

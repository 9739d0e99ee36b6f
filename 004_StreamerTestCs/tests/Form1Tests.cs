using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static StreamerTestCs.Tests.WindowsTestHelpers;

namespace StreamerTestCs.Tests
{
	/// <summary> The main window, fed with pen data through its pen manager as a user's pen feeds it. </summary>
	public class Form1Tests : IDisposable
	{
		private readonly PenFeed penFeed = new PenFeed();
		private readonly Form1 form1;

		public Form1Tests()
		{
			Console.SetIn(penFeed);
			form1 = new Form1();
			form1.Show();
		}

		public void Dispose()
		{
			foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
			{
				form.Close();
			}
			penFeed.Lines.CompleteAdding();
		}

		private DrawForm Open(string entry)
		{
			ToolStripItem menuItem = form1.MainMenuStrip.Items[entry];
			if (menuItem != null)
			{
				menuItem.PerformClick();
			}
			else
			{
				Find<Button>(form1, entry).PerformClick();
			}
			return Application.OpenForms.OfType<DrawForm>().Single();
		}

		/// <summary> Connects pen P1, feeds the lines, disconnects it and waits until the window has handled them all. </summary>
		private void Feed(params string[] lines)
		{
			foreach (string line in new[] { "connect P1 Paper pen" }.Concat(lines).Concat(new[] { "disconnect P1" }))
			{
				penFeed.Lines.Add(line);
			}
			TextBox log = Find<TextBox>(form1, "logTxtBx");
			PumpUntil(() => log.Text.Contains("Pen disconnected: P1"));
		}

		[Fact]
		public void DrawWindowDrawsThePensStrokeInItsColourAndGivesTheEntriesBack()
		{
			DrawForm drawForm = Open("drawBtn");
			Assert.False(Find<Button>(form1, "drawBtn").Enabled);

			Feed("coord P1 1.2.3.4 1000 1000 100 Marker", "coord P1 1.2.3.4 3000 1000 100 Marker", "up P1", "battery P1");

			Assert.NotEmpty(PixelsOf(drawForm, Color.Blue));
			string log = Find<TextBox>(form1, "logTxtBx").Text;
			Assert.Contains("Pen connected: P1 (Paper, pen)", log);
			Assert.Contains("Battery warning: P1", log);
			// C clears the picture and lets the one it replaces go.
			Image drawn = drawForm.Controls[0].BackgroundImage;
			typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(drawForm, new object[] { new KeyEventArgs(Keys.C) });
			Assert.Empty(PixelsOf(drawForm, Color.Blue));
			Assert.Throws<ArgumentException>(() => drawn.Width);
			drawForm.Close();
			Assert.True(Find<Button>(form1, "drawBtn").Enabled);
			Assert.True(form1.MainMenuStrip.Items["resizeMenuItem"].Enabled);
		}

		[Fact]
		public void EraserFillsItsPadTurnedToItsDirectionInGreenWhenInverted()
		{
			DrawForm drawForm = Open("drawBtn");

			Feed("coord P1 1.2.3.4 3000 4000 100 LARGE_ERASER_TIP 90", "up P1");

			var green = PixelsOf(drawForm, Color.Green);
			Assert.NotEmpty(green);
			// The large pad is 400 by 120 Anoto units; turned by 90 degrees it stands upright.
			Assert.True(green.Max(p => p.Y) - green.Min(p => p.Y) > 2 * (green.Max(p => p.X) - green.Min(p => p.X)));
		}

		[Fact]
		public void OrientationViewShowsOnlyTheEraserPadWhereThePenIsNow()
		{
			DrawForm drawForm = Open("showMenuItem");

			Feed("coord P1 1.2.3.4 1000 4000 100 SMALL_ERASER_TIP", "coord P1 1.2.3.4 1000 4000 100 SMALL_ERASER_TIP",
				"coord P1 1.2.3.4 4000 4000 100 SMALL_ERASER_TIP", "up P1");

			var outline = PixelsOf(drawForm, Color.Blue);
			Assert.NotEmpty(outline);
			Assert.All(outline, p => Assert.True(p.X > drawForm.ClientSize.Width / 2));
			Assert.Empty(PixelsOf(drawForm, Color.Green));
		}

		[Fact]
		public void ProjectorModeCalibratesOnFourTapsAndThenDrawsWhereThePenIs()
		{
			DrawForm drawForm = Open("projectorModeMenuItem");
			Rectangle screen = Screen.PrimaryScreen.Bounds;

			// Taps on the four targets (left top, right top, left bottom, right bottom), the first and
			// the last with more points, then strokes from the first target to the second and from
			// the third to the fourth.
			Feed("coord P1 1.2.3.4 1000 1000 100", "coord P1 1.2.3.4 1010 1010 100", "up P1",
				"coord P1 1.2.3.4 5000 1200 100", "up P1",
				"coord P1 1.2.3.4 1200 7000 100", "up P1",
				"coord P1 1.2.3.4 5200 7100 100", "coord P1 1.2.3.4 5300 7200 100", "coord P1 1.2.3.4 5400 7300 100", "up P1",
				"coord P1 1.2.3.4 1000 1000 100", "coord P1 1.2.3.4 5000 1200 100", "up P1",
				"coord P1 1.2.3.4 1200 7000 100", "coord P1 1.2.3.4 5200 7100 100", "up P1");

			Assert.True(drawForm.Initialized);
			Assert.Equal(screen.Size, drawForm.Size);
			var stroke = PixelsOf(drawForm, Color.Blue);
			int[] targetRows = { (int)(screen.Height * 0.1), (int)(screen.Height * 0.9) };
			Assert.All(stroke, p => Assert.Contains(targetRows, row => Math.Abs(p.Y - row) <= 1));
			foreach (int row in targetRows)
			{
				var line = stroke.Where(p => Math.Abs(p.Y - row) <= 1).ToList();
				Assert.InRange(line.Min(p => p.X), (int)(screen.Width * 0.1) - 2, (int)(screen.Width * 0.1) + 2);
				Assert.InRange(line.Max(p => p.X), (int)(screen.Width * 0.9) - 2, (int)(screen.Width * 0.9) + 2);
			}
			// and the picture shows it
			Assert.All(stroke, p => Assert.True(drawForm.Controls[0].Bounds.Contains(p)));
		}
	}
}

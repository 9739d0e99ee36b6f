using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

// The windows share one display and the pen manager reads the one standard input.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace StreamerTestCs.Tests
{
	/// <summary> Pen data that a test hands to the pen manager line by line, as standard input. </summary>
	internal class PenFeed : TextReader
	{
		public readonly BlockingCollection<string> Lines = new BlockingCollection<string>();

		public override string ReadLine()
		{
			string line;
			return Lines.TryTake(out line, Timeout.Infinite) ? line : null;
		}
	}

	internal static class WindowsTestHelpers
	{
		/// <summary> Handles the windows' messages until done is true. </summary>
		public static void PumpUntil(Func<bool> done)
		{
			DateTime end = DateTime.Now.AddSeconds(20);
			while (!done() && DateTime.Now < end)
			{
				Application.DoEvents();
				Thread.Sleep(5);
			}
			Assert.True(done());
		}

		/// <summary> Runs action, closing each message box that it shows; returns their captions. </summary>
		public static List<string> CloseMessageBoxes(Action action)
		{
			List<string> captions = new List<string>();
			using (System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 })
			{
				timer.Tick += (sender, e) =>
				{
					foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
					{
						captions.Add(box.Text);
						box.Close();
					}
				};
				timer.Start();
				action();
			}
			return captions;
		}

		public static T Find<T>(Control parent, string name) where T : Control
		{
			return (T)parent.Controls.Find(name, true).Single();
		}

		/// <summary> The pixels of the drawing window's picture in the given colour, or mostly in it (anti-aliased edges). </summary>
		public static List<Point> PixelsOf(DrawForm drawForm, Color color)
		{
			Bitmap picture = (Bitmap)drawForm.Controls[0].BackgroundImage;
			List<Point> pixels = new List<Point>();
			for (int x = 0; x < picture.Width; x++)
			{
				for (int y = 0; y < picture.Height; y++)
				{
					Color pixel = picture.GetPixel(x, y);
					if (Math.Abs(pixel.R - color.R) + Math.Abs(pixel.G - color.G) + Math.Abs(pixel.B - color.B) < 200)
					{
						pixels.Add(new Point(x, y));
					}
				}
			}
			return pixels;
		}
	}
}

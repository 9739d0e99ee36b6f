using System.Drawing;
using StreamerTestCs.Model;

namespace StreamerTestCs
{
	/// <summary>
	/// Representaion of an anoto pen
	/// </summary>
	public class AnotoPen
	{

		public string penSerial;
		public int lastX;
		public int lastY;
		public double lastDirX;
		public double lastDirY;
		public int secondLastX;
		public int secondLastY;
		public double secondLastDirX;
		public double secondLastDirY;
		public bool penDown;
		public int pid;
		public int nbrOfPointsInEraserStroke;
		public AnotoGenericStreamer.PenType penType;
		public AnotoGenericStreamer.PenTipType penTipType;
		public System.Drawing.Color color;
		public bool isHoverMode;
		public EraserVertex[] largePad;
		public EraserVertex[] smallPad;
		
		/// <summary>
		/// constructor - sets serial, type, color, and pid
		/// </summary>
		/// <param name="penSerial"> [in] serial of the pen</param>
		/// <param name="type"> [in] computer, paper or plastic</param>
		/// <param name="c"> [in] color of pen</param>
		/// <param name="pid"> [in] Probe Identity (unique object identification)</param>
		public AnotoPen(string penSerial, AnotoGenericStreamer.PenType type, System.Drawing.Color c, ushort pid)
		{
			this.penSerial = penSerial;
			this.penType = type;
			// Sets the first PenTipType value. That is not an eraser tip unless that enum's first
			// member happens to be one.
			penTipType=0;
			lastX=0;
			lastY=0;
			color = c;
			penDown = false;
			this.pid = pid;
			nbrOfPointsInEraserStroke = 0;
			isHoverMode = false;

		}

		/// <summary>
		/// sets the pen color.
		/// </summary>
		/// <param name="c"> [in] new color</param>
		public void setPenColor(Color c)
		{
			color = c;
		}

		/// <summary>
		/// sets the pentiptype. 
		/// </summary>
		/// <param name="tipType"> [in] pentip type</param>
		public void setPenTipType(AnotoGenericStreamer.PenTipType tipType)
		{
			penTipType = tipType;
		}

		/// <summary>
		/// Sets the pen status to down
		/// </summary>
		/// <param name="x"> [in] x-coordinate</param>
		/// <param name="y"> [in] y-cooridante </param>
		public void setPenDown(double x, double y)
		{
			lastX = (int)x;
			lastY = (int)y;
			penDown = true;
		}

		/// <summary>
		/// sets the pad used for the large eraser tip
		/// </summary>
		/// <param name="pad"></param>
		public void setLargePad(ref EraserVertex[] pad)
		{
			// Only the array reference is kept, so the caller and this pen share the same
			// vertices.
			largePad = pad;
		}

		/// <summary>
		/// sets the pad used for the small eraser tip
		/// </summary>
		/// <param name="pad"></param> 
		public void setSmallPad(ref EraserVertex[] pad)
		{
			smallPad = pad;
		}

		/// <summary>
		/// sets the pen status to eraser/down.
		/// </summary>
		public void setEraserDown()
		{
			penDown = true;
			// Starts a new eraser stroke by resetting the point count.
			nbrOfPointsInEraserStroke = 0;
		}

		/// <summary>
		/// returns the eraser pad transformed to the given origin and direction
		/// </summary>
		/// <param name="origin"> [in] origon x and y coordinate</param>
		/// <param name="dirX"> [in] x-coordinate</param>
		/// <param name="dirY"> [in] y-coordinate</param>
				internal Point[] GetEraserPad(Point origin, double dirX, double dirY)
		{
			EraserVertex[] eraser;

			// Only eraser tips have pads; any other tip type throws, so call this only while an
			// eraser tip is set.
			switch (penTipType)
							{
								case AnotoGenericStreamer.PenTipType.LARGE_ERASER_TIP:
									eraser = largePad;
									break;
								case AnotoGenericStreamer.PenTipType.SMALL_ERASER_TIP:
									eraser = smallPad;
									break;
								default:
									throw new System.ApplicationException("Invalid pad type for eraser: " + penTipType);
							}

			// Throws NullReferenceException if the chosen pad was never assigned.
			Point[] pad = new Point[eraser.Length];
			for(int i=0; i<pad.Length; i++)
							{
								// get eraser pad coord
								double x = eraser[i].X;
								double y = eraser[i].Y;
								// transform down/up to screen coord
								int X = (int)(origin.X + dirX*x - dirY*y);
								int Y = (int)(origin.Y + dirY*x + dirX*y);
								pad[i] = new Point(X,Y);
							}
			return pad;
		}
	}
}

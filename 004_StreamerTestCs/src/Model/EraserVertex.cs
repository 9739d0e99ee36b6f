/*
 * A mutable pair of double X and Y coordinates; the parameterless constructor sets both to 0.
 */
namespace StreamerTestCs.Model
{
	public class EraserVertex
	{
		private double x;
		private double y;

		public double X
		{
			get
			{
				return x;
			}
			set
			{
				x = value;
			}
		}

		public double Y
		{
			get
			{
				return y;
			}
			set
			{
				y = value;
			}
		}

		public EraserVertex()
		{
			x = 0.0;
			y = 0.0;
		}

		public EraserVertex(double x, double y)
		{
			this.x = x;
			this.y = y;
		}
	}
}

namespace StreamerTestCs.Model
{
	/// <summary> Maps Anoto coordinates onto the drawing window's pixels </summary>
	abstract class ScreenConversion
	{
		/// <summary> maps an anoto coordinate onto a screen coordinates </summary>
		/// <param name="aX"> [in] x coordinate in the anoto system </param>
		/// <param name="aY"> [in] y coordinate in the anoto system </param>
		/// <param name="sX"> [out] x coordinate in the screen system </param>
		/// <param name="sY"> [out] y coordinate in the screen system </param>
		public abstract void GetScreenCoord(double aX, double aY, out double sX, out double sY);
	}
}

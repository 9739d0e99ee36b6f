namespace StreamerTestCs
{
	/// <summary> Paper area described in Anoto coordinates </summary>
	public class DrawAreaInfo
	{
		private int _left;
		private int _top;
		/// <summary>
		/// Width and height are floats because they are in the chosen Unit, while Left and Top are
		/// integer Anoto coordinates.
		/// </summary>
		private float _width;
		private float _height;
		private Formats _format;
		private Units _unit;
		private float _startX;
		private float _startY;

		/// <summary> Constructor that initiates the private variables </summary>
		public DrawAreaInfo()
		{
			// Default describes an empty A4 portrait area in Anoto units until a caller fills in
			// the real size.
			_left = 0;
			_top = 0;
			_width = 0;
			_height = 0;
			_unit = Units.ANOTO_UNIT;
			_format = Formats.A4_PORTRAIT;
			_startX = 0;
			_startY = 0;
		}

		/// <summary> Left Anoto coordinate of the paper </summary>
		public int Left
		{
			get
			{
				return _left;
			}
			set
			{
				_left = value;
			}
		}

		/// <summary> Top Anoto coordinate of the paper </summary>
		public int Top
		{
			get
			{
				return _top;
			}
			set
			{
				_top = value;
			}
		}

		/// <summary> Width of paper in units </summary>
		public float Width
		{
			get
			{
				return _width;
			}
			set
			{
				_width = value;
			}
		}

		/// <summary> Height of paper in units </summary>
		public float Height
		{
			get
			{
				return _height;
			}
			set
			{
				_height = value;
			}
		}

		/// <summary> Start x value of the paper </summary>
		public float StartX
		{
			get
			{
				return _startX;
			}
			set
			{
				_startX = value;
			}
		}

		/// <summary> Start y value of the paper </summary>
		public float StartY
		{
			get
			{
				return _startY;
			}
			set
			{
				_startY = value;
			}
		}

		/// <summary> Unit of the paper </summary>
		public Units Unit
		{
			get
			{
				return _unit;
			}
			set
			{
				_unit = value;
			}
		}

		/// <summary> Format of the paper </summary>
		public Formats Format
		{
			get
			{
				return _format;
			}
			set
			{
				_format = value;
			}
		}

		/// <summary> Copy all information from the parameter to this object </summary>
		public void Copy(DrawAreaInfo src)
		{
			// Copies field by field, so later changes to src do not affect this object.
			_left = src.Left;
			_top = src.Top;
			_startX = src.StartX;
			_startY = src.StartY;
			_width = src.Width;
			_height = src.Height;
			_unit = src.Unit;
			_format = src.Format;
		}

		/// <summary> Available paper formats </summary>
		public enum Formats
		{
			/// <summary>
			/// Values are stored and copied by their numeric order; reordering members changes what
			/// stored values mean.
			/// </summary>
			A4_PORTRAIT,
			A4_LANDSCAPE,
			A3_PORTRAIT,
			A3_LANDSCAPE,
			USER_DEFINED,
			PEN_CALIBRATED
		};

		/// <summary> Available units </summary>
		public enum Units
		{
			ANOTO_UNIT,
			ANOTO_DOT,
			CM,
			MM,
			INCH,
			POSTSCRIPT_PT
		};
	}
}

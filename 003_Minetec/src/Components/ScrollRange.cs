/*
 * Holds a min/max pair and a scrollable flag as a mutable value type. Each constructor sets all
 * three fields, as a struct constructor must.
 */
namespace Minetec.Components
{
	/// <summary>
	/// scroll bar가 열렸을 때 min, max값을 설정할 수 있다.
	/// </summary>
	public struct ScrollRange
	{
		bool _isScrollable;
		double _min;
		double _max;

		public ScrollRange(double min, double max, bool isScrollable)
		{
			_min = min;
			_max = max;
			_isScrollable = isScrollable;
		}

		/// <summary>
		/// The range defaults to 0..0 when only the flag is given.
		/// </summary>
		public ScrollRange(bool isScrollable)
		{
			_min = 0;
			_max = 0;
			_isScrollable = isScrollable;
		}

		public ScrollRange(ScrollRange rhs)
		{
			_min = rhs._min;
			_max = rhs._max;
			_isScrollable = rhs._isScrollable;
		}

		public bool IsScrollable
		{
			get { return _isScrollable; }
			set { _isScrollable = value; }
		}

		public double Min
		{
			get { return _min; }
			set { _min = value; }
		}

		public double Max
		{
			get { return _max; }
			set { _max = value; }
		}
	}
}

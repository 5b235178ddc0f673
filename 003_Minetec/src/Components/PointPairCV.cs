/*
 * Extends a ZedGraph point with its own stored color value that survives serialization.
 * GetObjectData writes the base fields, then a schema number and the color, and the protected
 * constructor reads them back under the same keys.
 */
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace Minetec.Components
{
	/// <summary>
	/// <see cref="ZedGraph.PointPair"/>와 같으나, <see cref="ColorValue"/>를 설정할 수 있다.
	/// </summary>
	public class PointPairCV : ZedGraph.PointPair
	{
		public const int schema3 = 11;

		double _colorValue;

		/// <summary>
		/// Passes a null tag to the base point; ColorValue stays 0 until it is set.
		/// </summary>
		public PointPairCV(double x, double y, double z)
			: base(x, y, z, null)
		{
		}

		protected PointPairCV(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			int sch = info.GetInt32("schema3");

			this.ColorValue = info.GetDouble("ColorValue");
		}

		[SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);

			info.AddValue("schema3", schema3);

			info.AddValue("ColorValue", this.ColorValue);
		}



		public override double ColorValue
		{
			get
			{
				return _colorValue;
			}
			set
			{
				_colorValue = value;
			}
		}
	}
}

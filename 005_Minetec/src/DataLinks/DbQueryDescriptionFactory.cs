namespace Minetec.DataLinks
{
    /// <summary>
    /// DbQueryDescription工厂类
    /// </summary>
	public class DbQueryDescriptionFactory
	{
        /// <summary>
        /// 实例化DbQueryDescription对象
        /// </summary>
		public IDbQueryDescription CreateIntance()
		{
			// Each call returns a new, separate description.
			return new DbQueryDescription();
		}
	}
}

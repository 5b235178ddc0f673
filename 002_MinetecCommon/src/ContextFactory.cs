/*
 * Hands out one shared IContext, created as a ContextFactory on the first call to Get.
 */
namespace Minetec.Common
{
    internal class ContextFactory : IContext
    {
        #region Getter

        static IContext _Context;

        internal static IContext Get()
        {
            if (_Context == null) _Context = new ContextFactory();
            return _Context;
        }

        #endregion
    }
}

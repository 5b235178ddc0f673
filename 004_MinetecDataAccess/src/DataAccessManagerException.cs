/*
 * Exception carrying a cause, the failed action and a to-do text, all passed to its base.
 */
namespace Minetec.DataAccess
{
    public class DataAccessManagerException : Minetec.Common.Properties.TodoException
    {
        public DataAccessManagerException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        {
        }
    }
}

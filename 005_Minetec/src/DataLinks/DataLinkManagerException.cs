/*
 * Exception raised by the data link and data view managers, carrying a cause, the failed action
 * and a remedy.
 */
using Minetec.Common.Properties;

namespace Minetec.DataLinks
{
    public class DataLinkManagerException : TodoException
    {
        public DataLinkManagerException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        {
        }
    }
}

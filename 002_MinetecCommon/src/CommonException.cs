using Minetec.Common.Properties;

namespace Minetec.Common
{
    public class CommonException : TodoException
    {
        public CommonException(string cause, string failedAction, string todo):
            base(cause, failedAction, todo)
        {
        }
    }
}

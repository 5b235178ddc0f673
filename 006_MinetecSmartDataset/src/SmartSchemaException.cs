using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
    internal class SmartSchemaException : TodoException
    {
        public SmartSchemaException(string cause, string failedAction, string todo) : base(cause, failedAction, todo)
        { }
    }
}

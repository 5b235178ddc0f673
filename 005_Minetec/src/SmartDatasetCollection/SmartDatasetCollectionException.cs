using Minetec.Common.Properties;

namespace Minetec.SmartDatasetCollection
{
    /// <summary>A collection or its provider refused an operation.</summary>
    public class SmartDatasetCollectionException : TodoException
    {
        public SmartDatasetCollectionException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        {
        }
    }

    /// <summary>The collections manager could not find or build a collection.</summary>
    public class SmartServiceManagerException : TodoException
    {
        public SmartServiceManagerException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        {
        }
    }
}

using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
    /// <summary>A value refused by the facets of its data type.</summary>
    public class SmartDataMatchException : TodoException
    {
        public SmartDataMatchException(string cause, string failedAction) : base(cause, failedAction, "Corriger la valeur")
        { }
    }

    /// <summary>A misuse of a dataset (e.g. a parent that doesn't exist).</summary>
    public class SmartDatasetException : TodoException
    {
        public SmartDatasetException(string cause, string failedAction, string todo) : base(cause, failedAction, todo)
        { }
    }
}

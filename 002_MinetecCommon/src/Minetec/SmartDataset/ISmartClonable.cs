namespace Minetec.SmartDataset
{
    /// <summary>
    /// Any classes that inherits from ISmartClonable will establish a contract to say
    /// they can clone the object so that any changes made to the clone do not affect the source.
    /// </summary>
    public interface ISmartClonable<T>
    {
        /// <summary>
        /// The returned copy must be independent, so changes to it never reach the source.
        /// </summary>
        T Clone();
    }
}

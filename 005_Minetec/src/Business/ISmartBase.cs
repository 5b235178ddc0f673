using Minetec.SmartDataset;

namespace Minetec.Business
{
    /// <summary>A business object over one row (dataset) of its collection.</summary>
    public interface ISmartBase
    {
        /// <summary>Takes the row to work on.</summary>
        void LoadData(ISmartDataset smartDataset);
        void Add();
        /// <summary>Writes the row; a changed key renames the stored row.</summary>
        void Update();
        void Delete();
    }

    public interface ISmartEstimate : ISmartBase
    {
        string EstimateId { get; set; }
    }

    public interface ISmartOrder : ISmartBase
    {
        string OrderId { get; set; }
    }

    /// <summary>A configured line: its configuration and technical datasets kept as text (.xsds XML).</summary>
    public interface ISmartLine : ISmartBase
    {
        string Guid { get; }
        int Line { get; set; }
        string FormName { get; set; }
        string ConfigurationName { get; set; }
        string ConfigurationData { get; set; }
        string TechnicalDataName { get; set; }
        string TechnicalData { get; set; }
        /// <summary>The next free line number of the line's estimate or order.</summary>
        int GetNewNumberLine();
    }

    public interface ISmartEstimateLine : ISmartLine
    {
        string EstimateId { get; set; }
    }

    public interface ISmartOrderLine : ISmartLine
    {
        string OrderId { get; set; }
    }

    public interface ISmartCustomer : ISmartBase
    {
    }

    public interface ISmartUser : ISmartBase
    {
        string UserId { get; }
        string Password { get; }
        string Region { get; }
        string Country { get; }
    }
}

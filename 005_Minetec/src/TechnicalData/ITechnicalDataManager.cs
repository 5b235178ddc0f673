using Minetec.Common;
using Minetec.SmartDataset;

namespace Minetec.TechnicalData
{
    /// <summary>Hands out the technical data exports to the ERPs, each on a named data access.</summary>
    public interface ITechnicalDataManager
    {
        /// <summary>Null when no data access of that name is described.</summary>
        ITechnicalDataDivalto DivaltoErp(string dataAccessName);
        /// <summary>Null when no data access of that name is described.</summary>
        ITechnicalData CegidErp(string dataAccessName);
    }

    /// <summary>An export of assemblies (pieces, bill of materials) to an ERP.</summary>
    public interface ITechnicalData
    {
        /// <summary>The ERP's database answers.</summary>
        bool ErpExist { get; }
        /// <summary>Starts a new export.</summary>
        void Init();
        /// <summary>Writes the assembly that the dataset describes; fails with TechnicalDataManagerException.</summary>
        void AssemblyCreate(ISmartDataset smartDataset);
    }

    /// <summary>Divalto takes the export as XML files: P (the assemblies) and N (their components).</summary>
    public interface ITechnicalDataDivalto : ITechnicalData
    {
        string PathXML { get; set; }
        int FileNumber { get; set; }
        string OrderId { get; set; }
        void WriteXML_P();
        void WriteXML_N();
    }

    public class TechnicalDataManagerException : CommonException
    {
        public TechnicalDataManagerException(string cause, string failedAction, string todo) : base(cause, failedAction, todo) { }
    }
}

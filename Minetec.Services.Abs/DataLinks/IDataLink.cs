using System.Collections.Generic;
using Minetec.SmartDataset;

namespace Minetec.DataLinks
{
    /// <summary>
    /// Link between a master data view and a slave data view (the master alone when it links to
    /// itself): rows by key, and the slave rows that belong to a master key.
    /// </summary>
    public interface IDataLink
    {
        string Name { get; }
        string MasterViewName { get; }
        string SlaveViewName { get; }
        IEnumerable<ISmartDataType> MasterColumns { get; }
        IEnumerable<ISmartDataType> SlaveColumns { get; }
        ISmartDataset MasterDefault { get; }
        ISmartDataset SlaveDefault { get; }
        ISmartSchema MasterSchema { get; }
        ISmartSchema SlaveSchema { get; }

        IEnumerable<ISmartDataset> GetMasterRows();
        IEnumerable<ISmartDataset> GetMasterRows(string FieldName, string filterValue);
        /// <summary>The master row whose Key is masterKey, else the master default row.</summary>
        ISmartDataset GetMasterRow(string masterKey);
        IEnumerable<ISmartDataset> GetSlaveRows();
        IEnumerable<ISmartDataset> GetUsingSlaveRows();
        ISmartDataset GetSlaveRow(string slaveKey);
        /// <summary>The slave rows that belong to the master key.</summary>
        IEnumerable<ISmartDataset> GetSlaveRows(string masterKey);
        ISmartDataset GetSlaveRow(string masterKey, string slaveKey);
        bool MasterContainColumn(string columnName);
        bool SlaveContainColumn(string columnName);
        void Clear();
    }
}

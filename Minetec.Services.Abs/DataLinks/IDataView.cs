using System.Collections.Generic;
using Minetec.Common;
using Minetec.SmartDataset;

namespace Minetec.DataLinks
{
    /// <summary>Rows (datasets named "Row") of a named query, with their columns and a default row.</summary>
    public interface IDataView
    {
        string Name { get; }
        ISmartSchema Schema { get; }
        IEnumerable<ISmartDataType> Columns { get; }
        IEnumerable<ISmartDataset> Rows { get; }
        ISmartDataset Default { get; }
        bool ColumnContains(string columnName);
        bool TrimEnabled { get; set; }
        void Update();
    }

    /// <summary>Whether a data view keeps its rows (until Update) or runs its query on each access.</summary>
    public enum DataViewTypeCache
    {
        Memory,
        None
    }

    /// <summary>A DataView element of the data views' configuration.</summary>
    public interface IDataViewDescription
    {
        [Configurable(true)]
        string Name { get; set; }
        [Configurable(false, "")]
        string DataAccessName { get; set; }
        [Configurable(false, "")]
        string Query { get; set; }
        [Configurable(false)]
        DataViewTypeCache TypeCache { get; set; }
        [Configurable(false)]
        bool TrimEnabled { get; set; }
        [Configurable(false, "")]
        string SmartSchemaXml { get; set; }
    }
}

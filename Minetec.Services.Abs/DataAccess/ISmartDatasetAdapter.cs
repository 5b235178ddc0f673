/*
 * Declares how query results become smart datasets and go back to tables. GetSmartDataset returns
 * a new dataset for a query and Fill fills one the caller passes, under a child name;
 * PutSmartDataset writes a dataset to a table; GetSchema and GetSchemaCollectionTable return a
 * schema for a query; GetQuery returns a query string built from a schema's child, a table name
 * and a clause. The overloads differ only in which of these inputs the caller gives.
 */
using Minetec.SmartDataset;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Moves query results into smart datasets (one child per row) and back into tables, through
    /// a named data access ("System" where none is named).
    /// </summary>
    public interface ISmartDatasetAdapter
    {
        ISmartDataset GetSmartDataset(string query);
        /// <summary>
        /// With two strings the first is the data access name and the second the query.
        /// </summary>
        ISmartDataset GetSmartDataset(string dataAccessName, string query);
        /// <summary>
        /// This bool is noSpace; a trim flag is only taken after a dataset name.
        /// </summary>
        ISmartDataset GetSmartDataset(string dataAccessName, string query, bool noSpace);
        ISmartDataset GetSmartDataset(string dataAccessName, string query, string smartDatasetName);
        ISmartDataset GetSmartDataset(string dataAccessName, string query, string smartDatasetName, bool TrimEnabled);
        /// <summary>
        /// With no data access name the query comes first, so argument order shifts between
        /// overloads.
        /// </summary>
        ISmartDataset GetSmartDataset(string query, string name, string childName, ISmartSchema smartSchema);
        ISmartDataset GetSmartDataset(string dataAccessName, string query, string name, string childName, ISmartSchema smartSchema);
        ISmartDataset GetSmartDataset(string dataAccessName, string query, string name, string childName, ISmartSchema smartSchema, bool TrimEnabled);
        void PutSmartDataset(string dataAccessName, ISmartDataset smartDataset, bool clearData);
        void PutSmartDataset(string dataAccessName, string tableName, ISmartDataset smartDataset, bool clearData);
        ISmartSchema GetSchema(string dataAccessName, string query, string schemaName, string headerName, string elementName);
        ISmartSchema GetSchemaCollectionTable(string dataAccessName, string query, string schemaName, string headerName);
        ISmartSchema GetSchemaCollectionTable(string dataAccessName, string query, string schemaName, string headerName, string language);
        void Fill(string query, string childName, ISmartDataset smartDataset);
        void Fill(string dataAccessName, string query, string childName, ISmartDataset smartDataset);
        void Fill(string dataAccessName, string query, string childName, ISmartDataset smartDataset, bool TrimEnabled);
        string GetQuery(ISmartSchema smartSchema, string childName, string tableName, string clause);
        string GetQuery(ISmartSchema smartSchema, string childName, string prefix, string tableName, string clause);
    }
}

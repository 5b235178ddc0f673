/*
 * Copies a whole table into a stream or file and back, using the data access named at
 * construction, which is fetched anew from the services manager for each call. Serialize reads
 * every row and writes the first result table with its schema. Deserialize reads such XML, empties
 * the target table and inserts the stream's rows one by one, so the target needs columns named
 * like the file's. Save and Load only open the file and pass it on.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using Minetec.Common.Services;
using Minetec.Common.Sql;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Saves a table's rows, through the named data access, as an XML file (a DataSet with its
    /// schema, extension .xml), and loads such a file back in place of the table's rows.
    /// </summary>
    public class TableSerializer
    {
        private readonly string _DataAccessName;

        public TableSerializer(string dataAccessName)
        {
            _DataAccessName = dataAccessName;
        }

        private IDataAccess GetDataAccess()
        {
            return ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccess(_DataAccessName);
        }

        public void Save(string fileName, string tableName)
        {
            // ChangeExtension forces the .xml extension, e.g. "backup.dat" and "backup" both
            // become "backup.xml"; File.Create overwrites an existing file.
            using (Stream stream = File.Create(Path.ChangeExtension(fileName, ".xml")))
                Serialize(stream, tableName);
        }

        public void Load(string fileName, string tableName)
        {
            using (Stream stream = File.OpenRead(Path.ChangeExtension(fileName, ".xml")))
                Deserialize(stream, tableName);
        }

        public void Serialize(Stream stream, string tableName)
        {
            IDataAccess dataAccess = GetDataAccess();
            DataSet dataSet = dataAccess.GetDataset("SELECT * FROM " + tableName.Brackets());
            // The DataSet is disconnected once it is filled, so it can still be written after the
            // data access is disposed.
            dataAccess.Dispose();
            // The table name stored in the file is not what Deserialize uses; it inserts into its
            // own tableName argument.
            dataSet.Tables[0].TableName = tableName;
            dataSet.WriteXml(stream, XmlWriteMode.WriteSchema);
        }

        /// <summary>Replaces the table's rows by the stream's, in one transaction.</summary>
        public void Deserialize(Stream stream, string tableName)
        {
            var dataSet = new DataSet();
            dataSet.ReadXml(stream, XmlReadMode.ReadSchema);
            // Only the first table of the file is loaded; any further tables are ignored.
            DataTable table = dataSet.Tables[0];
            IDataAccess dataAccess = GetDataAccess();
            // The delete and every insert share one transaction, so a failed insert also undoes
            // the delete.
            dataAccess.BeginTrans();
            try
            {
                dataAccess.Delete(tableName, "", null);
                // Each column becomes a parameter named after it, with DBNull turned into null;
                // e.g. a row (Id 3, Note DBNull) is inserted as Id = 3, Note = null.
                foreach (DataRow row in table.Rows)
                    dataAccess.Insert(tableName, table.Columns.Cast<DataColumn>()
                        .Select(column => (IDataAccessParameter)new DataAccessParameter(column.ColumnName, row[column] == DBNull.Value ? null : row[column])).ToList());
                dataAccess.CommitTrans();
            }
            catch
            {
                dataAccess.RollBack();
                throw;
            }
            dataAccess.Dispose();
        }
    }
}

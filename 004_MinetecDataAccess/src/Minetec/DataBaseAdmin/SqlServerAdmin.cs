using System;
using System.Text;

namespace Minetec.DataBaseAdmin
{
    using Common;
    using Common.Services;
    using DataAccess;
    using System.Data;
    using System.Data.SqlClient;
    using System.IO;

    /// <summary>
    /// Utilidades de administracion de bases de datos SQL Server
    /// </summary>
    public class SqlServerAdmin
    {
        /// <summary>
        /// Restaura una base de datos
        /// </summary>
        /// <param name="dataAccessName">Nombre del acceso a datos que se quiere restaurar</param>
        /// <param name="backupFile">Archivo de copia de seguridad que se quiere restaurar</param>
        /// <param name="newLocationPath">Directorio de destino. El archivo (.mdf) y el archivo de registro(.ldf) se crearan aqui. Si esta vacio se usa la localizacion donde estaba la BD cuando se creo la copia</param>
        public static void RestoreDatabase(string dataAccessName, string backupFile, string newLocationPath)
        {
            // The server and database name come from the registered data access description; only
            // those two values are passed on to the restore.
            IDataAccessDescription dataAccess = ServicesManager.Services.GetService<IDataAccessManager>().GetDataAccessDescription(dataAccessName);
            RestoreDatabase(dataAccess.ServerName, dataAccess.DatabaseName, backupFile, newLocationPath);
        }
        /// <summary>
        /// Restaura una base de datos
        /// </summary>
        /// <param name="serverName">Nombre del servidor SQL</param>
        /// <param name="databaseName">Nombre de la base de datos</param>
        /// <param name="backupFile">Archivo de copia de seguridad que se quiere restaurar</param>
        /// <param name="newLocationPath">Directorio de destino. El archivo (.mdf) y el archivo de registro(.ldf) se crearan aqui. Si esta vacio se usa la localizacion donde estaba la BD cuando se creo la copia</param>
        public static void RestoreDatabase(string serverName, string databaseName, string backupFile, string newLocationPath)
        {
            #region Comprueba las precondiciones
            // The existence check runs on this machine, while RESTORE reads the path on the SQL
            // Server host; the two only agree when the path is valid on both.
            if (!File.Exists(backupFile))
                throw new DataAccessManagerException(string.Format(DataAccess.Properties.Resources.FILE_NOT_FOUND_CAUSE, backupFile), "RestoreDatabase", DataAccess.Properties.Resources.FILE_NOT_FOUND_TODO);
            #endregion
            #region Lee los datos del archivo
            IDbCommand comand;
            IDataReader reader;

            string[] dataLogicalNames = new string[8];
            string[] logLogicalNames = new string[8];
            string[] dataPhysicalNames = new string[8];
            string[] logPhysicalNames = new string[8];

            int dataCount = 0;
            int logCount = 0;

            IDbConnection conector = new SqlConnection();
            // The connection targets master with Windows authentication, because a database cannot
            // be restored while it is the current catalog of the connection.
            conector.ConnectionString = "Data Source=" + serverName + ";Initial Catalog=master;Integrated Security=true;";

            // The connection is opened before the try, so if Open fails the finally block does not
            // run Close on it.
            conector.Open();
            try
            {
                using (comand = conector.CreateCommand())
                {
                    comand.CommandText = "RESTORE FILELISTONLY FROM DISK = @backupFile";
                    AddParameter(comand, "@backupFile", backupFile);
                    using (reader = comand.ExecuteReader())
                    {
                        // Reading stops once either list holds 8 entries, so a backup with more
                        // files is only partly listed; only index 0 of each list is used for the
                        // restore afterwards.
                        while (dataCount < 8 && logCount < 8 && reader.Read())
                        {
                            String LogicalName = reader.GetString(reader.GetOrdinal("LogicalName"));
                            String PhysicalName = reader.GetString(reader.GetOrdinal("PhysicalName"));
                            String Type = reader.GetString(reader.GetOrdinal("Type"));

                            // FILELISTONLY reports each file's Type; anything that is not "D" is
                            // treated as a log file here, so every other file type ends up in the
                            // log list.
                            if (Type.Equals("D", StringComparison.InvariantCultureIgnoreCase))
                            {
                                dataLogicalNames[dataCount] = LogicalName;
                                dataPhysicalNames[dataCount] = PhysicalName;
                                dataCount++;
                            }
                            else
                            {
                                logLogicalNames[logCount] = LogicalName;
                                logPhysicalNames[logCount] = PhysicalName;
                                logCount++;
                            }
                        }
                        reader.Close();
                    }
                }
                #endregion
                // A restore needs one data and one log logical name for the two MOVE clauses;
                // without both the RESTORE statement could not be built, so the backup is reported
                // as empty instead.
                if (dataCount > 0 && logCount > 0)
                {
                    #region Recupera la copia
                    string sDataBase = databaseName;
                    string sNewSystemDatabasePath;
                    string sNewSystemLogPath;

                    if (!string.IsNullOrEmpty(newLocationPath))
                    {
                        // Both files take the database name, e.g. folder "D:\Data" and database
                        // "Ventas" give "D:\Data\Ventas.mdf" and "D:\Data\Ventas.ldf".
                        sNewSystemDatabasePath = Path.Combine(newLocationPath, sDataBase + ".mdf");
                        sNewSystemLogPath = Path.Combine(newLocationPath, sDataBase + ".ldf");
                    }
                    else
                    {
                        // With no target folder, the paths recorded in the backup are reused, so
                        // the files return to where they were when the backup was made.
                        sNewSystemDatabasePath = dataPhysicalNames[0];
                        sNewSystemLogPath = logPhysicalNames[0];
                    }
                    string sql;
                    sql = "RESTORE DATABASE @database FROM DISK = @backupFile";
                    // FILE = 1 restores the first backup set in the file; STATS = 10 reports
                    // progress every 10 percent; RECOVERY leaves the database online, so no
                    // further logs can be applied afterwards.
                    sql += " WITH FILE = 1, NOUNLOAD, STATS = 10, RECOVERY ,";
                    // Only the first data and first log file are moved; any further files in the
                    // backup keep their original physical paths.
                    sql += "MOVE @dataLogicalName TO @dataPath,";
                    sql += "MOVE @logLogicalName TO @logPath";

                    using (comand = conector.CreateCommand())
                    {
                        comand.CommandText = sql;
                        AddParameter(comand, "@database", sDataBase);
                        AddParameter(comand, "@backupFile", backupFile);
                        AddParameter(comand, "@dataLogicalName", dataLogicalNames[0]);
                        AddParameter(comand, "@dataPath", sNewSystemDatabasePath);
                        AddParameter(comand, "@logLogicalName", logLogicalNames[0]);
                        AddParameter(comand, "@logPath", sNewSystemLogPath);
                        comand.ExecuteNonQuery();
                    }
                    #endregion
                }
                else
                {
                    throw new DataAccessManagerException(string.Format(DataAccess.Properties.Resources.BACKUP_FILE_IS_EMPTY_CAUSE, backupFile), "RestoreDatabase", DataAccess.Properties.Resources.BACKUP_FILE_IS_EMPTY_TODO);
                }
            }
            finally
            {
                // Close runs on every path, including the empty-backup exception thrown above.
                conector.Close();
            }
        }
        private static void AddParameter(IDbCommand command, string name, object value)
        {
            IDbDataParameter parameter = command.CreateParameter();
            parameter.ParameterName = name;
            // A null value is sent as DBNull, because an ADO.NET parameter whose Value is null is
            // treated as not supplied.
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }
        /// <summary>
        /// Registers a temporary data access under the fixed name "SystemAdmin" so that the
        /// TableSerializer calls can find it by name; two overlapping calls would share that one
        /// name.
        /// </summary>
        private static string CreateDataAccessAdmin(string serverName, string databaseName)
        {
            IDataAccessManager dataAccessManager = ServicesManager.Services.GetService<IDataAccessManager>();
            IDataAccessDescription dataAccess = dataAccessManager.CreateDataAccessDescription();
            dataAccess.Name = "SystemAdmin";
            dataAccess.DatabaseType = IDataBaseType.SQL;
            dataAccess.ServerName = serverName;
            dataAccess.DatabaseName = databaseName;
            dataAccessManager.Register(dataAccess);
            return dataAccess.Name;
        }
        /// <summary>
        /// Must pair with CreateDataAccessAdmin; callers do this in a finally block so the
        /// registration is removed even when the table operation fails.
        /// </summary>
        private static void CloseDataAccessAdmin()
        {
            ServicesManager.Services.GetService<IDataAccessManager>().Unregister("SystemAdmin");
        }
        /// <summary>
        /// Guarda una tabla en un archivo.
        /// </summary>
        /// <param name="serverName">Nombre del servidor donde esta la tabla</param>
        /// <param name="databaseName">Nombre de la base de datos</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="fileName">Nombre del archivo sin extension donde hay que salvar</param>
        public static void SaveTable(string serverName, string databaseName, string tableName, string fileName)
        {
            // The temporary registration exists only for the duration of this call and is removed
            // in the finally block below.
            string dataAccessName = CreateDataAccessAdmin(serverName, databaseName);
            try
            {
                SaveTable(dataAccessName, tableName, fileName);
            }
            finally
            {
                CloseDataAccessAdmin();
            }
        }
        /// <summary>
        /// Guarda una tabla en un archivo.
        /// </summary>
        /// <param name="dataAccessName">Nombre del acceso a datos</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="fileName">Nombre del archivo sin extension donde hay que salvar</param>
        public static void SaveTable(string dataAccessName, string tableName, string fileName)
        {
			TableSerializer serializer = new TableSerializer(dataAccessName);
			serializer.Save(fileName, tableName);
        }
        /// <summary>
        /// Guarda una tabla en un archivo.
        /// </summary>
        /// <param name="dataAccessName">Nombre del acceso a datos</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="stream">Stream donde se desea dejar los datos de la tabla</param>
        public static void SaveTable(string dataAccessName, string tableName, Stream stream)
        {
			TableSerializer serializer = new TableSerializer(dataAccessName);
			serializer.Serialize(stream, tableName);
        }
        /// <summary>
        /// Carga una tabla de un archivo.
        /// </summary>
        /// <param name="dataAccessName">Nombre del acceso a datos</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="fileName">Archivo que se desea restaurar</param>
        public static void RestoreTable(string dataAccessName, string tableName, string fileName)
        {
			TableSerializer serializer = new TableSerializer(dataAccessName);
			serializer.Load(fileName, tableName);
        }
        /// <summary>
        /// Carga una tabla de un archivo.
        /// </summary>
        /// <param name="dataAccessName">Nombre del acceso a datos</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="stream">Stream de donde se desea recuperar los datos de la tabla</param>
        public static void RestoreTable(string dataAccessName, string tableName, Stream stream)
        {
			TableSerializer serializer = new TableSerializer(dataAccessName);
			serializer.Deserialize(stream, tableName);
        }
    
		/// <summary>
        /// Carga una tabla de un archivo.
        /// </summary>
        /// <param name="serverName">Nombre del servidor donde se quiere restaurar la tabla</param>
        /// <param name="databaseName">Nombre de la base de datos donde se quiere restaurar la tabla</param>
        /// <param name="tableName">Nombre de la tabla</param>
        /// <param name="fileName">Archivo que se desea restaurar</param>
        public static void RestoreTable(string serverName, string databaseName, string tableName, string fileName)
        {
            string dataAccessName = CreateDataAccessAdmin(serverName, databaseName);
            try
            {
                RestoreTable(dataAccessName, tableName, fileName);
            }
            finally
            {
                CloseDataAccessAdmin();
            }
        }
    }
}

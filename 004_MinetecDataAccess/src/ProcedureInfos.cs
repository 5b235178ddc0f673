using System;

using System.Data;
using Minetec.Services.DB.Abs;
namespace Minetec.DataAccess
{
    /// <summary>
    /// Fournit des informations sur la procédure stockée par rapport à son extraction de la base physique
    /// </summary>
    internal class ProcedureInfos : SchemaPropertyCommun, IProcedureInfos
    {
        /// <summary>
        /// The source row is kept so callers can still reach schema columns that are not copied
        /// into properties.
        /// </summary>
        System.Data.DataRow _RowSchema;
        /// <summary>
        /// Ligne du schéma qui à générée la propertie
        /// </summary>
        public System.Data.DataRow RowSchema
        {
            get { return _RowSchema; }
        }
        public ProcedureInfos(System.Data.DataRow rowSchema)
        {
            _RowSchema = rowSchema;
            // With a null row, no exception is raised: every property keeps its default and
            // RowSchema returns null.
            if (rowSchema != null)
            {
                Name = _RowSchema["PROCEDURE_NAME"].ToString();
   
                Name = _RowSchema["PROCEDURE_NAME"].ToString();
                // Each column must exist in the row's table, otherwise the DataRow indexer throws
                // ArgumentException. A DBNull value becomes an empty string.
                Catalog = _RowSchema["PROCEDURE_CATALOG"].ToString();
                Schema = _RowSchema["PROCEDURE_SCHEMA"].ToString();
                Definition = _RowSchema["PROCEDURE_DEFINITION"].ToString();
                Type = _RowSchema["PROCEDURE_TYPE"].ToString();
                // Dates are stored as text from ToString, so their format follows the current
                // culture rather than a fixed layout.
                Created = _RowSchema["DATE_CREATED"].ToString();
                Modified = _RowSchema["DATE_MODIFIED"].ToString();
                Description = _RowSchema["DESCRIPTION"].ToString();
            }
        }
        #region IProcedureInfos Members
        private string _Description;
        /// <summary>
        /// Description de la procédure
        /// </summary>
        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }

        private string _Definition;
        /// <summary>
        /// Code la procédure 
        /// </summary>
        public string Definition
        {
            get { return _Definition; }
            set { _Definition = value; }
        }

        private string _Type;
        /// <summary>
        /// Type de procédure
        /// </summary>
        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        private string _Created;
        /// <summary>
        /// Date de creation de la procédure
        /// </summary>
        public string Created
        {
            get { return _Created; }
            set { _Created = value; }
        }

        private string _Modified;
        /// <summary>
        /// Date de modification de la procédure
        /// </summary>
        public string Modified
        {
            get { return _Modified; }
            set { _Modified = value; }
        }

        #endregion
        /// <summary>
        /// Remet le statut de l'objet à l'état d'origine
        /// </summary>
        public override void Update()
        {
            // Only the status is reset; nothing is written back to the database.
            Status = InfoStatus.Original;
        }
    }
}

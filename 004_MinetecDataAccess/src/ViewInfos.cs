using System;

using System.Data;
using Minetec.Services.DB.Abs;
namespace Minetec.DataAccess
{
    /// <summary>
    /// Fournit les informations de la vue extraite du schéma physique
    /// </summary>
    internal class ViewInfos : SchemaPropertyCommun, IViewInfos
    {
        System.Data.DataRow _RowSchema;
        /// <summary>
        /// Ligne du schéma qui à générée la propertie
        /// </summary>
        public System.Data.DataRow RowSchema
        {
            get { return _RowSchema; }
        }

        public ViewInfos(System.Data.DataRow rowSchema)
        {
            _RowSchema = rowSchema;
            // With a null row, no exception is raised: every property keeps its default and
            // RowSchema returns null.
            if (rowSchema != null)
            {
                
                // The row must come from a schema table with these TABLE_* columns. A missing
                // column makes the DataRow indexer throw ArgumentException, and a DBNull value
                // becomes an empty string.
                Name = _RowSchema["TABLE_NAME"].ToString();
                Catalog = _RowSchema["TABLE_CATALOG"].ToString();
                Schema = _RowSchema["TABLE_SCHEMA"].ToString();
                // The identifier is kept as text rather than parsed into a System.Guid.
                Guid = _RowSchema["TABLE_GUID"].ToString();
                Type = _RowSchema["TABLE_TYPE"].ToString();
                Created = _RowSchema["DATE_CREATED"].ToString();
                Modified = _RowSchema["DATE_MODIFIED"].ToString();
               
            }
        }
        #region IViewInfos Members

        private string _Guid;
        /// <summary>
        /// Guid de la vue
        /// </summary>
        public string Guid
        {
            get { return _Guid; }
            set { _Guid = value; }
        }

        private string _Type;
        /// <summary>
        /// Type de la vue
        /// </summary>
        public string Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        private string _Created;
        /// <summary>
        /// Date de creation de la vue dans le serveur
        /// </summary>
        public string Created
        {
            get { return _Created; }
            set { _Created = value; }
        }

        private string _Modified;
        /// <summary>
        /// date de modification de la vue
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

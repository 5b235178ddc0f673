/*
 * Gives typed access to the part's localized message strings. Each property asks one lazily
 * created ResourceManager for the entry of its own name, in the Culture set here.
 */
using System.Globalization;
using System.Resources;

namespace Minetec.SmartDataset.Properties
{
    /// <summary>Messages of the part (Resources.resx), with "TYPE_" + kind names for new data types.</summary>
    internal static class Resources
    {
        private static ResourceManager _ResourceManager;

        internal static ResourceManager ResourceManager
        {
            // Created on first use and kept; the base name has to match the embedded resource's
            // name for any lookup to succeed.
            get { return _ResourceManager ?? (_ResourceManager = new ResourceManager("Minetec.SmartDataset.Properties.Resources", typeof(Resources).Assembly)); }
        }

        /// <summary>
        /// Null lets the ResourceManager use the current UI culture.
        /// </summary>
        internal static CultureInfo Culture { get; set; }

        /// <summary>
        /// A name missing from the resources gives null rather than an error.
        /// </summary>
        internal static string SCHEMA_ADD_DATATYPE_FAILEDACTION { get { return ResourceManager.GetString("SCHEMA_ADD_DATATYPE_FAILEDACTION", Culture); } }
        internal static string SCHEMA_INSERT_DATATYPE_FAILEDACTION { get { return ResourceManager.GetString("SCHEMA_INSERT_DATATYPE_FAILEDACTION", Culture); } }
        internal static string SCHEMA_MOVE_DATATYPE_FAILEDACTION { get { return ResourceManager.GetString("SCHEMA_MOVE_DATATYPE_FAILEDACTION", Culture); } }
        internal static string SCHEMA_RENAME_DATATYPE_FAILEDACTION { get { return ResourceManager.GetString("SCHEMA_RENAME_DATATYPE_FAILEDACTION", Culture); } }
        internal static string SMARTDATASETLIST_BADTYPE_CAUSE { get { return ResourceManager.GetString("SMARTDATASETLIST_BADTYPE_CAUSE", Culture); } }
        internal static string SMARTSCHEMA_COMPLEXTYPENAMEEXIST_FAILEDACTION { get { return ResourceManager.GetString("SMARTSCHEMA_COMPLEXTYPENAMEEXIST_FAILEDACTION", Culture); } }
        internal static string SMARTSCHEMA_COMPLEXTYPENAMENOTEXIST_FAILEDACTION { get { return ResourceManager.GetString("SMARTSCHEMA_COMPLEXTYPENAMENOTEXIST_FAILEDACTION", Culture); } }
        internal static string SMARTSCHEMA_COMPLEXTYPENOTMODIFY_FAILEDACTION { get { return ResourceManager.GetString("SMARTSCHEMA_COMPLEXTYPENOTMODIFY_FAILEDACTION", Culture); } }
        internal static string TYPE_SDCOMPLEXTYPE { get { return ResourceManager.GetString("TYPE_SDCOMPLEXTYPE", Culture); } }
    }
}

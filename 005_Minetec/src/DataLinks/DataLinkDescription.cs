/*
 * Plain settable descriptions of a data link, a data view and a database query, plus a helper that
 * finds the slave keys paired with a master key. These objects carry configuration values only;
 * the serializers and managers read and fill them.
 */
using System.Collections.Generic;
using System.Linq;

namespace Minetec.DataLinks
{
    public class DataLinkDescription : IDataLinkDescription
    {
        /// <summary>
        /// Has no default, so it is null until set, unlike the other string properties, which start
        /// as "".
        /// </summary>
        public string Name { get; set; }
        public string MasterViewName { get; set; }
        public string SlaveViewName { get; set; } = "";
        public DataLinkType LinkType { get; set; }
        public string LinkQuery { get; set; } = "";
        /// <summary>
        /// Get-only. Callers and the serializer add pairs to this same list.
        /// </summary>
        public IList<IDataLinkPair> DataLinkPairs { get; } = new List<IDataLinkPair>();
        /// <summary>True for a link read from the configuration file at start.</summary>
        public bool PreLoaded { get; set; }
    }

    internal static class DataLinkPairExtension
    {
        /// <summary>The slave keys paired with a master key.</summary>
        public static IEnumerable<string> GetSlaveKeys(this IEnumerable<IDataLinkPair> dataLinkPairs, string masterKey)
        {
            // Lazy: the filter runs again on each enumeration, and pairs are returned in list
            // order. With the pairs (A,1), (B,2), (A,3), master key "A" yields "1" then "3"; a key
            // with no pair yields an empty sequence.
            return dataLinkPairs.Where(pair => pair.MasterKey == masterKey).Select(pair => pair.SlaveKey);
        }
    }

    public class DataViewDescription : IDataViewDescription
    {
        public string Name { get; set; }
        public string DataAccessName { get; set; } = "";
        public string Query { get; set; } = "";
        public DataViewTypeCache TypeCache { get; set; }
        public bool TrimEnabled { get; set; }
        public string SmartSchemaXml { get; set; } = "";
    }

    public class DbQueryDescription : IDbQueryDescription
    {
        public string Name { get; set; }
        public string Description { get; set; } = "";
        public string Query { get; set; } = "";
        public string DataAccessName { get; set; } = "";
    }
}

/*
 * Contract for named SQL texts: descriptions are registered, updated, removed and found by name,
 * and read from or written to a file by Load and Save.
 */
using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.DataLinks
{
    /// <summary>A named SQL text of DbQuery.xml; its {0}, {1}... are filled by IDbQueryManager.GetQuery.</summary>
    public interface IDbQueryDescription
    {
        [Configurable(true)]
        string Name { get; set; }
        [Configurable(false, "")]
        string Description { get; set; }
        [Configurable(true)]
        string Query { get; set; }
        [Configurable(false, "")]
        string DataAccessName { get; set; }
    }

    public interface IDbQueryManager
    {
        IEnumerable<IDbQueryDescription> dbQueryDescriptions { get; }
        void Register(IDbQueryDescription dbQueryDescription);
        void Unregister(string dbQueryName);
        void Update(IDbQueryDescription dbQueryDescription);
        bool Contains(string name);
        IDbQueryDescription GetDbQuery(string name);
        string GetQuery(string queryName);
        /// <summary>
        /// The first argument here is the SQL text, not a query name; a call with one string and no
        /// further arguments binds to the overload above, since C# prefers the non-params form.
        /// </summary>
        string GetQuery(string queryString, params object[] parameters);
        ISerializer<IEnumerable<IDbQueryDescription>> GetSerializer();
        void Load(string fileName);
        void Save(string fileName);
        void SaveDbQueryList();
        string ConfigurationFileName { get; set; }
    }
}

using System;
using Minetec.Common;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Named connection settings: one DataAccess element of the data access descriptions file.
    /// </summary>
    public interface IDataAccessDescription
    {
        [Configurable(true)]
        string Name { get; set; }
        [Configurable(true, IDataBaseType.Unknown)]
        IDataBaseType DatabaseType { get; set; }
        [Configurable(true, "")]
        string ServerName { get; set; }
        [Configurable(true, "")]
        string DatabaseName { get; set; }
        [Configurable(true, "")]
        string UserName { get; set; }
        [Configurable(true, "")]
        string Password { get; set; }

        event EventHandler Changed;

        /// <summary>True for the names System and Default, which cannot be renamed.</summary>
        bool IsNameReserved();
        IDataAccessDescription Clone();
    }
}

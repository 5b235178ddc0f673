using System.Collections.Generic;

namespace Minetec.DataAccess
{
    /// <summary>
    /// The service that holds the data access descriptions (read from the descriptions file
    /// beside the binaries) and hands out one data access per name ("System" is the program's).
    /// </summary>
    public interface IDataAccessManager
    {
        IEnumerable<IDataAccessDescription> DataAccessDescriptions { get; }
        IDataAccess GetDataAccess(string name);
        IDataAccessDescription GetDataAccessDescription(string name);
        IDataAccessDescription CreateDataAccessDescription();
        void Register(IDataAccessDescription dataAccessDescription);
        void Unregister(string name);
    }
}

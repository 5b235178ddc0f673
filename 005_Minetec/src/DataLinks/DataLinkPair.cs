/*
 * Holds a named pair of master and slave key strings as plain settable properties with no checks.
 */
namespace Minetec.DataLinks
{
    class DataLinkPair : IDataLinkPair
    {
        private string _Name;
        public string Name { get { return _Name; } set { _Name = value; } }

        private string _MasterKey;
        public string MasterKey { get { return _MasterKey; } set { _MasterKey = value; } }

        private string _SlaveKey;
        public string SlaveKey { get { return _SlaveKey; } set { _SlaveKey = value; } }
    }
}

/*
 * Holds the settings for one application service as plain read-write properties: a name, an
 * implementation string, a factory service name, an auto-start flag and a configuration file name.
 * No property is validated, and unset values keep their defaults of null, or false for the flag.
 */
namespace Minetec.Common.Services
{
    internal class ApplicationServiceDescription
    {
        string _name;
        string _implementation;
        string _factoryServiceName;
        bool _autoStart;
        string _configurationFileName;

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public string Implementation
        {
            get { return _implementation; }
            set { _implementation = value; }
        }

        public string FactoryServiceName
        {
            get { return _factoryServiceName; }
            set { _factoryServiceName = value; }
        }
        
        public bool AutoStart
        {
            get { return _autoStart; }
            set { _autoStart = value; }
        }

        public string ConfigurationFileName
        {
            get { return _configurationFileName; }
            set { _configurationFileName = value; }
        }
    }
}

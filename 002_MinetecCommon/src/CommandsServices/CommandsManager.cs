using System;
using System.Collections.Generic;
using Minetec.Common.Properties;
using Minetec.Common.Services;
using System.Xml.Linq;
using System.IO;

namespace Minetec.Common.CommandsServices
{
    internal class CommandsManager : ICommandsManager, IRunableApplicationService
    {
        public IEnumerable<ICommandDescriptor> Commands
        {
            get { return _Commands.Values; }
            // Replaces the whole set; two descriptors with the same Name make Dictionary.Add throw
            // ArgumentException part way, with the earlier ones already added.
            set
            {
                _Commands.Clear();
                foreach (ICommandDescriptor command in value)
                    _Commands.Add(command.Name, command);
            }
        }

        public bool ContainsKey(string commandName)
        {
            return _Commands.ContainsKey(commandName);
        }

        /// <summary>
        /// Compares whole descriptors with a linear scan over all values, unlike ContainsKey, which
        /// matches only the name.
        /// </summary>
        public bool Constains(ICommandDescriptor command)
        {
            return _Commands.ContainsValue(command);
        }

        public ICommandDescriptor this[string commandName]
        {
            // An unknown name throws KeyNotFoundException rather than returning null.
            get { return _Commands[commandName]; }
        }

        #region ICommandsManager Members

        public void Register(ICommandDescriptor command)
        {
            if (_Commands.ContainsKey(command.Name))
                throw new CommandManagerException(string.Format(Errors.COMMAND_ALLREADY_EXISTS_CAUSE, command.Name),
                    Errors.COMMAND_REGISTER_FAILEDACTION, string.Format(Errors.CONFIGURATION_VERIFY_TODO, ConfigurationFileName));
            // The name is known to be absent here, so the indexer assignment only adds.
            _Commands[command.Name] = command;
        }

        public void Unregister(ICommandDescriptor command)
        {
            if (!_Commands.ContainsKey(command.Name))
                throw new CommandManagerException(string.Format(Errors.COMMAND_NOT_FOUND_CAUSE, command.Name),
                    Errors.COMMAND_REGISTER_FAILEDACTION, string.Format(Errors.CONFIGURATION_VERIFY_TODO, ConfigurationFileName));
            _Commands.Remove(command.Name);
        }

        public int Count
        {
            get { return _Commands.Count; }
        }

        public void Execute(string commandName)
        {
            if (! _Commands.ContainsKey(commandName))
                throw new CommandManagerException(string.Format(Errors.COMMAND_NOT_FOUND_CAUSE, commandName),
                     Errors.COMMAND_EXECUTE_FAILEDACTION, string.Format(Errors.CONFIGURATION_VERIFY_TODO, ConfigurationFileName));
            // Each call resolves the type again and creates a fresh instance, so no command object
            // survives between calls; a type name without assembly qualification is found only in
            // the calling assembly or mscorlib.
            Type type = Type.GetType(_Commands[commandName].ImplementationType);
            if (type == null)
                throw new CommandManagerException(string.Format(Errors.COMMAND_IMPL_NOT_FOUND_CAUSE, commandName),
                                                      Errors.COMMAND_EXECUTE_FAILEDACTION, string.Format(Errors.CONFIGURATION_VERIFY_TODO, ConfigurationFileName));
            // The as cast turns a type that does not implement ICommand into null, which is caught
            // just below; a type without a public parameterless constructor makes Activator throw
            // instead.
            ICommand instance = Activator.CreateInstance(type) as ICommand;
            if (instance == null)
                throw new CommandManagerException(string.Format(Errors.COMMAND_INSTANCE_NOT_CREATE_CAUSE, commandName),
                          Errors.COMMAND_EXECUTE_FAILEDACTION, string.Format(Errors.CONFIGURATION_VERIFY_TODO, ConfigurationFileName));
            instance.Execute();
        }


        private Dictionary<string, ICommandDescriptor> _Commands = new Dictionary<string, ICommandDescriptor>();

        /// <summary>
        /// Base name without extension; Start swaps in .xml, so "Commands" becomes "Commands.xml",
        /// resolved against the current directory when relative.
        /// </summary>
        private string _ConfigurationFileName = "Commands";
        public string ConfigurationFileName
        {
            get { return _ConfigurationFileName; }
            set { _ConfigurationFileName = value; }
        }

        #endregion

        private bool _IsStarting = false;
        private bool _IsStarted = false;
        public void Start(IApplicationServices manager)
        {
            // A call made during loading or after a successful start returns at once; only Stop
            // lets the file be read again.
            if (_IsStarted || _IsStarting) return;
            _IsStarting = true;
            try
            {
                // Loading happens only when nothing was registered beforehand, so descriptors
                // added before Start keep the file from being read. A missing file leaves the
                // manager started with no commands.
                if (_Commands.Count == 0)
                {
                    string fileName = Path.ChangeExtension(_ConfigurationFileName, ".xml");
                    if (File.Exists(fileName))
                    {
                        CommandsConfigurationLoader loader = new CommandsConfigurationLoader();
                        // A duplicate name in the file throws from Dictionary.Add; _IsStarted then
                        // stays false, but the descriptors added so far remain, so a second Start
                        // sees a non-empty dictionary and skips the file.
                        foreach (ICommandDescriptor description in loader.LoadFile(fileName))
                            _Commands.Add(description.Name, description);
                    }
                }
                _IsStarted = true;
            }
            finally
            {
                // Reset in finally so that a failed load does not leave the guard set and block
                // every later Start.
                _IsStarting = false;
            }
        }

        public void Stop(IApplicationServices manager)
        {
            // Also drops descriptors added through Register, not just those read from the file.
            _Commands.Clear();
            _IsStarted = false;
        }

        public bool IsStarted
        {
            get { return _IsStarted; }
        }
    }
}

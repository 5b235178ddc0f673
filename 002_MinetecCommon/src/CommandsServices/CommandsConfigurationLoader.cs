/*
 * Parses command definitions from an XML stream, taking every Command element at any depth and
 * turning each accepted one into an ICommandDescriptor.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.XPath;

namespace Minetec.Common.CommandsServices
{
  public class CommandsConfigurationLoader : ConfigurationLoaderBase<IEnumerable<ICommandDescriptor>>, IConfigurationLoader<IEnumerable<ICommandDescriptor>>
  {
    #region IConfigurationLoader<IEnumerable<ICommandDescriptor>> implementation

    public override IEnumerable<ICommandDescriptor> LoadStream (System.IO.Stream stream) {
      TextReader rdr = new StreamReader (stream);
      var reader = System.Xml.Linq.XElement.Load (rdr);
      // XElement.Load has already read the whole stream, but this query is deferred: filtering and
      // instance creation run again on each enumeration, producing new objects every time.
      var availableCommands = from command in reader.XPathSelectElements ("//Command")
                              where command.AsAttributeNames<ICommandDescriptor> ()
                              select command.CreateInstance<ICommandDescriptor, Command> ();
      return availableCommands;
    }

    #endregion IConfigurationLoader<IEnumerable<ICommandDescriptor>> implementation
  }
}

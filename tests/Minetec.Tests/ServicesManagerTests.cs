/*
 * Checks the service registry as the program starts it. The static constructor writes Commands.xml
 * and Services.xml beside the binaries before any test uses ServicesManager.Services. Services.xml
 * declares three services: a plain greeter, a runnable command manager with its configuration
 * file, and one whose implementation type does not exist. The tests then check lookup, instance
 * reuse, the failures and the start of runnable services.
 */
using System;
using System.IO;
using System.Xml.Linq;
using Minetec.Common;
using Minetec.Common.CommandsServices;
using Minetec.Common.Services;
using Xunit;

namespace Minetec.Tests
{
    public interface IGreeter { string Greet(string name); }

    public class Greeter : IGreeter
    {
        public string Greet(string name) { return "Bonjour " + name; }
    }

    public interface IUndeclaredService { }

    public interface IBrokenService { }

    /// <summary>Command of Commands.xml: counts its runs.</summary>
    public class CountingCommand : ICommand
    {
        /// <summary>
        /// Static, so the count holds across every test in the run.
        /// </summary>
        public static int Runs;
        public void Execute() { Runs++; }
    }

    /// <summary>The service registry as the program starts it: Services.xml beside the binaries.</summary>
    public class ServicesManagerTests
    {
        /// <summary>
        /// Also run by other test classes that need Services.xml before their own registrations.
        /// </summary>
        static ServicesManagerTests()
        {
            // As Program.Main does: the executable's folder holds Services.xml.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            ApplicationPathHelper.Assemblies = dir;
            // Saved as TestCommands.xml, while the service below is given the name without the
            // extension.
            string commands = Path.Combine(dir, "TestCommands");
            new XElement("Commands",
                new XElement("Command", new XAttribute("Name", "Count"), new XAttribute("Caption", "Compter"),
                    new XAttribute("ImplementationType", "Minetec.Tests.CountingCommand, Minetec.Tests"))).Save(commands + ".xml");
            // IBrokenService is declared with an implementation type that does not exist.
            new XElement("ApplicationServices",
                Service("Minetec.Tests.IGreeter", "Minetec.Tests.Greeter, Minetec.Tests"),
                Service("Minetec.Common.CommandsServices.ICommandsManager", "Minetec.Common.CommandsServices.CommandsManager, Minetec.Common",
                    new XAttribute("ConfigurationFileName", commands)),
                Service("Minetec.Tests.IBrokenService", "Minetec.Tests.NoSuchService, Minetec.Tests")).Save(Path.Combine(dir, "Services.xml"));
        }

        /// <summary>
        /// The extra items of more become further attributes of the element.
        /// </summary>
        static XElement Service(string name, string type, params object[] more)
        {
            return new XElement("ApplicationService", new XAttribute("Name", name), new XAttribute("ImplementationType", type), more);
        }

        [Fact]
        public void GetServiceReturnsTheConfiguredImplementationAndFailsForOthers()
        {
            IApplicationServices services = ServicesManager.Services;
            IGreeter greeter = services.GetService<IGreeter>();
            Assert.Equal("Bonjour Paul", greeter.Greet("Paul"));
            // The registry hands out the same instance on every lookup.
            Assert.Same(greeter, services.GetService<IGreeter>());

            Assert.False(services.ServiceExists<IUndeclaredService>());
            Assert.Throws<ApplicationServicesException>(() => services.GetService<IUndeclaredService>());
            // A declared service whose type cannot be loaded fails with the same exception as an
            // undeclared one.
            Assert.Throws<ApplicationServicesException>(() => services.GetService<IBrokenService>());
        }

        [Fact]
        public void RunnableServiceIsStartedWithItsConfigurationFile()
        {
            ICommandsManager commands = ServicesManager.Services.GetService<ICommandsManager>();
            // The registry has already started the runnable service by the time it hands it out,
            // with its ConfigurationFileName set.
            Assert.True(((IRunableApplicationService)commands).IsStarted);
            Assert.Equal(1, commands.Count);

            commands.Execute("Count");
            // Exactly 1, so no other test may run the Count command.
            Assert.Equal(1, CountingCommand.Runs);
            Assert.Throws<CommandManagerException>(() => commands.Execute("Unknown"));
        }
    }
}

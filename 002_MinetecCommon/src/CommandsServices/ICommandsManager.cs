namespace Minetec.Common.CommandsServices
{
    /// <summary>Action exécutable, créée par le CommandsManager à chaque exécution.</summary>
    public interface ICommand
    {
        void Execute();
    }

    /// <summary>Description d'une commande, lue dans Commands.xml (&lt;Command Name="" ImplementationType="" .../&gt;).</summary>
    public interface ICommandDescriptor
    {
        [Configurable(true)]
        string Name { get; set; }

        [Configurable(false, "")]
        string Caption { get; set; }

        [Configurable(false, "")]
        string Hint { get; set; }

        /// <summary>Type qualifié par l'assembly, implémentant ICommand.</summary>
        [Configurable(true)]
        string ImplementationType { get; set; }

        [Configurable(false, "")]
        string ImageUri { get; set; }
    }

    /// <summary>Registre des commandes de l'application.</summary>
    public interface ICommandsManager
    {
        void Register(ICommandDescriptor command);
        void Unregister(ICommandDescriptor command);
        int Count { get; }
        void Execute(string commandName);
        string ConfigurationFileName { get; set; }
    }
}

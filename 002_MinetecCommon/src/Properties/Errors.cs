namespace Minetec.Common.Properties
{
    /// <summary>
    /// Messages d'erreur du framework (remplace la ressource Errors absente), rédigés d'après leurs appels.
    /// </summary>
    public static class Errors
    {
        /// <summary>
        /// Text shown in place of an absent value; it has no placeholder.
        /// </summary>
        public const string Nothing = "(Aucun)";
        /// <summary>
        /// The accepted key sizes of 128, 192 and 256 bits are 16, 24 and 32 bytes.
        /// </summary>
        public const string InvalidKeyValue = "La clé de chiffrement est invalide : 128, 192 ou 256 bits attendus.";
        public const string SourceError = "Vérifiez le code source appelant.";
        public const string UriNotDisposable = "L'Uri n'est pas disponible : la donnée n'a pas de parent.";

        public const string EX_SINGLETON_CAUSE = "Le type '{0}' ne peut pas être un singleton : il lui faut un constructeur privé sans paramètre et aucun constructeur public.";
        public const string EX_SINGLETON_FAILEDACTION = "Création de l'instance unique de '{0}'";
        public const string EX_SINGLETON_TODO = "Déclarez un seul constructeur privé sans paramètre.";

        /// <summary>
        /// {0} is the name of the services configuration file that was looked for.
        /// </summary>
        public const string SERVICE_FILE_NOT_FOUND_CAUSE = "Le fichier de configuration des services '{0}' est introuvable.";
        public const string SERVICE_FILE_NOT_FOUND_TODO = "Placez le fichier de configuration des services (Services.xml) à côté de l'application.";
        /// <summary>
        /// The text shows {1} before {0}, yet the service name is still argument 0 and the
        /// implementation type argument 1.
        /// </summary>
        public const string SERVICE_IMPL_NOT_FOUND_CAUSE = "L'implémentation '{1}' du service '{0}' est introuvable.";
        public const string SERVICE_IMPL_NOT_FOUND_TODO = "Vérifiez l'attribut ImplementationType (nom de type qualifié par l'assembly) et la présence de l'assembly.";
        public const string SERVICE_NOT_FOUND_CAUSE = "Le service '{0}' n'est pas déclaré.";
        public const string SERVICE_NOT_FOUND_TODO = "Déclarez le service dans Services.xml ou enregistrez-le avec RegisterService.";
        public const string SERVICE_NAME_ISNULLOREMPTY = "Le nom du service doit être renseigné.";
        public const string SERVICE_TYPE_ISNULL = "Le type du service doit être renseigné.";
        /// <summary>
        /// Here the factory name is argument 0 and the service name argument 1.
        /// </summary>
        public const string OnLazyCreateService_CAUSE = "La fabrique '{0}' du service '{1}' est introuvable ou n'implémente pas IServiceFactory.";
        public const string OnLazyCreateService_TODO = "Vérifiez l'attribut FactoryServiceName dans Services.xml.";

        /// <summary>
        /// Each COMMAND cause takes the command name as {0}. CONFIGURATION_VERIFY_TODO takes the
        /// configuration file name as {0}.
        /// </summary>
        public const string COMMAND_ALLREADY_EXISTS_CAUSE = "La commande '{0}' existe déjà.";
        public const string COMMAND_NOT_FOUND_CAUSE = "La commande '{0}' n'existe pas.";
        public const string COMMAND_IMPL_NOT_FOUND_CAUSE = "Le type d'implémentation de la commande '{0}' est introuvable.";
        public const string COMMAND_INSTANCE_NOT_CREATE_CAUSE = "Impossible de créer la commande '{0}' : son type doit implémenter ICommand.";
        public const string COMMAND_REGISTER_FAILEDACTION = "Enregistrement d'une commande";
        public const string COMMAND_EXECUTE_FAILEDACTION = "Exécution d'une commande";
        public const string CONFIGURATION_VERIFY_TODO = "Vérifiez le fichier de configuration '{0}'.";

        /// <summary>
        /// Neither global event text takes an argument. One covers a second subscription of the
        /// same handler, the other the removal of a handler that is not subscribed.
        /// </summary>
        public const string GLOBALEVENT_NOT_REGISTERED_CAUSE = "Abonnement refusé : ce gestionnaire est déjà abonné à cet événement global.";
        public const string GLOBALEVENT_NOT_UNREGISTERED_CAUSE = "Désabonnement impossible : ce gestionnaire n'est pas abonné à cet événement global.";

        /// <summary>
        /// {0} is the name or position and {1} the list it was sought in. For example, formatting
        /// COMMON_OUT_OF_RANGE_CAUSE with 5 and "Sections" gives "La position 5 est hors limites
        /// dans 'Sections'."
        /// </summary>
        public const string COMMON_DUPLICATE_NAME_CAUSE = "Le nom '{0}' existe déjà dans '{1}'.";
        public const string COMMON_NOT_FOUND_CAUSE = "'{0}' est introuvable dans '{1}'.";
        public const string COMMON_OUT_OF_RANGE_CAUSE = "La position {0} est hors limites dans '{1}'.";
        public const string COMMON_VERIFY_CODE_TODO = "Vérifiez le code appelant.";

        /// <summary>
        /// The argument order is the reverse of COMMON_NOT_FOUND_CAUSE: the container is argument 0
        /// and the missing item is argument 1.
        /// </summary>
        public const string TD0001 = "'{1}' est introuvable dans '{0}'.";
        public const string TD0004 = "Le schéma ne contient aucun noeud.";
        public const string TD0005 = "Noeud de schéma inconnu.";
        public const string TD0006 = "Un élément du schéma n'a pas d'attribut 'name'.";
        public const string TD0009 = "Un élément du schéma doit contenir un 'complexType'.";
        public const string TD0010 = "Le noeud '{0}' est attendu dans le 'complexType'.";
        public const string TD0011 = "Une séquence ne peut contenir que des noeuds 'element'.";
        public const string TD0012 = "Le préfixe d'espace de noms du schéma est incorrect.";
        public const string TD0013 = "Un 'simpleType' doit contenir une 'restriction'.";
        public const string TD0014 = "La 'restriction' n'a pas d'attribut 'base'.";
        public const string TD0015 = "La facette n'a pas d'attribut 'value'.";
        public const string TD0016 = "Facette de restriction non prise en charge.";
        public const string TD0017 = "Le noeud du schéma est absent.";
        public const string TD0018 = "Le document ne contient pas de schéma XSD.";
        public const string TD0019 = "L'Uri est vide.";
        public const string TD0020 = "La syntaxe de l'Uri est incorrecte.";
        public const string TD0030 = "'{0}' est attendu dans le schéma.";
    }
}

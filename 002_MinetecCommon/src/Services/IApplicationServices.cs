using System;

namespace Minetec.Common.Services
{
    /// <summary>
    /// Le service décrit un service, ici le gestionnaire de service.
    /// </summary>
    /// <remarks>Permet via une interface de requêter un service en passant par le ServicesManagerService</remarks>
    public partial interface IApplicationServices : IRunableApplicationService
    {
        /// <summary>
        /// Nom du fichier de configuration du gestionnaire de service
        /// </summary>
        string ConfigurationFileName { get; set; }

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <param name="tInterfaceType">Interface</param>
        /// <returns></returns>
        bool ServiceExists(Type tInterfaceType);

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <typeparam name="T">Interface</typeparam>
        /// <returns></returns>
        bool ServiceExists<T>();

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <param name="serviceName">Interface</param>
        /// <returns></returns>
        bool ServiceExists(string serviceName);

        /// <summary>
        /// Démarre un service décrit
        /// </summary>
        /// <param name="serviceName"></param>
        void StartService(string serviceName);

        /// <summary>
        /// Démarre un service décrit
        /// </summary>
        void StartService<T>();

        /// <summary>
        /// Arrête un service décrit
        /// </summary>
        /// <param name="serviceName"></param>
        void StopService(string serviceName);

        /// <summary>
        /// Arrête un service décrit
        /// </summary>
        void StopService<T>();

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <typeparam name="T">Type du service exposé</typeparam>
        /// <returns></returns>
        T GetService<T>();

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <param name="serviceType">Type du service exposé</param>
        /// <returns></returns>
        object GetService(Type serviceType);

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <typeparam name="T">Le type de service</typeparam>
        /// <param name="serviceName">Le nom du service</param>
        /// <returns>Le service typée</returns>
        T GetService<T>(string serviceName);

        /// <summary>
        /// Renvoi le service associé au nom
        /// </summary>
        /// <param name="serviceName"></param>
        /// <returns></returns>
        object GetService(string serviceName);

        /// <summary>
        /// Enregistre le service de type instance et renvoi la table de correspondance type/interface
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <typeparam name="TFactory">Le type de résultat du service exposé</typeparam>
        void RegisterService<TInterface,TFactory>() where TFactory : IServiceFactory, new();

        /// <summary>
        /// Enregistre le service à l'aide d'un type résultat alias et renvoi la table de correspondance alias/interface
        /// </summary>
        /// <typeparam name="TFactory">Le type résultat du service exposé</typeparam>
        /// <param name="serviceName">Un alias pour le type du service exposé</param>
        void RegisterService<TFactory>(string serviceName) where TFactory : IServiceFactory, new();

        /// <summary>
        /// Enregistre le service de type instance et renvoi la table de correspondance type/interface
        /// </summary>
        /// <param name="tinterfaceType">Interface de la factory</param>
        /// <param name="tFactory">Type de l'implémentation de l'interface TInterfaceType</param>
        void RegisterService(Type tinterfaceType, Type tFactory);

        /// <summary>
        /// Enregistre le service stype et alias et renvoi la table de correspondance type/alias
        /// </summary>
        /// <param name="tFactory">Le type du service</param>
        /// <param name="serviceName">Un alias pour le service exposé</param>
        void RegisterService(Type tFactory, string serviceName);

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance et renvoi la table de correspondance type/instance
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <param name="instance">Instance du service</param>
        void RegisterService<TInterface>(TInterface instance);

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance, et lui attribut un alias et renvoi la table de correspondance alias/instance
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <param name="instance">Instance du service</param>
        /// <param name="serviceName">Alias du service exposé</param>
        void RegisterService<TInterface>(TInterface instance, string serviceName);

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance, et lui attribut un alias et renvoi la table de correspondance alias/instance
        /// </summary>
        /// <param name="tInterfaceType">Le type d'Interface du service</param>
        /// <param name="instance">L'instance d'implémentation</param>
        void RegisterService(Type tInterfaceType, object instance);

        /// <summary>
        /// Enregistre une factory 
        /// </summary>
        /// <param name="factory">Instance de l'usine</param>
        /// <param name="serviceName">Retourne la clé associé à la factory</param>
        void RegisterService(IServiceFactory factory, string serviceName);

        /// <summary>
        /// Enregistre l'instance comme servie commune sous le type definit par  alias 
        /// </summary>
        /// <param name="instance">Instance d'un service</param>
        /// <param name="serviceName">Alias de l'instance</param>
        void RegisterService(object instance, string serviceName);

        /// <summary>
        /// Supprime l'ancienne instance
        /// </summary>
        /// <param name="tInterfaceType"></param>
        void UnRegisterService(Type tInterfaceType);

        /// <summary>
        /// Supprime un type exposé
        /// </summary>
        /// <typeparam name="T"></typeparam>
        void UnRegisterService<T>();

        /// <summary>
        /// Supprime une interface implémentée
        /// </summary>
        /// <param name="serviceName">C'est soit la classe complete avec son namespace, soit une clé définit via IServicesManager.registerServices()</param>
        void UnRegisterService(string serviceName);
    }
}

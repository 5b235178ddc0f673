using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using Minetec.Common.Caches;
using Minetec.Common.GlobalEvent;
using Minetec.Common.Properties;

namespace Minetec.Common.Services
{
    /// <summary>
    /// La classe ServicesManager permet un requêtage selon le design pattern
    /// Service en Locator . Un service peut être n'importe quelle instance
    /// issue d'un type quelconque; la contrainte est que le type soit résolu lors
    /// de l'appel suivant un nom de type, ou une adresse de type, ou un
    /// nom arbitraire.
    /// <example>
    /// <code>
    /// ServicesManager.Services.RegisterService(new ApplicationDescriptorService());
    /// ServicesManager.Services.RegisterService(new PluginManagerService());
    /// // Do something
    /// var service = ((IApplicationDescriptorService)ServicesManager.Services.GetService("Minetec.Common.Services.IApplicationDescriptorService"));
    /// service.[Methods()...];
    /// </code>
    /// </example>
    /// <para>
    /// Dans cet exemple, j'enregistre deux services. Le premier est implémenté dans la classe ApplicationDescriptor,
    /// le second implémenté dans PluginManager. On requête ensuite une instance de IApplicationDescriptorService 
    /// via la méthode getService(string).
    /// </para>
    /// </summary>
    public class ServicesManager
    {
        /// <summary>
        /// Une instance du gestionnaire de service, ie l'implémentation de IApplicationServices
        /// </summary>
        public static IApplicationServices Services
        {
            get { return Singleton<BaseServicesManager, SingletonFactory<BaseServicesManager>>.Instance; }
        }
    }

    /// <summary>
    /// Class de base du gestionnaire de service 
    /// </summary>
    /// <remarks>
    /// Se comporte comme un singleton
    /// </remarks>
    class BaseServicesManager : IApplicationServices, IRunableApplicationService
    {
        #region private variables
        /// <summary>
        /// Liste des descriptions des services
        /// </summary>
        private Dictionary<string, ApplicationServiceDescription> _descriptions;
        private string _ConfigurationFileName;

        /// <summary>
        /// Le cache des services liés aux applications
        /// </summary>
        private CacheLazyLoader<ServiceInstance> _instancesService;

        /// <summary>
        /// Stockage physique des instances
        /// </summary>
        private ICache<ICacheable> _internalCache;
        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        private BaseServicesManager()
        {
            _ConfigurationFileName = "Services";
            _descriptions = new Dictionary<string, ApplicationServiceDescription>();

            _internalCache = new DictionaryCache<ICacheable>("ServiceInstanceCache");

            _instancesService = new CacheLazyLoader<ServiceInstance>(_internalCache, OnLazyCreateService);
        }

        /// <summary>
        /// Lazy création d'un service
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        bool OnLazyCreateService(ServiceInstance key, out ServiceInstance value)
        {
            ApplicationServiceDescription description;
            // Si on trouve la description associée
            if (_descriptions.TryGetValue(key.Name, out description))
            {
                // Si le décrivant contient une factory
                if (!string.IsNullOrEmpty(description.FactoryServiceName))
                {
                    // On cherche la factory
                    var factoryService = _instancesService.Get(CreateServiceInstance(description.FactoryServiceName));
                    // On la caste
                    var factory = (factoryService != null) ? (factoryService.Instance as IServiceFactory) : null;
                    // Si invalide
                    if (factory == null) throw new ApplicationServicesException(string.Format(Minetec.Common.Properties.Errors.OnLazyCreateService_CAUSE, 
                        description.FactoryServiceName, key.Name), "OnLazyCreateService", Minetec.Common.Properties.Errors.OnLazyCreateService_TODO);

                    // On démarre le service si besoin
                    StartServiceIfNeeded(factoryService);
                    // On appelle CreateInstance avec le nom d'impl du décrivant
                    var o = factory.CreateInstance(description.Implementation);
                    if (o != null)
                    {
                        // Si le service est configurable alors on lui indique son fichier de configuration
                        if (o is IRunableApplicationService && description.ConfigurationFileName != "")
                            (o as IRunableApplicationService).ConfigurationFileName = description.ConfigurationFileName;
                        // On crée une instance du service, on ne vas pas jusqu'à le démarrer, mais on ne l'enregistre pas non plus
                        value = CreateServiceInstance(o.GetType(), key.Name, o);
                        value.TypeAsString = description.Implementation;
                        return true;
                    }
                }
                else
                {
                    // On charge le type de l'assembly
                    var tImpl = Type.GetType(description.Implementation);
                    // Si le nom est invalide on throw
                    if (tImpl == null) throw new ApplicationServicesException(string.Format(Minetec.Common.Properties.Errors.SERVICE_IMPL_NOT_FOUND_CAUSE, description.Name, description.Implementation),
                        "OnLazyCreateService", Minetec.Common.Properties.Errors.SERVICE_IMPL_NOT_FOUND_TODO);

                    // On crée l'instance du service
                    var o = Activator.CreateInstance(tImpl);
                    if (o != null)
                    {
                        // Si le service est configurable alors on lui indique son fichier de configuration
                        if (o is IRunableApplicationService && description.ConfigurationFileName != "")
                            (o as IRunableApplicationService).ConfigurationFileName = description.ConfigurationFileName;
                        // On crée une instance du service, on ne vas pas jusqu'à le démarrer, mais on ne l'enregistre pas non plus
                        value = CreateServiceInstance(tImpl, key.Name, o);
                        value.TypeAsString = description.Implementation;
                        return true;
                    }
                    throw new ApplicationServicesException(string.Format(Minetec.Common.Properties.Errors.SERVICE_NOT_FOUND_CAUSE, key.Name),
                        "OnLazyCreateService", Minetec.Common.Properties.Errors.SERVICE_NOT_FOUND_TODO);
                }
            }
            throw new ApplicationServicesException(string.Format(Minetec.Common.Properties.Errors.SERVICE_NOT_FOUND_CAUSE, key.Name),
                "OnLazyCreateService", Minetec.Common.Properties.Errors.SERVICE_NOT_FOUND_TODO);
        }


        /// <summary>
        /// Démarre un service 
        /// </summary>
        /// <param name="svcInstance">L'instance à démarrer</param>
        private void StartServiceIfNeeded(ServiceInstance svcInstance)
        {
            // Si l'instance est démarrable
            if (svcInstance.Instance is IRunableApplicationService)
            {
                // On caste l'instance
                var rServiceInstance = (svcInstance.Instance as IRunableApplicationService);
                // Si elle n'est pas démarrée
                if (!rServiceInstance.IsStarted)
                {
                    // Si pas démarrée on démarre
                    lock (_StartLock)
                    {
                        var sw = new Stopwatch();
                        var name = this.GetType().Name;
                        sw.Start();
                        if (!rServiceInstance.IsStarted)
                            rServiceInstance.Start(this);
                        sw.Stop();
                    }
                }
            }
            // On défini l'état de l'instance pour ne plus y revenir
            svcInstance.Loaded = true;
        }

        /// <summary>
        /// Vérifie que le service est démarré
        /// </summary>
        private void CheckOrStarted()
        {
            if (!IsStarted)
            {
                Start(null);
            }
        }

        /// <summary>
        /// Vrai pendant le démarrage du service
        /// </summary>
        bool _starting = false;

        /// <summary>
        /// Syncrhonisation des instances
        /// </summary>
        object _StartLock = new object();

        /// <summary>
        /// Crée une instance de service
        /// </summary>
        /// <typeparam name="T">Descripteur d'application</typeparam>
        /// <param name="instance">L'instance à chargée</param>
        /// <returns></returns>
        /// <remarks>Cette instance ne peut avoir de nom pour le moment</remarks>
        private ServiceInstance CreateServiceInstance<T>(object instance)
        {
            return CreateServiceInstance(instance.GetType(), typeof(T).FullName, instance);
        }

        /// <summary>
        /// Crée une instance de service
        /// </summary>
        /// <typeparam name="T">Descripteur d'application</typeparam>
        /// <param name="instance">L'instance à chargée</param>
        /// <param name="isLoaded">Vrai si l'instance doit servir de service</param>
        /// <returns></returns>
        private ServiceInstance CreateServiceInstance<T>(object instance, bool isLoaded)
        {
            var si = CreateServiceInstance(instance.GetType(), typeof(T).FullName, instance);
            si.Loaded = isLoaded;
            return si;
        }

        /// <summary>
        /// Crée une instance de service
        /// </summary>
        /// <param name="tImplementation">Le type de l'impl</param>
        /// <param name="instance">Instance de l'impl</param>
        /// <returns></returns>
        /// <remarks>Cette instance ne peut avoir de nom pour le moment</remarks>
        private ServiceInstance CreateServiceInstance(Type tImplementation, object instance)
        {
            return CreateServiceInstance(tImplementation, tImplementation.FullName, instance);
        }

        /// <summary>
        /// Crée une instance de service à partir de ces informations
        /// </summary>
        /// <param name="tImplementation"></param>
        /// <param name="alias"></param>
        /// <param name="instance"></param>
        /// <returns></returns>
        private ServiceInstance CreateServiceInstance(Type tImplementation, string alias, object instance)
        {
            return new ServiceInstance() { Name = alias, Instance = instance, TypeImpl = tImplementation };
        }

        /// <summary>
        /// Crée une instance de service à partir de ces informations
        /// </summary>
        /// <param name="alias"></param>
        /// <returns></returns>
        private ServiceInstance CreateServiceInstance(string alias)
        {
            return CreateServiceInstance(null,alias,null);
        }

        #region IApplicationServices Membres

        /// <summary>
        /// Nom du fichier de configuration du gestionnaire de services
        /// </summary>
        public string ConfigurationFileName
        {
            get { return _ConfigurationFileName; }
            set { _ConfigurationFileName = value; }
        }

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <typeparam name="T">Descripteur d'application</typeparam>
        /// <returns></returns>
        public bool ServiceExists<T>()
        {
            return ServiceExists(typeof(T).FullName);
        }

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <param name="serviceName"></param>
        /// <returns></returns>
        public bool ServiceExists(string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();
            // Si le service est déjà présent alors on peut arrêter maintenant
            ServiceInstance rs = CreateServiceInstance(null, serviceName, null);
            if (!_instancesService.Exists(rs))
            {
                // Si le service n'existe pas dans les instances chargées alors
                // on regarde s'il existe dans les descriptions
                return _descriptions.ContainsKey(serviceName);
            }
            return true;
        }

        /// <summary>
        /// Vrai si le service existe
        /// </summary>
        /// <param name="tInterfaceType">Interface</param>
        /// <returns></returns>
        public bool ServiceExists(Type tInterfaceType)
        {
            Check.ArgumentNotNull(tInterfaceType, Errors.SERVICE_TYPE_ISNULL);
            return ServiceExists(tInterfaceType.FullName);
        }

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <typeparam name="T">Type du service exposé</typeparam>
        /// <returns></returns>
        public T GetService<T>()
        {
            CheckOrStarted();
            return (T)GetService(typeof(T).FullName);
        }

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <param name="serviceType">Type du service exposé</param>
        /// <returns></returns>
        public object GetService(Type serviceType)
        {
            Check.ArgumentNotNull(serviceType, Errors.SERVICE_TYPE_ISNULL);
            CheckOrStarted();
            return GetService(serviceType.FullName);
        }

        /// <summary>
        /// Renvoi le service
        /// </summary>
        /// <typeparam name="T">Le type de service</typeparam>
        /// <param name="serviceName">Le nom du service</param>
        /// <returns>Le service typée</returns>
        public T GetService<T>(string serviceName)
        {
            return (T)GetService(serviceName);
        }

        /// <summary>
        /// Renvoi le service associé au nom
        /// </summary>
        /// <param name="serviceName"></param>
        /// <returns></returns>
        public object GetService(string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();

            ServiceInstance rs = _instancesService.Get(CreateServiceInstance(serviceName));
            if (rs == null) return null;
            // On vérifie si le service renvoi une factory
            if (rs.Instance is IServiceFactory)
            {
                // On caste l'instance en factory
                var factory = (IServiceFactory)rs.Instance;
                if (rs.TypeImpl != null)
                {
                    rs.Instance = factory.CreateInstance(rs.TypeImpl);
                }
                else
                {
                    rs.Instance = factory.CreateInstance(rs.TypeAsString ?? "");
                }
            }
            // Si le service est démarrable, on le démarre
            StartServiceIfNeeded(rs);
            return rs.Instance;
        }

        /// <summary>
        /// Enregistre le service de type instance et renvoi la table de correspondance type/interface
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <typeparam name="TFactory">Le type de résultat du service exposé</typeparam>
        public void RegisterService<TInterface, TFactory>()
            where TFactory : IServiceFactory, new()
        {
            RegisterService<TFactory>(typeof(TInterface).FullName);
        }

        /// <summary>
        /// Enregistre le service à l'aide d'un type résultat alias et renvoi la table de correspondance alias/interface
        /// </summary>
        /// <typeparam name="TFactory">Le type résultat du service exposé</typeparam>
        /// <param name="serviceName">Un alias pour le type du service exposé</param>
        public void RegisterService<TFactory>(string serviceName)
            where TFactory : IServiceFactory, new()
        {
            RegisterService(typeof(TFactory), serviceName);
        }

        /// <summary>
        /// Enregistre le service de type instance et renvoi la table de correspondance type/interface
        /// </summary>
        /// <param name="tinterfaceType">Type de l'interface</param>
        /// <param name="tFactory">Type de l'implémentation de l'interface TInterfaceType</param>
        public void RegisterService(Type tinterfaceType, Type tFactory)
        {
            Check.ArgumentNotNull(tinterfaceType, Errors.SERVICE_TYPE_ISNULL);
            RegisterService(tFactory, tinterfaceType.FullName);
        }

        /// <summary>
        /// Enregistre le service stype et alias et renvoi la table de correspondance type/alias
        /// </summary>
        /// <param name="tFactory">Le type du service</param>
        /// <param name="serviceName">Un alias pour le service exposé</param>
        public void RegisterService(Type tFactory, string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            Check.ArgumentNotNull(tFactory, Errors.SERVICE_TYPE_ISNULL);
            CheckOrStarted();
            ApplicationServiceDescription d = new ApplicationServiceDescription();
            d.Name = serviceName;
            d.Implementation = tFactory.AssemblyQualifiedName;
            _descriptions[d.Name] = d;
        }

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance et renvoi la table de correspondance type/instance
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <param name="instance">Instance du service</param>
        public void RegisterService<TInterface>(TInterface instance)
        {
            CheckOrStarted();
            var rs = CreateServiceInstance<TInterface>(instance);
            rs.Loaded = true;
            _instancesService.Put(rs);
        }

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance, et lui attribut un alias et renvoi la table de correspondance alias/instance
        /// </summary>
        /// <typeparam name="TInterface">Le type de résultat du service exposé</typeparam>
        /// <param name="instance">Instance du service</param>
        /// <param name="serviceName">Alias du service exposé</param>
        public void RegisterService<TInterface>(TInterface instance, string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);

            CheckOrStarted();
            var rs = CreateServiceInstance<TInterface>(instance);
            rs.Name = serviceName;
            rs.Loaded = true;
            _instancesService.Put(rs);
        }

        /// <summary>
        /// Enregistre le service sous forme de type et d'instance, et lui attribut un alias et renvoi la table de correspondance alias/instance
        /// </summary>
        /// <param name="tInterfaceType">Le type d'Interface du service</param>
        /// <param name="instance">L'instance d'implémentation</param>
        public void RegisterService(Type tInterfaceType, object instance)
        {
            CheckOrStarted();
            var rs = CreateServiceInstance(tInterfaceType, instance);
            rs.Loaded = true;
            _instancesService.Put(rs);
        }

        /// <summary>
        /// Enregistre un type de service en tant que factory 
        /// </summary>
        /// <param name="factory">Instance de l'usine</param>
        /// <param name="serviceName">Retourne la clé associé à la factory</param>
        public void RegisterService(IServiceFactory factory, string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();
            var rs = CreateServiceInstance(null, serviceName, factory);
            _instancesService.Put(rs);
        }

        /// <summary>
        /// Enregistre l'instance comme servie commune sous le type definit par  alias 
        /// </summary>
        /// <param name="instance">Instance d'un service</param>
        /// <param name="serviceName">Alias de l'instance</param>
        public void RegisterService(object instance, string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();
            var rs = CreateServiceInstance(null, serviceName, instance);
            _instancesService.Put(rs);
        }

        /// <summary>
        /// Supprime l'ancienne instance
        /// </summary>
        /// <param name="tInterfaceType"></param>
        public void UnRegisterService(Type tInterfaceType)
        {
            Check.ArgumentNotNull(tInterfaceType, Errors.SERVICE_TYPE_ISNULL);
            UnRegisterService(tInterfaceType.FullName);
        }

        /// <summary>
        /// Supprime un type exposé
        /// </summary>
        /// <typeparam name="T"></typeparam>
        public void UnRegisterService<T>()
        {
            UnRegisterService(typeof(T).FullName);
        }

        /// <summary>
        /// Supprime une interface implémentée
        /// </summary>
        /// <param name="serviceName">C'est soit la classe complete avec son namespace, soit une clé définit via IServicesManager.registerServices()</param>
        public void UnRegisterService(string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();
            _instancesService.Remove(CreateServiceInstance(serviceName));
        }
        #endregion

        #region IRunableApplicationService Membres
        #region events IRunableApplicationService Membres
        /// <summary>
        /// Evénement déclenché au démarrage du gestionnaire de service 
        /// </summary>
        public event EventHandler<EventArgs> ApplicationServicesStarted;
        /// <summary>
        /// Vrai si le service a démarré
        /// </summary>
        public bool IsStarted
        {
            get;
            private set;
        }

        /// <summary>
        /// Démarre le service
        /// </summary>
        public void Start(IApplicationServices manager)
        {
            using (LockManager.Lock(_descriptions))
            {
                if (!IsStarted && !_starting)
                {
                    _starting = true;
                    try
                    {
                        _instancesService.Put(CreateServiceInstance<IGlobalEventsManager>(new GlobalEventsManager()));
                        // On charge le description applicatif
                        IEnumerable<ApplicationServiceDescription> descriptions = ApplicationServicesDescriptionLoader.LoadDesctiptionConfiguration(_ConfigurationFileName);      
                        // On les ajoutes au dictionnaire
                        foreach (var description in descriptions)
                        {
                            _descriptions.Add(description.Name,description);
                        }
                        // On charge tous les services marqués AutoStart
                        StartAutoStartServices();
                    }
                    finally
                    {
                        IsStarted = true;
                        _starting = false;
                    }
                }
                if (ApplicationServicesStarted != null)
                    ApplicationServicesStarted(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Démarre tous les services programmés avec l'attribut AutoStart
        /// </summary>
        private void StartAutoStartServices()
        {
            if (_descriptions.Count > 0)
            {
                var sw = new Stopwatch();
                foreach (var description in _descriptions.Values)
                {
                    if (description.AutoStart)
                    {
                        GetService(description.Name);
                    }
                }
            }
        }

        /// <summary>
        /// Arrête un service
        /// </summary>
        public void Stop(IApplicationServices manager)
        {
            if (IsStarted)
            {
                // On renvoie tous les services instanciés
                var list = _instancesService.KeysValues.Where(o => o.Instance is IRunableApplicationService).
                    Select(o => (IRunableApplicationService)o.Instance);
                try
                {
                    foreach (var service in list)
                    {
                        service.Stop(this);
                    }
                }
                finally
                {
                    // Dans le doute je clean tout
                    _instancesService.Clear();
                    // On free en premier lieu les services
                    // Libère les descriptions & les factoryes & les services démarrés
                    _descriptions.Clear();
                }
            }
        }

        /// <summary>
        /// Démarre le service associé à l'interface
        /// </summary>
        /// <param name="serviceName"></param>
        public void StartService(string serviceName)
        {
            GetService(serviceName);
        }

        /// <summary>
        /// Démarre le service associé à l'interface
        /// </summary>
        public void StartService<T>()
        {
            GetService(typeof(T).FullName);
        }

        /// <summary>
        /// Arrête le service associé à l'interface
        /// </summary>
        /// <param name="serviceName">Le nom de l'interface ou un alias de service</param>
        public void StopService(string serviceName)
        {
            Check.ArgumentNotNullOrEmpty(serviceName, "serviceName", Errors.SERVICE_NAME_ISNULLOREMPTY);
            CheckOrStarted();
            ServiceInstance rs = CreateServiceInstance(null, serviceName, null);
            // Si le service est déjà présent
            if (_instancesService.Exists(rs))
            {
                // Si le service existe dans les descriptions
                rs = _instancesService.Get(rs);
                if (_descriptions.ContainsKey(serviceName))
                {
                    _instancesService.Remove(rs);
                }
                else
                {
                    rs.Loaded = false;
                }
                var rs2 = rs.Instance as IRunableApplicationService;
                // Si le service est démarrable
                if (rs2 != null && rs2.IsStarted)
                {
                    // Si le service est démarrable et si le service est démarré
                    rs2.Stop(this);
                }
            }
            else
            {
                // Si on ne trouve pas l'instance alors on regarde si l'instance est instanciable (Il existe dans mes descriptions)
                if (!_descriptions.ContainsKey(serviceName))
                {
                    // Si ce service n'est pas instanciable ( il n'existe pas dans mes déscriptions) alors que je doit l'arreter
                    // on throw une erreur
                    throw new ApplicationServicesException(string.Format(Errors.SERVICE_NOT_FOUND_CAUSE, serviceName),
                        "StopService", Errors.SERVICE_NOT_FOUND_TODO);
                }
            }
        }

        /// <summary>
        /// Arrête le service associé à l'interface
        /// </summary>
        public void StopService<T>()
        {
            StopService(typeof(T).FullName);
        }
        #endregion
        #endregion
    }
}

using System;

namespace Minetec.Common.Services
{
    /// <summary>
    /// Registry of application services, looked up by interface type or by name; each may be
    /// registered as a ready instance or through a factory.
    /// </summary>
    public interface IApplicationServices
    {
        String ConfigurationFileName { get; set; }

        Boolean ServiceExists<T>();
        Boolean ServiceExists(String serviceName);
        Boolean ServiceExists(System.Type tInterfaceType);

        T GetService<T>();
        Object GetService(System.Type serviceType);
        Object GetService(String serviceName);
        T GetService<T>(String serviceName);

        void StartService(String serviceName);
        void StartService<T>();

        void StopService(String serviceName);
        void StopService<T>();

        /// <summary>
        /// The factory type needs a parameterless constructor, so the registry can create the
        /// factory itself.
        /// </summary>
        void RegisterService<TInterface, TFactory>() where TFactory : IServiceFactory, new();
        void RegisterService<TFactory>(String serviceName) where TFactory : IServiceFactory, new();

        /// <summary>
        /// Registers an existing instance instead of a factory, so every lookup returns that same
        /// object.
        /// </summary>
        void RegisterService<TInterface>(TInterface instance);
        void RegisterService<TInterface>(TInterface instance,String serviceName);

        void RegisterService(System.Type tinterfaceType, System.Type tFactory);
        void RegisterService(System.Type tFactory, String serviceName);
 
        void RegisterService(IServiceFactory factory,String serviceName);


        void RegisterService(System.Type tInterfaceType, Object instance);
        void RegisterService(Object instance,String serviceName);

        void UnRegisterService(System.Type tInterface);
        void UnRegisterService<T>();
        void UnRegisterService(String serviceName);

        /// <summary>
        /// Raised once the registered services have been started.
        /// </summary>
        event EventHandler<EventArgs> ApplicationServicesStarted;

    }
}

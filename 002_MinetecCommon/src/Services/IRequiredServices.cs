/*
 * Declares contracts for reaching the application services and for starting and stopping against
 * them.
 */
using System;

namespace Minetec.Common.Services
{
    public interface IRequiredServices
    {
        /// <summary>
        /// A weak reference doesn't keep the services object alive.
        /// </summary>
        WeakReference<IApplicationServices> ApplicationServices { get; set; }
    }

    public interface IRunableApplicationService
    {
        String ConfigurationFileName { get; set; }

        void Start(IApplicationServices manager);
        void Stop(IApplicationServices manager);

        Boolean IsStarted { get; }
    }
}

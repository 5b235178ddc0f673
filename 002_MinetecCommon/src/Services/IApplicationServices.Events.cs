/*
 * Declares a parameterless-data event on the partial application services interface.
 */
using System;

namespace Minetec.Common.Services
{
    public partial interface IApplicationServices
    {
        event EventHandler<EventArgs> ApplicationServicesStarted;

    }
}

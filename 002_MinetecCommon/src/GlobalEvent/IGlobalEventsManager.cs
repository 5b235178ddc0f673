using System;

namespace Minetec.Common.GlobalEvent
{
    /// <summary>Reçoit un événement global.</summary>
    public interface IGlobalWeakHandler
    {
        void Receive(object sender, EventArgs e);
    }

    /// <summary>
    /// Diffusion d'événements à toute l'application : chaque abonné (tenu faiblement) reçoit les
    /// événements dont le type d'arguments est exactement TEventArgs.
    /// </summary>
    public interface IGlobalEventsManager
    {
        void Send(object sender, EventArgs e);
        void Register<TEventArgs>(IGlobalWeakHandler globalWeakHandler) where TEventArgs : EventArgs;
        void Unregister<TEventArgs>(IGlobalWeakHandler globalWeakHandler) where TEventArgs : EventArgs;
        bool Contains<TEventArgs>(IGlobalWeakHandler globalWeakHandler) where TEventArgs : EventArgs;
        int Count<TEventArgs>() where TEventArgs : EventArgs;
    }
}

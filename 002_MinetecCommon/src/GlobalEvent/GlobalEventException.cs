using System;
using Minetec.Common.Properties;

namespace Minetec.Common.GlobalEvent
{
    /// <summary>
    /// Exception levée par le gestionnaire d'évenement globaux
    /// </summary>
    class GlobalEventException : TodoException
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="cause">La cause de l'exception</param>
        /// <param name="failedAction">La méthode ayant "throw" l'exception</param>
        /// <param name="todo">Que faire pour corriger le problème</param>
        public GlobalEventException(string cause, string failedAction, string todo) :
            base(cause, failedAction, todo)
        { }

    }
}

using System;
using Minetec.Common.Properties;

namespace Minetec.Common.Caches
{
    /// <summary>
    /// Exception levé par le LockManager
    /// </summary>
    class LockManagerException : TodoException
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="cause">La cause de l'exception</param>
        /// <param name="failedAction">La méthode ayant "throw" l'exception</param>
        /// <param name="todo">Que faire pour corriger le problème</param>
        public LockManagerException(string cause, string failedAction, string todo) :
            base(cause, failedAction, todo)
        { }
    }
}

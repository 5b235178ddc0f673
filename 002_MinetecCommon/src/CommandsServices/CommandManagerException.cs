using System;
using Minetec.Common.Properties;

namespace Minetec.Common.CommandsServices
{
    /// <summary>
    /// Exception for CommandManager
    /// </summary>
    public class CommandManagerException : TodoException
    {
        /// <summary>
        /// Exception pour le CommandManager
        /// </summary>
        /// <param name="cause">Cause de l'exception</param>
        /// <param name="failedAction">Action</param>
        /// <param name="todo">Todo</param>
        public CommandManagerException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        { }
    }
}

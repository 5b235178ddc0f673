using System;
using Minetec.Common.Properties;

namespace Minetec.DataAccess
{
    /// <summary>
    /// Exception de DataAccess
    /// </summary>
    public class DataAccessException : TodoException
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="cause">Cause d'erreurs</param>
        /// <param name="failedAction">Action en erruer</param>
        /// <param name="todo">Correction proposée</param>
        public DataAccessException(string cause, string failedAction, string todo)
            : base(cause, failedAction, todo)
        {
        }
    }

}// End of namespace Minetec.DataAccess

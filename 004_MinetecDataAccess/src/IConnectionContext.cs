/*
 * Contract for a connection context that exposes database type, server, database name, user name
 * and password as read-only strings, plus a LoadDefault method.
 */
using System;
using Minetec.Common.Services;

namespace Minetec.DataAccess
{
    public interface IConnectionContext
    {
        #region Methods
        void LoadDefault();
        #endregion


        #region Properties
        String DataBaseType { get; }
        String ServerName { get; }
        String DatabaseName { get; }
        String UserName { get; }
        String PassWord { get; }

        #endregion
    }
}

/*
 * Carries one service entry for a cache: its name, its implementation type in two forms, the
 * created object and a loaded flag, all held as plain settable properties.
 */
using Minetec.Common.Caches;

namespace Minetec.Common.Services
{
    using System;

    internal class ServiceInstance : ICacheable
    {
        #region Constants
        internal const string CACHENAME = "ServiceInstanceCache";
        #endregion Constants
        #region Private members
        private Type implementationType;
        private string typeAsString;
        private string name;

        private object instance;

        /// <summary>
        /// Starts false, and only the Loaded setter changes it; nothing here ties it to Instance
        /// being set.
        /// </summary>
        private bool loaded = false;
        #endregion Private members

        /// <summary>
        /// The cache key is the Name, so entries with the same name share a key, and changing Name
        /// changes the key the entry reports.
        /// </summary>
        public object Key
        {
            get { return Name; }
        }
        public string CacheName
        {
            get { return CACHENAME; }
        }

        #region Public properties
        public Type TypeImpl
        {
            get { return implementationType; }
            set { implementationType = value; }
        }
        
        public string TypeAsString
        {
            get { return typeAsString; }
            set { typeAsString = value; }
        }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public object Instance
        {
            get { return instance; }
            set { instance = value; }
        }

        public bool Loaded
        {
            get { return loaded; }
            set { loaded = value; }
        }
        #endregion Public properties
    }
}

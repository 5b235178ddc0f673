/*
 * Holds the settings of one named database connection: name, server, database, database type and
 * credentials. Each setter raises Changed when it alters a value. The string setters trim what
 * they store and compare case-insensitively, so a change of letter case alone updates the value
 * silently. Once the name is "System" or "Default", the Name property can no longer be changed.
 * Clone copies every field without running any setter.
 */
using System;
using System.ComponentModel;

namespace Minetec.DataAccess
{
    internal class DataAccessDescription : IDataAccessDescription
    {
        #region private fields
 
        /// <summary>
        /// Fields start as empty strings rather than null because the setters call ToUpper on the
        /// stored value.
        /// </summary>
        private string _Name = "";
        private string _ServerName = "";
        private string _DatabaseName = "";
        private IDataBaseType _DatabaseType = IDataBaseType.Unknown;
        private string _UserName = "";
        private string _Password = "";

        #endregion

        #region constructeurs

        public DataAccessDescription()
        {
            _Name = "";
            _ServerName = "";
            _DatabaseName = "";
            _DatabaseType = IDataBaseType.Unknown;
            _UserName = "";
            _Password = "";
        }

        #endregion

        #region Public Properties

        [Description("Nom d'une description")]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                // Once the stored name is "System" or "Default" in any case, every later
                // assignment is ignored, yet assigning one of those names to another name is
                // allowed.
                if (!IsNameReserved())
                {
                    // The untrimmed new value is compared with the trimmed stored one, so "Main"
                    // to "main" stores "main" without Changed, while "Main" to "Main " raises
                    // Changed and stores "Main"; a null value throws NullReferenceException here.
                    if (_Name.ToUpper() != value.ToUpper())
                    {
                        _Name = value.Trim();
                        OnChange();
                    }
                    else
                        _Name = value.Trim();
                }
            }
        }
        [Minetec.Common.Configurable(true, IDataBaseType.Unknown)]
        [Description("Type de la base de données")]
        public IDataBaseType DatabaseType
        {
            get
            {
                return _DatabaseType;
            }
            // Raises Changed on every assignment, even when the type is the same.
            set
            {
                _DatabaseType = value;
                OnChange();
            }
        }
        [Description("Nom du serveur (ou l'adresse ip du serveur)")]
        [Minetec.Common.Configurable(true, "")]
        public string ServerName
        {
            get
            {
                return _ServerName;
            }
            set
            {
                // Same rule as Name: case-only changes are stored trimmed without Changed, and a
                // null value throws NullReferenceException.
                if (_ServerName.ToUpper() != value.ToUpper())
                {
                    _ServerName = value.Trim();
                    OnChange();
                }
                else
                    _ServerName = value.Trim();
            }
        }
        [Description("Nom de la base de données")]
        [Minetec.Common.Configurable(true, "")]
        public string DatabaseName
        {
            get
            {
                return _DatabaseName;
            }
            set
            {
                // Same comparison as ServerName; the unconditional assignment below stores the
                // trimmed value in both cases.
                if (_DatabaseName.ToUpper() != value.ToUpper())
                {
                    _DatabaseName = value.Trim();
                    OnChange();
                }
                _DatabaseName = value.Trim();
            }
        }
        [Description("Utilisateur")]
        [Minetec.Common.Configurable(true, "")]
        public string UserName
        {
            get
            {
                return _UserName;
            }
            set
            {
                if (_UserName.ToUpper() != value.ToUpper())
                {
                    _UserName = value.Trim();
                    OnChange();
                }
                _UserName = value.Trim();
            }
        }
        [Description("Mot de passe")]
        [Minetec.Common.Configurable(true, "")]
        public string Password
        {
            get
            {
                return _Password;
            }
            // Unlike the other strings, the password is kept exactly as given, untrimmed, and
            // Changed fires on every assignment.
            set
            {
                _Password = value;
                OnChange();
            }
        }
 
        #endregion

        #region Events

        public event System.EventHandler Changed;

        #endregion
        /// <summary>
        /// Raises Changed only when at least one handler is attached.
        /// </summary>
        private void OnChange()
        {
            if (Changed != null)
                Changed(this, EventArgs.Empty);
        }

        #region Public Methods

        public bool IsNameReserved()
        {
            // Passing true to string.Compare ignores case, so "SYSTEM" or "default" are reserved
            // too.
            if (string.Compare(_Name,"System",true)==0 || string.Compare(_Name,"Default",true)==0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Private fields are set directly through an object initializer, so no setter runs: no
        /// Changed is raised, the reserved-name check is bypassed, and the copy starts with no
        /// Changed subscribers.
        /// </summary>
        public IDataAccessDescription Clone()
        {
            return new DataAccessDescription { _Name = _Name, _DatabaseType = _DatabaseType, _DatabaseName = _DatabaseName, _Password = _Password, _UserName = _UserName, _ServerName = _ServerName };
        }

        #endregion

    }
}

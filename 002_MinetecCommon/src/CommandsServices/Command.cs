/*
 * Holds the descriptive data of one command as plain settable properties behind the
 * ICommandDescriptor interface, with no logic or validation of its own.
 */
using Minetec.Common.CommandsServices;

namespace Minetec.Common.CommandsServices
{
    internal class Command : ICommandDescriptor
    {
        #region Private members
        private string name;
        /// <summary>
        /// Caption, Hint and ImageUri start as empty strings, whereas Name and ImplementationType
        /// stay null until set, so reading an unset Name gives null rather than an empty string.
        /// </summary>
        private string _Caption = "";
        private string _Hint = "";
        private string implementationType;
        private string _ImageUri = "";
        #endregion Private members

        #region Public properties
        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public string Caption
        {
            get { return _Caption; }
            set { _Caption = value; }
        }

        public string Hint
        {
            get { return _Hint; }
            set { _Hint = value; }
        }

        public string ImplementationType
        {
            get { return implementationType; }
            set { implementationType = value; }
        }

        public string ImageUri
        {
            get { return _ImageUri; }
            set { _ImageUri = value; }
        }
        #endregion Public properties
    }
}

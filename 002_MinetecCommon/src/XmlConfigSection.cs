/*
 * Keeps a named section of configuration parameters in an untyped list, which XmlSerializer reads
 * and writes as a name attribute plus repeated Parameter elements. Parameters are added one at a
 * time or replaced all at once through the array property, then read back by position or by name,
 * ignoring case.
 */
using System;
using System.Collections;
using System.Collections.Generic;

using System.Xml.Serialization;

namespace Minetec.Common
{
    public class XmlConfigSection : IXmlConfigSection
    {
        // Fields
        private String _name;
        private ArrayList _parameters;

        // Properties
        [XmlAttribute("name")]
        public String Name
        {
            get { return _name; }
            set { _name = value; }
        }

        // Constructors
        public XmlConfigSection()
        {
            _parameters = new ArrayList();
        }

        public XmlConfigSection(String Name)
        {
            _parameters = new ArrayList();
            _name = Name;
        }

        // Accessors
        [XmlElement("Parameter")]
        public XmlConfigParameter[] Parameters
        {
            get
            {
                // Each read builds a new array, so changes to the returned array itself do not
                // reach the stored list.
                XmlConfigParameter[] parameters = new XmlConfigParameter[_parameters.Count];
                _parameters.CopyTo(parameters);
                return parameters;
            }

            set
            {
                // A null value leaves the current parameters in place instead of clearing them.
                if (value == null) return;

                XmlConfigParameter[] parameters = (XmlConfigParameter[])value;
                // Clearing first makes an assignment replace the list rather than append to it.
                _parameters.Clear();
                foreach (XmlConfigParameter parameter in parameters)
                    _parameters.Add(parameter);
            }
        }

        public void AddParameter(String name, String value)
        {
            XmlConfigParameter parameter = new XmlConfigParameter(name, value);
            AddParameter(parameter);
        }

        public void AddParameter(XmlConfigParameter parameter)
        {
            _parameters.Add(parameter);
        }

        // Methods
        public int CountParameters()
        {
            return _parameters.Count;
        }

        public virtual IXmlConfigParameter this[int index]
        {
            get
            {
                // An index outside the list makes ArrayList throw, and an element that is not an
                // IXmlConfigParameter comes back as null.
                return _parameters[index] as IXmlConfigParameter;
            }
        }

        public virtual IXmlConfigParameter this[String name]
        {
            get
            {
                IXmlConfigParameter parameter = null;
                // The loop stops at the first match, so a later parameter with the same name is
                // never returned.
                for (int index = 0; index < _parameters.Count; index++)
                {
                    parameter = _parameters[index] as IXmlConfigParameter;
                    if (parameter.Name.ToLower() == name.ToLower())
                    {
                        break;
                    }
                }
                // This second check is needed because a loop with no match leaves the last element
                // in parameter. For example, with "A" and "B", looking up "c" ends holding "B",
                // the check fails, and the method throws.
                if (parameter != null && parameter.Name.ToLower() == name.ToLower())
                    return parameter;
                throw new Exception(String.Format("Le paramètre {0} n'existe pas !", name));
            }
        }
    }
}

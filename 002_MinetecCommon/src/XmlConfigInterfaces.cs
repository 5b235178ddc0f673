/*
 * Declares a configuration file made of named sections that hold name and value parameters,
 * reachable by position or by name. XmlConfigParameter is the parameter class that XmlSerializer
 * writes as a single element with two attributes.
 */
using System;
using System.Xml.Serialization;

namespace Minetec.Common
{
    /// <summary>Fichier de configuration XML fait de sections nommées.</summary>
    public interface IXmlConfig
    {
        string Filename { get; set; }
        void ReadConfigFile(string filename);
        void SaveConfigFile(string filename);
        int CountSections();
        IXmlConfigSection this[int index] { get; }
        IXmlConfigSection this[string name] { get; }
    }

    /// <summary>Section nommée de paramètres.</summary>
    public interface IXmlConfigSection
    {
        string Name { get; set; }
        void AddParameter(string name, string value);
        int CountParameters();
        IXmlConfigParameter this[int index] { get; }
        IXmlConfigParameter this[string name] { get; }
    }

    /// <summary>Paramètre nom / valeur d'une section.</summary>
    public interface IXmlConfigParameter
    {
        string Name { get; set; }
        string Value { get; set; }
    }

    /// <summary>Paramètre écrit sous la forme &lt;Parameter name="" value=""/&gt;.</summary>
    public class XmlConfigParameter : IXmlConfigParameter
    {
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to create each parameter while
        /// reading.
        /// </summary>
        public XmlConfigParameter()
        {
        }

        public XmlConfigParameter(String name, String value)
        {
            Name = name;
            Value = value;
        }

        /// <summary>
        /// XML attribute names are case-sensitive, so a file must spell these exactly as "name" and
        /// "value" to be read back.
        /// </summary>
        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("value")]
        public string Value { get; set; }
    }
}

/*
 * Holds a list of configuration sections and moves it to and from an XML file, with the sections
 * written as repeated Section elements under a Configuration root. Sections are added one by one
 * in code or loaded by ReadConfigFile, which replaces the whole list. They are then looked up by
 * position or by case-insensitive name. Filename is not serialized: it only supplies the default
 * path for the parameterless read and save calls, so it must be set before those are used.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using System.IO;


namespace Minetec.Common
{
    
    
    
    /// <summary>
    /// Event data that carries only a name, which is fixed once the object is constructed.
    /// </summary>
    public class ChangedEventArgs : EventArgs
    {        
        
        private string _name;
        
        public string Name
        {
            get
            {
                return this._name;
            }
            private set
            {
                this._name = value;
            }
        }
        
        public ChangedEventArgs(string name)
        {
            Name = name;
        }
        
    }
    
    /// <summary>
    /// Le Xml Root ici permet de rajouter une tag Balise XML pour capsuler le fichier
    /// </summary>
    [XmlRoot("Configuration")]
    public class XmlConfig : IXmlConfig
    {
        private ArrayList _sections;
        private string _filename;

        public XmlConfig()
        {
            _sections = new ArrayList();
        }

        /// <summary>
        /// Serialization goes through this property: the getter hands out a new array copy, so
        /// editing it leaves the stored list unchanged. The setter clears the list and refills it
        /// from the array, and it ignores null.
        /// </summary>
        [XmlElement("Section")]
        public XmlConfigSection[] Sections
        {
            get
            {
                XmlConfigSection[] a = new XmlConfigSection[_sections.Count];
                _sections.CopyTo(a);
                return(a);
            }
            set
            {
                if (value != null)
                {
                    XmlConfigSection[] aSections = (XmlConfigSection[])value;
                    _sections.Clear();
                    foreach (XmlConfigSection section in aSections)
                        _sections.Add(section);
                }
            }
        }

        public void AddSection(string name)
        {
            XmlConfigSection section = new XmlConfigSection(name);
            AddSection(section);
        }

        public void AddSection(IXmlConfigSection section)
        {
            _sections.Add(section);
        }

        [XmlIgnore]
        public string Filename
        {
            get
            {
                return(_filename);
            }
            set
            {
                _filename = value;
            }
        }

        public void ReadConfigFile()
        {
            ReadConfigFile(_filename);
        }

        /// <summary>
        /// Throws if the file is missing, deserializes into a separate instance, then copies that
        /// instance's sections into a new list, discarding any sections held before.
        /// </summary>
        public void ReadConfigFile(string filename)
        {
            XmlSerializer xmlSContext = new XmlSerializer(typeof(XmlConfig));
            if (!File.Exists(filename))
                throw new Exception(string.Format("Le fichier {0} est introuvable !", filename));
            TextReader reader = new StreamReader(filename);
            XmlConfig xmlConfig = (XmlConfig)xmlSContext.Deserialize(reader);
            reader.Close();
            _sections = new ArrayList();
            for (int i = 0; i < xmlConfig.CountSections(); i++)
                AddSection(xmlConfig[i]);
        }

        public void SaveConfigFile()
        {
            SaveConfigFile(_filename);
        }

        /// <summary>
        /// StreamWriter replaces any existing file, and the file holds the sections only, not the
        /// filename.
        /// </summary>
        public void SaveConfigFile(string filename)
        {
            XmlSerializer xmlSContext = new XmlSerializer(typeof(XmlConfig));
            TextWriter writer = new StreamWriter(filename);
            xmlSContext.Serialize(writer, this);
            writer.Close();
        }

        public int CountSections()
        {
            return _sections.Count;
        }

        /// <summary>
        /// An index outside 0 to CountSections() - 1 makes the ArrayList throw.
        /// </summary>
        public virtual IXmlConfigSection this[int index]
        {
            get
            {
                return ((XmlConfigSection)_sections[index]);
            }
        }

        /// <summary>
        /// Matching ignores case, and when names are duplicated the first match is returned.
        /// </summary>
        public virtual IXmlConfigSection this[string name]
        {
            get
            {
                XmlConfigSection section = null;
                for (int i = 0; i < _sections.Count; i++)
                {
                    section = (XmlConfigSection)_sections[i];
                    if (section.Name.ToLower() == name.ToLower())
                        break;
                }
                // Repeats the comparison because after a full loop without a match, section holds
                // the last item. For sections Db and Log, "log" returns Log, while "x" leaves Log
                // in section, fails this test and throws. An empty list leaves section null and
                // also throws.
                if (section != null && section.Name.ToLower() == name.ToLower())
                   return (section);
                else
                    throw new Exception(string.Format("La section {0} n'existe pas !", name));
            }
        }
    
    }
}

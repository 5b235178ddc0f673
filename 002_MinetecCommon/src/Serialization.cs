using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using Minetec.Common.Cryptography;

namespace Minetec.Common
{
    /// <summary>Lit une configuration depuis un fichier ou un flux.</summary>
    public interface IConfigurationLoader<T>
    {
        T LoadFile(string fileName);
        T LoadStream(Stream stream);
    }

    /// <summary>Écrit et relit un objet dans un flux ou un fichier.</summary>
    public interface ISerializer<T>
    {
        void Serialize(Stream stream, T item);
        T Deserialize(Stream stream);
        void Save(string fileName, T item);
        T Load(string fileName);
    }

    /// <summary>
    /// Base des sérialiseurs XML : Save/Load passent par un fichier, SaveFormating écrit le XML indenté,
    /// SaveFormatingWithCrypt l'écrit chiffré par CryptoHelper.EncryptValue (relu par DecryptValue).
    /// </summary>
    public abstract class SerializerBase<T> : ISerializer<T>
    {
        public abstract void Serialize(Stream stream, T item);

        /// <summary>Les sérialiseurs sans chiffrement ignorent withScrypt.</summary>
        public virtual void Serialize(Stream stream, T item, bool withScrypt)
        {
            Serialize(stream, item);
        }

        public abstract T Deserialize(Stream stream);

        public virtual void Save(string fileName, T item)
        {
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                Serialize(fs, item);
        }

        public virtual T Load(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                return Deserialize(fs);
        }

        protected void SaveFormating(Stream stream, XElement root)
        {
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false), CloseOutput = false };
            using (var writer = XmlWriter.Create(stream, settings))
                root.Save(writer);
        }

        protected void SaveFormatingWithCrypt(Stream stream, XElement root)
        {
            var writer = new StreamWriter(stream, new UTF8Encoding(false));
            writer.Write(CryptoHelper.EncryptValue(root.ToString(SaveOptions.DisableFormatting)));
            writer.Flush();
        }
    }
}

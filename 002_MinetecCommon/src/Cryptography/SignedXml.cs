/*
 * Signs XML documents with a secret key and checks those signatures, storing the signature as an
 * attribute on the root element. GetSignature takes that attribute off and hashes the root's
 * OuterXml, as UTF-16 bytes, with SecretMD5.ComputeHash and the key. It then puts the attribute
 * back and returns the hash in Base64. Sign writes that value into the attribute; IsSigned
 * recomputes it and compares it with the stored one.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.IO;
using System.Security.Cryptography;

namespace Minetec.Common.Cryptography
{
    public static class SignedXml
    {
        /// <summary>
        /// Name of the root attribute that holds the signature. Leaving it out of the hashed XML
        /// lets signing and checking produce the same value.
        /// </summary>
        private static string C_S = "Minetec_Signature";

        private static XmlAttribute GetNodeSignature(XmlDocument document)
        {
            if (document.DocumentElement != null)
                return (XmlAttribute)document.DocumentElement.Attributes.GetNamedItem(C_S);
            else
                return null;
        }
        private static string GetSignature(XmlDocument document, byte[] secretKey)
        {
            XmlElement EL = document.DocumentElement;
            if (EL == null)
                return string.Empty;
            XmlAttribute XASig = GetNodeSignature(document);
            if (XASig != null)
            {
                EL.Attributes.Remove(XASig);
            }
            // A root with nothing but the signature attribute counts as empty. The attribute is
            // put back and an empty string is returned, which Sign and IsSigned treat as failure.
            if (EL.Attributes.Count == 0 && EL.ChildNodes.Count == 0)
            {
                if (XASig != null)
                    EL.Attributes.Append(XASig);
                return string.Empty;
            }
            byte[] data;
            // Any change to the root's name, attributes, children or text changes OuterXml, and so
            // the hash.
            data = SecretMD5.ComputeHash(Encoding.Unicode.GetBytes(EL.OuterXml), secretKey);
            if (XASig != null)
            {
                EL.Attributes.Append(XASig);
            }
            return Convert.ToBase64String(data);
        }

        private static string ReadSignature(XmlDocument document)
        {
            XmlAttribute XASig = GetNodeSignature(document);
            if (XASig != null)
                return XASig.Value;
            else
                return string.Empty;
        }
        private static XmlDocument ReadXmlDocument(string fileName)
        {
            XmlDocument XDoc = new XmlDocument();
            XDoc.Load(fileName);
            return XDoc;
        }
        /// <summary>
        /// Retourne True si le document est signer avec la clef secrete
        /// </summary>
        public static bool IsSigned(this XmlDocument document, byte[] secretKey)
        {
            Check.ArgumentNotNull(document, "document");
            string sig = ReadSignature(document);
            // A missing or empty stored signature returns false before any hash is computed.
            return !string.IsNullOrEmpty(sig) && GetSignature(document, secretKey) == sig;
        }
        /// <summary>
        /// Retourne True si le fichier est signer avec la clef secrete
        /// </summary>
        public static bool IsSigned(string fileName, byte[] secretKey)
        {
            if (File.Exists(fileName))
                return IsSigned(ReadXmlDocument(fileName), secretKey);
            else
                return false;
        }
        /// <summary>
        /// Signe le document avec la clef secrete
        /// </summary>
        public static XmlDocument Sign(this XmlDocument document, byte[] secretKey)
        {
            // Returns null without changes when the document has no nodes or GetSignature returns
            // an empty string.
            if (!document.HasChildNodes)
                return null;
            string signature = GetSignature(document, secretKey);
            if (string.IsNullOrEmpty(signature))
                return null;
            XmlAttribute XASig = GetNodeSignature(document);
            if (XASig == null)
                XASig = document.DocumentElement.Attributes.Append(document.CreateAttribute(C_S));
            XASig.Value = signature;
            return document;
        }
        /// <summary>
        /// Signe le fichier avec la clef secrete
        /// </summary>
        public static XmlDocument Sign(string filename, string signedFilename, byte[] secretKey)
        {
            // The signed copy is saved only when signing succeeded; the source file is left as it
            // was.
            XmlDocument XDoc = Sign(ReadXmlDocument(filename), secretKey);
            if (XDoc != null)
                XDoc.Save(signedFilename);
            return XDoc;
        }
    }


}

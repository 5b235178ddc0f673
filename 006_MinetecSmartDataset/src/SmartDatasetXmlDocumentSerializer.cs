/*
 * Writes a dataset tree into an XmlDocument and rebuilds one from it. Serialize places the data
 * under a Data element and tags the container with the schema path and signature. RSerialize then
 * emits one element per dataset and per non-default field. Deserialize first resolves a schema
 * from its argument, a .xsch file or an embedded XML Schema. It then hands the first record under
 * Data to RDeserialize, which either follows that schema or, when the schema is empty, infers
 * fields and child datasets from the shape of the elements.
 */
using System;
using System.Xml;
using System.Diagnostics;
using System.IO;
using Minetec.Common;


namespace Minetec.SmartDataset
{
    public class SmartDatasetXmlDocumentSerializer
    {
        /// <summary>
        /// Emits one element named after the dataset, under dataNode and in the document element's
        /// namespace. It then adds one child element for each field whose value differs from its
        /// default, so fields left at their default are absent from the XML. Dataset and field
        /// names must be valid XML names, or CreateElement throws.
        /// </summary>
        private static void RSerialize(XmlDocument xmlDocument, XmlNode dataNode, ISmartDataset smartDataset, SmartDataset.XmlMode xmlMode, string dataUri, bool rootOnly)
        {
            XmlNode xmlNode = xmlDocument.CreateElement(smartDataset.Name, xmlDocument.DocumentElement.NamespaceURI);
            dataNode.AppendChild(xmlNode);

            foreach (ISmartData SD in smartDataset.Fields.NotDefaultValue)
            {
                XmlNode tempNode = xmlDocument.CreateElement(SD.Name, xmlDocument.DocumentElement.NamespaceURI);
                xmlNode.AppendChild(tempNode);
                if (dataUri != string.Empty && SD.DataType.sdType == SDType.ImageDataType)
                    // sdType traité spécialement, on ne sauvegarde pas un array de bytes mais un nom de fichier
                    // si dataUri est vide, on ne sauvegarde pas le sdType
                    tempNode.AppendChild(xmlDocument.CreateTextNode(dataUri + SD.Uri));
                else
                    // sauvegarde standard
                {
                    try
                    {
                        // Integer fields holding an extreme value are reset to zero in the dataset
                        // itself before writing, so serializing changes the in-memory data: an
                        // Int32 field at Int32.MaxValue is written as 0 and stays 0 afterwards.
                        // Any error raised in this block is ignored.
                        if (SD.DataType.sdType == SDType.Int32 || SD.DataType.sdType == SDType.Int64)
                        {
                            if (SD.Value.GetType().UnderlyingSystemType.Name == "Int32" && ((int)SD.Value >= Int32.MaxValue || (int)SD.Value <= Int32.MinValue))
                                ((ISmartDataAdmin)SD).InternalSetValue(0, false);
                            else if (SD.Value.GetType().UnderlyingSystemType.Name == "Int64" && ((long)SD.Value >= Int64.MaxValue || (long)SD.Value <= Int64.MinValue))
                                ((ISmartDataAdmin)SD).InternalSetValue(0, false);
                            else if (SD.Value.GetType().UnderlyingSystemType.Name == "Double" && (double.IsInfinity((double)SD.Value) || double.IsNaN((double)SD.Value)))
                                ((ISmartDataAdmin)SD).InternalSetValue(0.0, false);
                        }
                    }
                    catch 
                    {
                    }

                    try
                    {
                        // A conversion failure is rethrown as a plain Exception whose message
                        // carries the field Uri; the original exception is not kept as the inner
                        // exception.
                        string sXMLValue = SmartDataHelper.SDTypeToXMLType(SD.DataType.sdType, SD.Value);
                        tempNode.AppendChild(xmlDocument.CreateTextNode(sXMLValue));
                    }
                    catch(Exception e)
                    {
                        string msg = string.Format("Erreur de sérialisation d'un SmartData uri={0} message={1}", SD.Uri, e.Message );
                        throw new Exception(msg); 
                    }
                }
                // Serialize always passes xmoSchema and the recursion passes the mode on
                // unchanged, so the CSType attribute is never written through this class.
                if (xmlMode == SmartDataset.XmlMode.xmoCSType)
                {
                    XmlAttribute xmlAttr = xmlDocument.CreateAttribute("CSType");
                    xmlAttr.Value = 0.ToString();
                    tempNode.Attributes.Append(xmlAttr);
                }
            }

            // Children are written with an empty dataUri and rootOnly set to false. Image fields
            // below the top level are therefore written as values, and rootOnly only limits the
            // first level. The loop casts each child to the concrete SmartDataset.
            if (!rootOnly)
            {
                foreach (SmartDataset sd in smartDataset.Childs)
                {
                        RSerialize(xmlDocument, xmlNode, sd, xmlMode, "", false); 
                }
            }
        }

        /// <summary>
        /// Fills smartDataset from xmlNode. Without a schema, the structure is inferred from the
        /// elements. With a schema, the complex type named after the element decides which child
        /// elements are read and how their text converts, and elements it does not declare are
        /// skipped.
        /// </summary>
        private static void RDeserialize(ISmartDataset smartDataset, XmlNode xmlNode)
        {
            smartDataset.Name = xmlNode.Name;
            if (smartDataset.Schema.Empty)
            {
                // pas de schéma
                if (xmlNode.ChildNodes != null)
                    foreach (XmlNode node in xmlNode.ChildNodes)
                    {
                        // Inference by shape: an Age element with text 42 becomes field Age, an
                        // empty Note element becomes field Note holding an empty string, and an
                        // Addr element containing a City element becomes child dataset Addr, read
                        // recursively. Any attribute on a text element is taken as the CSType
                        // attribute, read as an SDType number.
                        if (node.HasChildNodes)
                            if (node.FirstChild.NodeType == XmlNodeType.Text)
                            {
                                if (node.Attributes.Count > 0)
                                {
                                    smartDataset.Add(node.Name, SmartDataHelper.ConvertTosdTypeValue((SDType)System.Convert.ToInt32(node.Attributes["CSType"].Value.ToString()), node.FirstChild.Value));
                                }
                                else
                                    smartDataset.Add(node.Name, node.FirstChild.Value);
                            }
                            else
                            {
                                    SmartDataset smartDatasetChild = new SmartDataset();
                                    smartDatasetChild.Name = node.Name;
                                    smartDataset.Childs.Add(smartDatasetChild);
                                    RDeserialize(smartDatasetChild, node);
                            }
                        else
                        {
                            smartDataset.Add(node.Name, "");
                        }
                    }
            }
            else
            {
                // schéma
                if (xmlNode.HasChildNodes)
                {
                    ISmartDataComplexType comp = smartDataset.Schema[xmlNode.Name];
                    if (comp != null)
                    {
                        foreach (XmlNode node in xmlNode.ChildNodes)
                        {
                                ISmartDataType type = comp[node.Name];
                                if (type != null)
                                {
                                    if (type.sdType != SDType.ComplexType)
                                    {
                                        // The field is fetched from the dataset rather than
                                        // created, so the dataset must already expose it under the
                                        // element name. A text that fails to convert is only
                                        // reported to Debug and leaves the field unchanged, and an
                                        // empty element gets the type's Default.
                                        SmartData SD = (SmartData)(smartDataset[node.Name]);
                                        // on regarde si la valeur est nulle avant l'assignation (element de la forme <res /> et non <res></res)
                                        if (node.ChildNodes[0] != null)
                                        {
                                            try
                                            {
                                                SD.InternalSetValue(SmartDataHelper.XMLTypeToSDType(type.sdType, node.ChildNodes[0].Value), false);
                                            }
                                            catch (Exception e)
                                            {
                                                Debug.Print("Erreur d'assignation sur {0} message {1} ", SD.Uri, e.Message );
                                            }
                                        }
                                        else
                                            SD.InternalSetValue(type.Default, false);
                                    }
                                    else
                                    {
                                        // A nested complex element becomes a new child dataset
                                        // that shares the parent's schema, and it looks up its own
                                        // complex type by its element name.
                                        SmartDataset smartDatasetChild = new SmartDataset(node.Name, smartDataset.Schema);
                                        smartDataset.Childs.Add(smartDatasetChild);
                                        RDeserialize(smartDatasetChild, node);
                                    }
                                }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// With no target node, the document's ChildNodes[1] is the container; in the document
        /// built by Copy, index 0 is the XML declaration and index 1 is the Document element. The
        /// container receives SchemaPathName and SchemaSignature attributes and a new Data element
        /// that holds the record. With a target node, the record goes straight under it and no
        /// attributes are added.
        /// </summary>
        public static void Serialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataset smartDataset, string dataUri, bool rootOnly)
        {
            if (xmlNode == null)
            {
                XmlNode Nd = xmlDocument.ChildNodes[1];

                if (!string.IsNullOrEmpty(smartDataset.SchemaPathName))
                {
                    XmlAttribute xmlAttr = xmlDocument.CreateAttribute("SchemaPathName");
                    xmlAttr.Value = smartDataset.SchemaPathName;
                    Nd.Attributes.Append(xmlAttr);
                 }
                if(smartDataset.Schema!=null)
                {
                    XmlAttribute xmlAttr = xmlDocument.CreateAttribute("SchemaSignature");

                    xmlAttr.Value = SmartSchemaHelper.GetSmartSchemaSign64(smartDataset.Schema);
                    Nd.Attributes.Append(xmlAttr);
                }

                xmlNode = xmlDocument.CreateElement("Data", xmlDocument.DocumentElement.NamespaceURI);
                Nd.AppendChild(xmlNode);
            }
            RSerialize(xmlDocument, xmlNode, smartDataset, SmartDataset.XmlMode.xmoSchema, dataUri, rootOnly);
        }

        public static ISmartDataset Deserialize(XmlDocument xmlDocument, XmlNode xmlNode)
        {
            return Deserialize(xmlDocument, xmlNode, null);
        }

        /// <summary>
        /// Schema precedence: an explicit schema wins. Otherwise, a .xsch file named by the
        /// SchemaPathName attribute is loaded if it exists. An embedded xs:schema element replaces
        /// it when no file was found or when the file schema's signature differs from the stored
        /// SchemaSignature, so a file signing as A against a stored B yields the embedded schema.
        /// With neither a file nor an embedded schema, the schema stays null.
        /// </summary>
        public static ISmartDataset Deserialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartSchema schema)
        {
            // récupère le schéma sur le disque filtré sur le nom définit dans l'élément data ou la chaine vide si le schématique est passé en paramêtre
            ISmartSchema sCH = null;
            XmlNodeList nodeList = xmlDocument.GetElementsByTagName("Document");
            string datasetName = "";
            if (nodeList.Count > 0 && nodeList[0].Attributes["SchemaPathName"] != null)
                datasetName = nodeList[0].Attributes["SchemaPathName"].Value;
            string datasetSchemaSign = "";
            if (nodeList.Count > 0 && nodeList[0].Attributes["SchemaSignature"] != null)
                datasetSchemaSign = nodeList[0].Attributes["SchemaSignature"].Value;

            if (schema == null)
            {
                // schéma en non tag
                if (datasetName != "")
                {
                    string fn = FileHelper.GetFullNameFile(datasetName, ".xsch");
                    if (File.Exists(fn))
                        sCH = SmartSchemaXmlSerializer.Load(fn);
                }

                if (schema == null)
                {
                    // schéma en tag
                    XmlNodeList nl = xmlDocument.GetElementsByTagName("schema", "http://www.w3.org/2001/XMLSchema");
                    if (nl.Count != 0)
                    {
                        ISmartSchema s = SmartSchemaXmlDocumentSerializer2.Deserialize(xmlDocument, nl[0]);
                        // on récupère le schéma en tag s'il n'y a rien en non tag ou si les signatures sont différentes
                        if (sCH == null || SmartSchemaHelper.GetSmartSchemaSign64(sCH) != datasetSchemaSign)
                            sCH = s;
                    }
                }
            }
            else
            {
                // schéma imposé
                sCH = schema;
            }

            // récupère les données
            SmartDataset retSD = null;
            // The root record is the first child element of the first Data element, and an empty
            // Data element yields a dataset named Empty. The schema path and signature read above
            // are stored on the result, so a later Serialize writes them back.
            XmlNodeList nodeData = xmlDocument.GetElementsByTagName("Data");

            if (nodeData != null)
            {
                // With no Data element, the second child node of the document, or the document
                // element when there is no second child, is read as the root record.
                if (nodeData.Count == 0 && xmlDocument.ChildNodes != null)
                {
                    XmlNode rootNode = xmlDocument.ChildNodes.Count > 1 ? xmlDocument.ChildNodes[1] : xmlDocument.DocumentElement;
                    retSD = new SmartDataset(rootNode.Name, sCH);
                    RDeserialize(retSD, rootNode);
                }
                else if (nodeData[0].ChildNodes != null)
                {
                    if (nodeData[0].ChildNodes.Count == 0)
                        retSD = new SmartDataset("Empty", sCH);
                    else
                    {
                        retSD = new SmartDataset(nodeData[0].ChildNodes[0].Name, sCH);
                        RDeserialize(retSD, nodeData[0].ChildNodes[0]);
                    }
                }
                ((SmartDataset)retSD).SchemaPathName = datasetName;
                ((SmartDataset)retSD).SchemaSignature = datasetSchemaSign;
            }
            else
            {
                retSD = new SmartDataset("Empty", sCH);
            }
            return retSD;
        }
    }
}

/*
 * Turns an XML Schema document into an ISmartSchema: each top-level element becomes a complex
 * type, and each element in its sequence becomes a typed field with facets, defaults, occurrence
 * bounds and annotations. Before reading, Deserialize rewrites the XmlDocument in place in a fixed
 * order. CheckcomplexType turns 'all' and 'attribute' content into sequences. CheckXmlDocument
 * adds the Document/Data/Header scaffolding when it is absent, and CheckSequences turns unresolved
 * refs into string fields and lifts inline complex types to the top level. The reading pass then
 * walks the normalized tree, calling the Deserialize*Annotation and DeserializeSimpleType helpers,
 * while every helper shares the static Prefix and NamespaceURI set at the start of Deserialize.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using Minetec.Common.Properties;
using Minetec.SmartDataset;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// All members are static and the constructor is empty, so an instance carries no state;
    /// callers use SmartSchemaXsdDocument.Deserialize directly.
    /// </summary>
    public class SmartSchemaXsdDocument
    {
        /// <summary>
        /// Schema prefix used both to find schema nodes by qualified tag name and to build new
        /// nodes; Deserialize resets it to "xsd", or to "xs" when no "xsd:schema" element exists,
        /// so every later helper uses the prefix of the document being read.
        /// </summary>
        public static string Prefix = "xsd";
        /// <summary>
        /// Namespace given to every schema node the helpers create; Deserialize overwrites it with
        /// the namespace of the document element, so generated nodes land in the same namespace as
        /// the source schema.
        /// </summary>
        public static string NamespaceURI = "http://www.w3.org/2001/XMLSchema";

        public SmartSchemaXsdDocument()
        {
        }

        #region Deserialize

        /// <summary>
        /// Reads a simpleType node whose first child must be a restriction. The base attribute must
        /// carry the simpleType node's own prefix; for example base="xsd:int" under an "xsd" node
        /// passes, and its local part "int" is mapped to an SDType. Each facet child must be
        /// prefixed, because an unprefixed name such as "minLength" does not start with ":". Each
        /// facet must also have a value attribute. Only the five facets in the switch are accepted,
        /// and any other facet throws TD0016.
        /// </summary>
        public static void DeserializeSimpleType(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType simpleType)
        {
            XmlNode restrictionNode;
            XmlNode facetValueNode;


            if (xmlNode.ChildNodes[0].LocalName != "restriction")
                throw new TreeDataException(Errors.TD0013);

            restrictionNode = xmlNode.ChildNodes[0];

            XmlNode baseFacetValueNode = restrictionNode.Attributes.GetNamedItem("base");
            if (baseFacetValueNode == null)
                throw new TreeDataException(Errors.TD0014);

            // The check uses the prefix of the simpleType node itself, not the static Prefix, so
            // the base type must be written with the same prefix as its enclosing element.
            if (!baseFacetValueNode.Value.ToString().StartsWith(xmlNode.Prefix + ":"))
                throw new ArgumentException(Errors.TD0012);

            // Split(':')[1] keeps only the local type name, so "xsd:decimal" passes "decimal" to
            // the type mapper.
            simpleType.sdType = SmartDataHelper.XMLTypeNameToSDType(baseFacetValueNode.Value.ToString().Split(':')[1]);

            foreach (XmlNode facetNode in restrictionNode.ChildNodes)
            {
                if (!facetNode.Name.StartsWith(facetNode.Prefix + ":"))
                    throw new ArgumentException(Errors.TD0012);

                facetValueNode = facetNode.Attributes.GetNamedItem("value");
                if (facetValueNode == null)
                    throw new TreeDataException(Errors.TD0015);

                switch (facetNode.Name.Split(':')[1])
                {
                    case "minLength":
                        // Length facets are read as XML integers, and range facets as XML doubles;
                        // a malformed value makes XmlConvert throw a FormatException.
                        simpleType.MinLength = XmlConvert.ToInt32(facetValueNode.Value);
                        break;
                    case "maxLength":
                        simpleType.MaxLength = XmlConvert.ToInt32(facetValueNode.Value);
                        break;
                    case "minInclusive":
                        simpleType.MinInclusive = XmlConvert.ToDouble(facetValueNode.Value);
                        break;
                    case "maxInclusive":
                        simpleType.MaxInclusive = XmlConvert.ToDouble(facetValueNode.Value);
                        break;
                    case "pattern":
                        simpleType.Pattern = facetValueNode.Value;
                        break;
                    default:
                        throw new TreeDataException(Errors.TD0016);

                }
            }
        }

        /// <summary>
        /// Fills a field's descriptive data from an annotation node. Only the last appinfo child is
        /// used, since the loop keeps overwriting appInfoNode, and a missing appinfo leaves the
        /// field unchanged. Inside appinfo the children are read by position. Child 0 must be
        /// SmartDataType with a Summary. Child 1 must be DefinedRule, and child 2 must be
        /// ChangedRule. Each of those two needs a Summary and a first child whose value becomes the
        /// rule text. An optional child 3 named ExtraDatas supplies SmartKey entries.
        /// </summary>
        public static void DeserializeAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType simpleType)
        {
            XmlNode appInfoNode = null;
            XmlNode attribNode;
            foreach (XmlNode NodeAnnotationChild in xmlNode.ChildNodes)
            {
                if (NodeAnnotationChild.LocalName == "appinfo")
                    appInfoNode = NodeAnnotationChild;
            }
            if (appInfoNode == null)
                return;
            if (appInfoNode.ChildNodes[0].LocalName != "SmartDataType")
                throw new TreeDataException(String.Format(Errors.TD0030, "SmartDataType"));

            attribNode = appInfoNode.ChildNodes[0].Attributes.GetNamedItem("Summary");
            if (attribNode == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "Summary"));

            simpleType.Summary = attribNode.Value;

            if (appInfoNode.ChildNodes[1].LocalName != "DefinedRule")
                throw new TreeDataException(String.Format(Errors.TD0030, "DefinedRule"));

            attribNode = appInfoNode.ChildNodes[1].Attributes.GetNamedItem("Summary");
            if (attribNode == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "Summary"));

            simpleType.DefinedRuleSummary = attribNode.Value;

            // The rule body is the value of the first child node, such as a CDATA section; an
            // element with no children is rejected instead of being read as an empty rule.
            if (appInfoNode.ChildNodes[1].FirstChild == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "CData"));

            simpleType.DefinedRule = appInfoNode.ChildNodes[1].FirstChild.Value;

            if (appInfoNode.ChildNodes[2].LocalName != "ChangedRule")
                throw new TreeDataException(String.Format(Errors.TD0030, "ChangedRule"));

            attribNode = appInfoNode.ChildNodes[2].Attributes.GetNamedItem("Summary");
            if (attribNode == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "Summary"));

            simpleType.ChangedRuleSummary = attribNode.Value;

            if (appInfoNode.ChildNodes[2].FirstChild == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "CData"));

            simpleType.ChangedRule = appInfoNode.ChildNodes[2].FirstChild.Value;

            // ExtraDatas is optional and must sit in position 3. It may carry keys in two forms,
            // attributes on itself and SmartKey child elements, and both forms add to the same
            // SmartKeys collection.
            if (appInfoNode.ChildNodes.Count > 3)
            {
                if (appInfoNode.ChildNodes[3].LocalName == "ExtraDatas")
                {
                    ISmartKey item = null;
                    // In the attribute form, DataLinkName starts a new key and MasterKeyUri
                    // attaches to the most recent key. A MasterKeyUri seen before any DataLinkName
                    // is ignored. Because XML forbids repeated attribute names, this form yields
                    // at most one key.
                    foreach (XmlAttribute attribute in appInfoNode.ChildNodes[3].Attributes)
                    {
                        switch (attribute.Name)
                        {
                            case "DataLinkName":
                                item = new SmartKey { DataLinkName = attribute.Value };
                                simpleType.SmartKeys.Add(item);
                                break;
                            case "MasterKeyUri":
                                if (item != null)
                                    item.MasterKeyUri = attribute.Value;
                                break;
                            default:
                                continue;
                        }
                    }
                    XmlNode ndDataLinkNames = appInfoNode.ChildNodes[3];
                    // Each SmartKey child adds a further key. DataLinkName is read without a null
                    // check, so every SmartKey child is expected to carry it. MasterKeyUri is
                    // optional.
                    foreach (XmlNode ndDataLinkName in ndDataLinkNames.ChildNodes)
                    {
                        if (ndDataLinkName.LocalName == "SmartKey")
                        {
                            item = new SmartKey { DataLinkName = ndDataLinkName.Attributes["DataLinkName"].Value };
                            simpleType.SmartKeys.Add(item);

                            if (ndDataLinkName.Attributes["MasterKeyUri"] != null)
                                item.MasterKeyUri = ndDataLinkName.Attributes["MasterKeyUri"].Value;
                        }
                    }

                }
            }
        }

        /// <summary>
        /// Counterpart of DeserializeAnnotation for a complex type. The last appinfo is used, and a
        /// missing appinfo leaves the type unchanged. Child 0 must be SmartDataComplexType with a
        /// Summary, which is the shape CreateAnnotation and the Create*Schema methods emit. An
        /// optional ExtraDatas in position 1 adds SmartKey entries in the same two forms as for
        /// fields.
        /// </summary>
        public static void DeserializeComplexAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataComplexType complexType)
        {
            XmlNode appInfoNode = null;
            XmlNode attribNode;
            foreach (XmlNode NodeAnnotationChild in xmlNode.ChildNodes)
            {
                if (NodeAnnotationChild.LocalName == "appinfo")
                    appInfoNode = NodeAnnotationChild;
            }
            if (appInfoNode == null)
                return;

            if (appInfoNode.ChildNodes[0].LocalName != "SmartDataComplexType")
                throw new TreeDataException(String.Format(Errors.TD0030, "SmartDataComplexType"));

            attribNode = appInfoNode.ChildNodes[0].Attributes.GetNamedItem("Summary");
            if (attribNode == null)
                throw new TreeDataException(String.Format(Errors.TD0030, "Summary"));

            complexType.Summary = attribNode.Value;

            if (appInfoNode.ChildNodes.Count > 1)
            {
                if (appInfoNode.ChildNodes[1].LocalName == "ExtraDatas")
                {
                    ISmartKey item = null;
                    // As in DeserializeAnnotation, a MasterKeyUri attribute attaches only to a key
                    // already started by a DataLinkName attribute.
                    foreach (XmlAttribute attribute in appInfoNode.ChildNodes[1].Attributes)
                    {
                        switch (attribute.Name)
                        {
                            case "DataLinkName":
                                item = new SmartKey { DataLinkName = attribute.Value };
                                complexType.SmartKeys.Add(item);
                                break;
                            case "MasterKeyUri":
                                if (item != null)
                                    item.MasterKeyUri = attribute.Value;
                                break;
                            default:
                                continue;
                        }
                    }
                    XmlNode ndDataLinkNames = appInfoNode.ChildNodes[1];
                    // Child SmartKey elements each add a key; DataLinkName is read without a null
                    // check.
                    foreach (XmlNode ndDataLinkName in ndDataLinkNames.ChildNodes)
                    {
                        if (ndDataLinkName.LocalName == "SmartKey")
                        {
                            item = new SmartKey { DataLinkName = ndDataLinkName.Attributes["DataLinkName"].Value };
                            complexType.SmartKeys.Add(item);

                            if (ndDataLinkName.Attributes["MasterKeyUri"] != null)
                                item.MasterKeyUri = ndDataLinkName.Attributes["MasterKeyUri"].Value;
                        }
                    }

                }
            }
        }

        /// <summary>
        /// Reads schema-level metadata from the last appinfo under the schema's annotation. Every
        /// appinfo child must be a SmartSchema element, and only its first attribute is examined,
        /// so each setting sits in its own SmartSchema element. That is the layout
        /// CreateAnnotationSchema produces: one element each for Name, Summary and Language.
        /// </summary>
        public static void DeserializeSchemaAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartSchema schema)
        {
            XmlNode appInfoNode = null;
            XmlNode attribNode;
            foreach (XmlNode NodeAnnotationChild in xmlNode.ChildNodes)
            {
                if (NodeAnnotationChild.LocalName == "appinfo")
                    appInfoNode = NodeAnnotationChild;
            }
            if (appInfoNode == null)
                return;

            foreach (XmlNode ndSmartSchema in appInfoNode.ChildNodes)
            {
                if (ndSmartSchema.LocalName != "SmartSchema")
                    throw new TreeDataException(String.Format(Errors.TD0030, "SmartSchema"));

                // Only Attributes[0] is considered, so any further attributes on the same
                // SmartSchema element are never read.
                attribNode = ndSmartSchema.Attributes[0];
                if (attribNode == null)
                    throw new TreeDataException(String.Format(Errors.TD0030, "Name, Summary, Language"));

                switch (attribNode.Name)
                {
                    // Name and Language are set through a cast to the concrete SmartSchema, so the
                    // passed schema must be that class; Summary and RuleHelper go through the
                    // interface.
                    case "Name":
                        ((SmartSchema)schema).Name = attribNode.Value;
                        break;
                    case "Summary":
                        schema.Summary = attribNode.Value;
                        break;
                    case "Language":
                        ((SmartSchema)schema).Language = attribNode.Value;
                        // The Language element's first child, when present, holds the rule helper
                        // text, and no child gives an empty string rather than null.
                        if (ndSmartSchema.FirstChild == null)
                            schema.RuleHelper = "";
                        else
                            schema.RuleHelper = ndSmartSchema.FirstChild.Value;
                        break;
                    default:
                        throw new TreeDataException(String.Format(Errors.TD0030, "Name, Summary, Language"));

                }
            }
        }

        /// <summary>
        /// Entry point. It normalizes the schema name, detects the prefix and namespace, runs the
        /// three rewriting passes in the order their dependencies need, and then reads every
        /// top-level child. An annotation becomes schema metadata, and an element becomes a complex
        /// type with fields. Any other top-level node throws TD0005.
        /// </summary>
        public static ISmartSchema Deserialize(XmlDocument xmlDocument, string schemaName)
        {
            // Spaces, hyphens and plus signs become underscores, so "Sales-Order+2 v" becomes
            // "Sales_Order_2_v". This keeps the generated "<name>_Header" element name free of
            // those characters.
            schemaName = schemaName.Replace(" ", "_");
            schemaName = schemaName.Replace("-", "_");
            schemaName = schemaName.Replace("+", "_");
            // Prefix must be reset on every call because it is static; a previous call could have
            // left "xs".
            Prefix = "xsd";
            XmlNodeList nodeList = xmlDocument.GetElementsByTagName(Prefix + ":schema");
            if (nodeList.Count == 0)
            {
                Prefix = "xs";
                nodeList = xmlDocument.GetElementsByTagName(Prefix + ":schema");
            }
            // The namespace comes from the document element and is set even when no schema node
            // was found, just before the TD0018 check.
            NamespaceURI = xmlDocument.DocumentElement.NamespaceURI;
            if (nodeList.Count == 0)
                throw new TreeDataException(Errors.TD0018);

            XmlNode ndSchema = nodeList[0];
            ISmartSchema smartSchema = new SmartSchema("");


            if (ndSchema == null)
                throw new TreeDataException(Errors.TD0017);

            if (ndSchema.ChildNodes == null)
                throw new TreeDataException(Errors.TD0004);

            // The order matters. CheckcomplexType first gives complex types a sequence.
            // CheckXmlDocument then builds the Header sequence from the top-level elements and
            // drops empty ones. CheckSequences runs last, so refs to those dropped elements become
            // inline string fields.
            CheckcomplexType(xmlDocument);
            CheckXmlDocument(xmlDocument, ndSchema, schemaName);
            CheckSequences(xmlDocument);
            XmlNode ndTemp;
            ISmartDataComplexType smartDataComplexType;
            XmlNode ndComplexType;
            ISmartDataType smartDataComplexTypeContentAll;
            // After the rewriting passes, the top level is expected to hold only annotation and
            // element nodes; any other node type, including comments, reaches the final else and
            // throws.
            foreach (XmlNode ndChild in ndSchema.ChildNodes)
            {
                if (ndChild.LocalName == "annotation")
                    DeserializeSchemaAnnotation(xmlDocument, ndChild, smartSchema);
                else if (ndChild.LocalName == "element")
                {
                    XmlNode ndChildType = ndChild.Attributes.GetNamedItem("name");
                    if (ndChildType == null)
                        throw new TreeDataException(Errors.TD0006);

                    // Existing types are reused by name, so two top-level elements with the same
                    // name merge into one complex type.
                    smartDataComplexType = smartSchema[ndChildType.Value];
                    if (smartDataComplexType == null)
                        smartDataComplexType = smartSchema.Add(ndChildType.Value);

                    ndComplexType = null;
                    ndComplexType = GetXmlNodeChildByLocalName(ndChild, "complexType");
                    if (ndComplexType == null)
                        throw new TreeDataException(Errors.TD0009);

                    // The complex type may start with an annotation, which is consumed first; the
                    // node after it is only read as fields when it is a sequence.
                    ndTemp = ndComplexType.FirstChild;
                    if (ndTemp != null)
                    {
                        if (ndTemp.LocalName == "annotation")
                        {
                            DeserializeComplexAnnotation(xmlDocument, ndComplexType.ChildNodes[0], smartDataComplexType);
                            ndTemp = ndTemp.NextSibling;
                        }

                        
                        if (ndTemp.LocalName == "sequence")
                        {
                            //recorre los hijos
                            foreach (XmlNode ndType in ndTemp.ChildNodes)
                            {
                                if ((ndTemp.LocalName == "sequence") && (ndType.LocalName != "element"))
                                    throw new TreeDataException(Errors.TD0011);
                                
                                smartDataComplexTypeContentAll = null;
                                // Attributes are handled in document order, and default, minOccurs
                                // and maxOccurs apply only once name or ref has created or found
                                // the field. A default written before the name is therefore
                                // ignored.
                                foreach (XmlAttribute attribute in ndType.Attributes)
                                {
                                    switch (attribute.Name)
                                    {
                                        case "name":
                                        case "ref":
                                            // A name and a ref are treated alike, and a new field
                                            // starts as SDType.String until a type attribute or a
                                            // simpleType restriction changes it.
                                            smartDataComplexTypeContentAll = smartDataComplexType[attribute.Value];
                                            if (smartDataComplexTypeContentAll == null)
                                                smartDataComplexTypeContentAll = smartDataComplexType.Add(attribute.Value, SDType.String);
                                            break;
                                        case "default":
                                            if (smartDataComplexTypeContentAll != null)
                                                smartDataComplexTypeContentAll.Default = SmartDataHelper.ConvertTosdTypeValue(smartDataComplexTypeContentAll.sdType, attribute.Value);
                                            break;
                                        case "minOccurs":
                                            if (smartDataComplexTypeContentAll != null)
                                                smartDataComplexTypeContentAll.MinOccurs = int.Parse(attribute.Value);
                                            break;
                                        case "maxOccurs":
                                            if (smartDataComplexTypeContentAll != null)
                                            {
                                                // An unbounded maxOccurs is stored as -1, and any
                                                // other value is parsed as an integer, so
                                                // maxOccurs="3" gives 3.
                                                if (attribute.Value == "unbounded")
                                                    smartDataComplexTypeContentAll.MaxOccurs = -1;
                                                else
                                                    smartDataComplexTypeContentAll.MaxOccurs = int.Parse(attribute.Value);
                                            }
                                            break;
                                        case "type":
                                            if (smartDataComplexTypeContentAll == null)
                                                continue;
                                            // A type named "<ComplexTypeName>.<something>" is
                                            // skipped and the field keeps its current type. Any
                                            // other type must use the prefix of the top-level
                                            // element, and its local part is mapped, so
                                            // "xsd:dateTime" becomes the SDType for "dateTime".
                                            if (attribute.Value.ToString().StartsWith(smartDataComplexType.Name + "."))
                                                continue;

                                            if (!attribute.Value.ToString().StartsWith(ndChild.Prefix + ":"))
                                                throw new ArgumentException(Errors.TD0012);

                                            smartDataComplexTypeContentAll.sdType = SmartDataHelper.XMLTypeNameToSDType(attribute.Value.ToString().Split(':')[1]);
                                            break;
                                        default:
                                            continue;
                                    }
                                }
                                // A field whose type is still SDType.None after all attributes is
                                // given SDType.Integer.
                                if ((smartDataComplexTypeContentAll != null) && (smartDataComplexTypeContentAll.sdType == SDType.None))
                                    smartDataComplexTypeContentAll.sdType = SDType.Integer;

                                foreach (XmlNode ndTypeChild in ndType.ChildNodes)
                                {
                                    if (ndTypeChild.LocalName == "simpleType")
                                        DeserializeSimpleType(xmlDocument, ndTypeChild, smartDataComplexTypeContentAll);
                                    if (ndTypeChild.LocalName == "annotation")
                                        DeserializeAnnotation(xmlDocument, ndTypeChild, smartDataComplexTypeContentAll);
                                }
                                // The default is converted again after the type is final, because
                                // it may have been converted while the field was still a String or
                                // before a simpleType restriction changed its type.
                                if (smartDataComplexTypeContentAll != null)
                                    smartDataComplexTypeContentAll.Default = SmartDataHelper.ConvertTosdTypeValue(smartDataComplexTypeContentAll.sdType, smartDataComplexTypeContentAll.Default);
                            }
                        }

                    }
                }
                else
                    throw new TreeDataException(Errors.TD0005);
            }
            return smartSchema;
        }

        /// <summary>
        /// Adds the scaffolding only when neither a "Document" nor a "Data" element exists at the
        /// top level. If either one is present, the schema is left as it is, and no missing
        /// annotations are added.
        /// </summary>
        private static void CheckXmlDocument(XmlDocument xmlDocument, XmlNode schemaNode, string schemaName)
        {
            // no es util rellenar el tipo complejo del schemaNode con las especificaciones de Document
            // ya que no podremos introducir ningún dato en Document, es mejor mantener la especificacion de Document vacia
            // que rellenar la especifiacion
            // por otra parte, añadimos el tipo Data, que en caso de que el schemaName ya lo tuviera, no debemos añadirlo siguiendo 
            // la definición de Document 
            XmlNode ndDocument = GetXmlNodeChildByName(schemaNode, "Document");
            XmlNode ndData = GetXmlNodeChildByName(schemaNode, "Data");
            if ((ndDocument == null) && (ndData == null))
            {
                // Each InsertBefore places its node at the front, so the calls run in reverse of
                // the final order. The schema ends up as annotation, Document, Data, then
                // "<name>_Header", followed by the original elements. The Header is built first,
                // while the schema still holds only its original children.
                schemaNode.InsertBefore(CreateHeaderSchema(xmlDocument, schemaNode, schemaName), schemaNode.FirstChild);
                schemaNode.InsertBefore(CreateDataSchema(xmlDocument, schemaNode, schemaName), schemaNode.FirstChild);
                schemaNode.InsertBefore(CreateDocumentSchema(xmlDocument), schemaNode.FirstChild);
                schemaNode.InsertBefore(CreateAnnotationSchema(xmlDocument, schemaName), schemaNode.FirstChild);
                // Runs last so that complex types, both original and generated, that have content
                // but lack an annotation get an empty SmartDataComplexType annotation, matching
                // what DeserializeComplexAnnotation expects.
                CheckAllXmlNode(xmlDocument, schemaNode);
            }
        }

        /// <summary>
        /// Builds the schema annotation read back by DeserializeSchemaAnnotation. It holds three
        /// SmartSchema elements with one attribute each: Name and Summary both set to the schema
        /// name, and Language set to "VisualBasic". SmartSchema elements are created without a
        /// namespace.
        /// </summary>
        private static XmlElement CreateAnnotationSchema(XmlDocument xmlDocument, string schemaName)
        {
            XmlElement xmlDataSchema = xmlDocument.CreateElement(Prefix, "annotation", NamespaceURI);
            XmlNode xmlAnnotation = xmlDataSchema.AppendChild(xmlDocument.CreateElement(Prefix, "appinfo", NamespaceURI));

            XmlNode xmlSmartSchema = xmlAnnotation.AppendChild(xmlDocument.CreateElement("SmartSchema"));
            xmlSmartSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "Name", schemaName));

            xmlSmartSchema = xmlAnnotation.AppendChild(xmlDocument.CreateElement("SmartSchema"));
            xmlSmartSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "Summary", schemaName));

            xmlSmartSchema = xmlAnnotation.AppendChild(xmlDocument.CreateElement("SmartSchema"));
            xmlSmartSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "Language", "VisualBasic"));

            return xmlDataSchema;
        }

        /// <summary>
        /// Builds an annotation whose appinfo holds a SmartDataComplexType with an empty Summary;
        /// CheckAllXmlNode inserts it into complex types that lack an annotation.
        /// </summary>
        private static XmlElement CreateAnnotation(XmlDocument xmlDocument)
        {
            XmlElement xmlDataSchema = xmlDocument.CreateElement(Prefix, "annotation", NamespaceURI);
            XmlNode xmlAnnotation = xmlDataSchema.AppendChild(xmlDocument.CreateElement(Prefix, "appinfo", NamespaceURI));

            XmlNode xmlSmartType = xmlAnnotation.AppendChild(xmlDocument.CreateElement("SmartDataComplexType"));
            xmlSmartType.Attributes.Append(CreateXmlAttribute(xmlDocument, "Summary", ""));

            return xmlDataSchema;
        }

        /// <summary>
        /// Builds the root "Document" element. Its sequence refers to "Data" with minOccurs 0 and
        /// maxOccurs unbounded, and it carries an empty complex-type annotation.
        /// </summary>
        private static XmlElement CreateDocumentSchema(XmlDocument xmlDocument)
        {
            XmlElement xmlDocumentSchema = xmlDocument.CreateElement(Prefix, "element", NamespaceURI);
            xmlDocumentSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "name", "Document"));

            XmlNode xmlComplexType = xmlDocumentSchema.AppendChild(xmlDocument.CreateElement(Prefix, "complexType", NamespaceURI));

            XmlNode xmlAnnotation = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "annotation", NamespaceURI));
            XmlNode xmlAppInfo = xmlAnnotation.AppendChild(xmlDocument.CreateElement(Prefix, "appinfo", NamespaceURI));
            XmlNode xmlSmartType = xmlAppInfo.AppendChild(xmlDocument.CreateElement("SmartDataComplexType"));
            xmlSmartType.Attributes.Append(CreateXmlAttribute(xmlDocument, "Summary", ""));

            XmlNode xmlSequence = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "sequence", NamespaceURI));

            XmlNode xmlChild = xmlSequence.AppendChild(xmlDocument.CreateElement(Prefix, "element", NamespaceURI));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "ref", "Data"));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "minOccurs", "0"));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "maxOccurs", "unbounded"));

            return xmlDocumentSchema;
        }

        /// <summary>
        /// Builds the "Data" element, whose sequence refers to "&lt;schemaName&gt;_Header" from 0
        /// to unbounded times; for schemaName "Orders" the ref is "Orders_Header".
        /// </summary>
        private static XmlElement CreateDataSchema(XmlDocument xmlDocument, XmlNode schemaNode, string schemaName)
        {
            XmlElement xmlDataSchema = xmlDocument.CreateElement(Prefix, "element", NamespaceURI);
            xmlDataSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "name", "Data"));

            XmlNode xmlComplexType = xmlDataSchema.AppendChild(xmlDocument.CreateElement(Prefix, "complexType", NamespaceURI));

            XmlNode xmlAnnotation = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "annotation", NamespaceURI));
            XmlNode xmlAppInfo = xmlAnnotation.AppendChild(xmlDocument.CreateElement(Prefix, "appinfo", NamespaceURI));
            XmlNode xmlSmartType = xmlAppInfo.AppendChild(xmlDocument.CreateElement("SmartDataComplexType"));
            xmlSmartType.Attributes.Append(CreateXmlAttribute(xmlDocument, "Summary", ""));

            XmlNode xmlSequence = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "sequence", NamespaceURI));

            XmlNode xmlChild = xmlSequence.AppendChild(xmlDocument.CreateElement(Prefix, "element", NamespaceURI));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "ref", schemaName + "_Header"));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "minOccurs", "0"));
            xmlChild.Attributes.Append(CreateXmlAttribute(xmlDocument, "maxOccurs", "unbounded"));

            return xmlDataSchema;
        }

        /// <summary>
        /// Builds "&lt;schemaName&gt;_Header", whose sequence lists every original top-level
        /// element that no sequence in the document references. The loop reads each top-level
        /// child's name attribute without a null check, so it expects every one to carry it.
        /// </summary>
        private static XmlElement CreateHeaderSchema(XmlDocument xmlDocument, XmlNode schemaNode, string schemaName)
        {
            XmlElement xmlHeaderSchema = xmlDocument.CreateElement(Prefix, "element", NamespaceURI);
            xmlHeaderSchema.Attributes.Append(CreateXmlAttribute(xmlDocument, "name", schemaName + "_Header"));

            XmlNode xmlComplexType = xmlHeaderSchema.AppendChild(xmlDocument.CreateElement(Prefix, "complexType", NamespaceURI));

            XmlNode xmlAnnotation = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "annotation", NamespaceURI));
            XmlNode xmlAppInfo = xmlAnnotation.AppendChild(xmlDocument.CreateElement(Prefix, "appinfo", NamespaceURI));
            XmlNode xmlSmartType = xmlAppInfo.AppendChild(xmlDocument.CreateElement("SmartDataComplexType"));
            xmlSmartType.Attributes.Append(CreateXmlAttribute(xmlDocument, "Summary", ""));

            XmlNode xmlSequence = xmlComplexType.AppendChild(xmlDocument.CreateElement(Prefix, "sequence", NamespaceURI));

            // Nodes to remove are gathered first and removed after the loop, because removing from
            // schemaNode.ChildNodes while iterating it would disturb the enumeration.
            List<XmlNode> ldelete = new List<XmlNode>();

            XmlNode child, nodeRef, nodeComplexType;
            string name;
            foreach (XmlNode n in schemaNode.ChildNodes)
            {
                child = (XmlNode)n;
                name = child.Attributes["name"].Value;
                nodeComplexType = GetXmlNodeChildByLocalName(child, "complexType");
                // ElementReferenced only searches nodes already in the document. The Header
                // element built here is not attached yet, so its own new entries are never counted
                // as references.
                if (!ElementReferenced(xmlDocument, name))
                {
                    nodeRef = xmlSequence.AppendChild(xmlDocument.CreateElement(Prefix, "element", NamespaceURI));
                    // An unreferenced element with no complex content becomes an inline optional
                    // string field in the Header and is removed from the top level. One with
                    // content is referenced from 0 to unbounded times. For example, unreferenced
                    // "Customer" with fields and "Note" without fields give ref="Customer" and
                    // name="Note" type="xsd:string".
                    if ((nodeComplexType == null) || (!nodeComplexType.HasChildNodes))
                    {
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "name", name));
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "type", Prefix + ":string"));
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "minOccurs", "0"));
                        ldelete.Add(child);
                    }
                    else
                    {
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "ref", name));
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "minOccurs", "0"));
                        nodeRef.Attributes.Append(CreateXmlAttribute(xmlDocument, "maxOccurs", "unbounded"));
                    }
                }
                else
                {
                    // A referenced element with no complex content is removed as well;
                    // CheckSequences later turns the refs that pointed at it into string fields.
                    if ((nodeComplexType == null) || (!nodeComplexType.HasChildNodes))
                        ldelete.Add(child);
                }
            }
            foreach (XmlNode n in ldelete)
            {
                child = (XmlNode)n;
                schemaNode.RemoveChild(child);
            }
            return xmlHeaderSchema;
        }

        /// <summary>
        /// Returns true when any child of any sequence in the document has a ref or name attribute
        /// equal to ElementName, so an inline field with the same name also counts as a reference.
        /// </summary>
        private static bool ElementReferenced(XmlDocument document, string ElementName)
        {
            XmlNodeList nodeListSequence = document.GetElementsByTagName(Prefix + ":sequence");
            foreach (XmlNode ndSequence in nodeListSequence)
            {
                foreach (XmlNode ndElement in ndSequence.ChildNodes)
                {
                    if (((ndElement.Attributes["ref"] != null) && (ndElement.Attributes["ref"].Value == ElementName))
                        || ((ndElement.Attributes["name"] != null) && (ndElement.Attributes["name"].Value == ElementName)))
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Runs two passes over the complex types. The first pass moves the children of an 'all'
        /// into a new sequence. It also turns 'attribute' children into element entries of that
        /// sequence, copying every attribute, and removes the original attributes. The second pass
        /// reads the complex types again and converts attributes for any complex type still without
        /// a sequence. Complex types that already have a sequence are left untouched.
        /// </summary>
        private static void CheckcomplexType(XmlDocument document)
        {
            //corrige cualquier complexType que contenga 'all' 'attribute' en lugar de 'sequence'
            XmlNodeList nodeListComplexType = document.GetElementsByTagName(Prefix + ":complexType");
            XmlNode nodeComplexType, node_sequence, node_all;
            int nSequence, cont;
            XmlNode nodeAllChild, node_attribute, childNode, nodeCopy;
            string attributeName;
            XmlNode nodeElement;
            XmlAttribute attribute;
            int i;
            foreach (XmlNode ndComplexType in nodeListComplexType)
            {
                nodeComplexType = (XmlNode)ndComplexType;

                //comprueba si existe un sequence
                node_sequence = GetXmlNodeChildByLocalName(nodeComplexType, "sequence");
                if (node_sequence == null)
                {
                    //recoge el all
                    node_all = GetXmlNodeChildByLocalName(nodeComplexType, "all");
                    if (node_all != null)
                    {
                        //crea un nuevo sequence
                        node_sequence = document.CreateElement(Prefix, "sequence", NamespaceURI);
                        //elimina el all del nodo
                        nodeComplexType.RemoveChild(node_all);

                        //copia los hijos del all en el nuevo sequence
                        nSequence = node_all.ChildNodes.Count;
                        // The count is taken before the loop, and ChildNodes[0] is moved each time
                        // because AppendChild moves the node out of 'all', shifting the rest
                        // forward. With three children, the count is 3 and the current first child
                        // is moved three times.
                        for (cont = 0; cont < nSequence; cont++)
                        {
                            nodeAllChild = node_all.ChildNodes[0];
                            node_sequence.AppendChild(nodeAllChild);
                        }

                    }
                    //comprobar si existe un atributo
                    node_attribute = GetXmlNodeChildByLocalName(nodeComplexType, "attribute");
                    if (node_attribute != null)
                    {
                        //crea un nuevo sequence
                        if (node_sequence == null)
                            node_sequence = document.CreateElement(Prefix, "sequence", NamespaceURI);
                        //copiar atributo y elementos del complextype en el nuevo sequence
                        foreach (XmlNode n in nodeComplexType.ChildNodes)
                        {
                            childNode = (XmlNode)n;
                            attributeName = childNode.Name;
                            if (childNode.LocalName == "attribute")
                            {
                                nodeElement = node_sequence.AppendChild(document.CreateElement(Prefix, "element", NamespaceURI));

                                foreach (XmlAttribute attribute2 in childNode.Attributes)
                                {
                                    attribute = (XmlAttribute)attribute2;
                                    nodeElement.Attributes.Append(CreateXmlAttribute(document, attribute.Name, attribute.Value));
                                }
                            }
                        }
                        //elimina el atributo del nodo complextype                    
                        for (i = nodeComplexType.ChildNodes.Count - 1; i >= 0; i--)
                        {
                            childNode = (XmlNode)nodeComplexType.ChildNodes[i];
                            if (childNode.LocalName == "attribute")
                                nodeComplexType.RemoveChild(childNode);
                        }
                    }



                    // The new sequence is appended after any remaining children, such as an
                    // annotation, which keeps the annotation first for Deserialize.
                    if (node_sequence != null)
                        nodeComplexType.AppendChild(node_sequence);
                }
            }
            //vuelve a recoger los complextype
            nodeListComplexType = document.GetElementsByTagName(Prefix + ":complexType");
            foreach (XmlNode ndComplexType in nodeListComplexType)
            {
                nodeComplexType = (XmlNode)ndComplexType;

                //comprueba si existe un sequence
                node_sequence = GetXmlNodeChildByLocalName(nodeComplexType, "sequence");
                if (node_sequence == null)
                {
                    //comprobar si existe un atributo
                    node_attribute = GetXmlNodeChildByLocalName(nodeComplexType, "attribute");
                    if (node_attribute != null)
                    {
                        //crea un nuevo sequence
                        node_sequence = document.CreateElement(Prefix, "sequence", NamespaceURI);
                        //copiar atributo y elementos del complextype en el nuevo sequence
                        foreach (XmlNode n in nodeComplexType.ChildNodes)
                        {
                            childNode = (XmlNode)n;
                            attributeName = childNode.Name;
                            if (childNode.LocalName == "attribute")
                            {
                                nodeElement = node_sequence.AppendChild(document.CreateElement(Prefix, "element", NamespaceURI));

                                foreach (XmlAttribute attribute2 in childNode.Attributes)
                                {
                                    attribute = (XmlAttribute)attribute2;
                                    nodeElement.Attributes.Append(CreateXmlAttribute(document, attribute.Name, attribute.Value));
                                }
                            }
                        }
                        //elimina el atributo del nodo complextype                    
                        for (i = nodeComplexType.ChildNodes.Count - 1; i >= 0; i--)
                        {
                            childNode = (XmlNode)nodeComplexType.ChildNodes[i];
                            if (childNode.LocalName == "attribute")
                                nodeComplexType.RemoveChild(childNode);
                        }

                        nodeComplexType.AppendChild(node_sequence);
                    }
                }

            }
        }

        /// <summary>
        /// Normalizes every sequence child in two steps. A child without its own complexType is
        /// checked against the top-level element of the same name. When that element is missing or
        /// has no complex content, the child becomes an inline string field. A child with an inline
        /// complexType is collected and later replaced by a ref, and its definition is moved to the
        /// top level.
        /// </summary>
        private static void CheckSequences(XmlDocument document)
        {
            //corrige cualquier sequence que contenga refs sin xsds definidos
            XmlNodeList nodeListSequence = document.GetElementsByTagName(Prefix + ":sequence");
            XmlNodeList nodeListSchema = document.GetElementsByTagName(Prefix + ":schema");
            List<XmlNode> updateNodes;
            XmlNode child;
            string name = "";
            XmlNode nodeTemp;
            bool exist;
            XmlNode node;
            string name2;
            string minOccurs, maxOccurs;
            XmlNode parentNode, node2;
            foreach (XmlNode ndSequence in nodeListSequence)
            {
                updateNodes = new List<XmlNode>();
                //por cada child mirar si existe y sino copiarlo
                foreach (XmlNode n in ndSequence.ChildNodes)
                {
                    child = (XmlNode)n;
                    name = "";
                    // A ref defaults to exactly once; for example, ref="Line" with no bounds gets
                    // minOccurs="1" and maxOccurs="1".
                    if (child.Attributes["ref"] != null)
                    {
                        name = child.Attributes["ref"].Value;
                        if (child.Attributes["minOccurs"] == null)
                            child.Attributes.Append(CreateXmlAttribute(document, "minOccurs", "1"));
                        if (child.Attributes["maxOccurs"] == null)
                            child.Attributes.Append(CreateXmlAttribute(document, "maxOccurs", "1"));

                    }
                    else if (child.Attributes["name"] != null)
                        name = child.Attributes["name"].Value;

                    if (!String.IsNullOrEmpty(name))
                    {
                        nodeTemp = GetXmlNodeChildByLocalName(child, "complexType");
                        if (nodeTemp == null)
                        {
                            exist = false;
                            // The top-level element only counts as existing if it has a non-empty
                            // complexType. A top-level element with no content, or no match at
                            // all, leaves exist false.
                            foreach (XmlNode n2 in nodeListSchema[0].ChildNodes)
                            {
                                node = (XmlNode)n2;
                                name2 = node.Attributes["name"] != null ? node.Attributes["name"].Value : "";
                                if (name2 == name)
                                {
                                    if (child.Attributes["minOccurs"] == null)
                                        child.Attributes.Append(CreateXmlAttribute(document, "minOccurs", "1"));
                                    if (child.Attributes["maxOccurs"] == null)
                                        child.Attributes.Append(CreateXmlAttribute(document, "maxOccurs", "1"));
                                    nodeTemp = nodeTemp = GetXmlNodeChildByLocalName(node, "complexType");
                                    if (nodeTemp == null || !nodeTemp.HasChildNodes)
                                        exist = false;
                                    else
                                        exist = true;
                                    break;
                                }
                            }
                            // An unresolved child keeps its name and gains a string type, so
                            // ref="Note" with no usable top-level "Note" becomes name="Note"
                            // type="xsd:string" with its occurrence bounds kept.
                            if (!exist)
                            {
                                if (child.Attributes["ref"] != null)
                                    child.Attributes.Remove(child.Attributes["ref"]);
                                if (child.Attributes["name"] == null)
                                    child.Attributes.Append(CreateXmlAttribute(document, "name", name));
                                if (child.Attributes["type"] == null)
                                    child.Attributes.Append(CreateXmlAttribute(document, "type", Prefix + ":string"));
                            }

                        }
                        else
                        {
                            updateNodes.Add(child);
                        }
                    }

                    
                }
                // Collected nodes are rewritten after the loop over the sequence's children,
                // because replacing and moving them during that loop would alter the list being
                // enumerated.
                foreach (XmlNode n in updateNodes)
                {
                    child = (XmlNode)n;
                    name = "";
                    if (child.Attributes["ref"] != null)
                        name = child.Attributes["ref"].Value;
                    if (child.Attributes["name"] != null)
                        name = child.Attributes["name"].Value;
                    // Missing occurrence bounds default to "1", and the new ref element copies
                    // them so the sequence keeps the original cardinality.
                    minOccurs = child.Attributes["minOccurs"] != null ? child.Attributes["minOccurs"].Value : "1";
                    maxOccurs = child.Attributes["maxOccurs"] != null ? child.Attributes["maxOccurs"].Value : "1";
                    //cambiar dentro de un schema el nodo por una referencia
                    parentNode = child.ParentNode;

                    node2 = parentNode.InsertBefore(document.CreateElement(Prefix, "element", NamespaceURI), child);
                    parentNode.RemoveChild(child);
                    node2.Attributes.Append(CreateXmlAttribute(document, "ref", name));
                    node2.Attributes.Append(CreateXmlAttribute(document, "minOccurs", minOccurs));
                    node2.Attributes.Append(CreateXmlAttribute(document, "maxOccurs", maxOccurs));


                    // The inline definition moves to the top level only when no same-named
                    // top-level element exists, and there it keeps just its name attribute.
                    // Otherwise it is dropped and the existing top-level definition is used
                    // through the ref.
                    if (GetXmlNodeChildByName(nodeListSchema[0], name) == null)
                    {
                        nodeListSchema[0].AppendChild(child);
                        child.Attributes.RemoveAll();
                        child.Attributes.Append(CreateXmlAttribute(document, "name", name));
                    }
                }
            }
        }

        /// <summary>
        /// Returns the first direct child whose local name matches, so "xsd:sequence" and
        /// "xs:sequence" both match "sequence"; returns null when none does.
        /// </summary>
        private static XmlNode GetXmlNodeChildByLocalName(XmlNode node, string LocalName)
        {
            XmlNode child;
            foreach (XmlNode n in node.ChildNodes)
            {
                child = (XmlNode)n;
                if (child.LocalName == LocalName)
                    return child;
            }
            return null;
        }

        /// <summary>
        /// Returns the first direct child whose name attribute equals Name, or null, looking only
        /// one level below node.
        /// </summary>
        private static XmlNode GetXmlNodeChildByName(XmlNode node, string Name)
        {
            XmlNode child;
            foreach (XmlNode n in node.ChildNodes)
            {
                child = (XmlNode)n;
                if ((child.Attributes["name"] != null) && (child.Attributes["name"].Value == Name))
                    return child;
            }
            return null;
        }

        /// <summary>
        /// Creates an attribute with no prefix or namespace, which is how schema attributes such as
        /// name, ref and minOccurs are written.
        /// </summary>
        private static XmlAttribute CreateXmlAttribute(XmlDocument document, string name, string value)
        {
            XmlAttribute attribute = document.CreateAttribute(name);
            attribute.Value = value;
            return attribute;
        }

        /// <summary>
        /// Recursively walks the whole subtree. A complexType that has children but no annotation
        /// gets an empty one inserted as its first child, so DeserializeComplexAnnotation can find
        /// a Summary. An empty complexType is left without one.
        /// </summary>
        private static void CheckAllXmlNode(XmlDocument xmlDocument, XmlNode XmlNode)
        {
            XmlNode childNode = null;
            if (XmlNode.LocalName == "complexType")
            {
                if (XmlNode.HasChildNodes)
                {
                    childNode = GetXmlNodeChildByLocalName(XmlNode, "annotation");
                    if (childNode == null)
                    {
                        XmlNode.InsertBefore(CreateAnnotation(xmlDocument), XmlNode.FirstChild);
                    }
                }
            }

            // Recursion visits the children after the annotation is inserted, so the new
            // annotation is walked too; it holds no complexType, so nothing more is added.
            foreach (XmlNode ndChild in XmlNode.ChildNodes)
            {
                CheckAllXmlNode(xmlDocument, ndChild);
            }
        }

        #endregion
    }


}

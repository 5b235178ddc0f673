/*
 * Converts a smart schema to and from an XML Schema document, and carries extra metadata in
 * xsd:annotation/xsd:appinfo blocks. Writing goes top-down. Serialize adds the schema-level
 * annotation elements and then calls ComplexTypeSerialize for each complex type.
 * ComplexTypeSerialize emits an element holding a complexType and a sequence, and calls
 * DataTypeSerialize for each member; DataTypeSerialize hands constrained members to
 * SimpleTypeSerialize. Reading mirrors that path: Deserialize walks the schema node's children,
 * builds complex types and members on a new SmartSchema, and delegates annotations and simpleType
 * restrictions to the Deserialize* helpers. Every method is static, and the readers expect
 * children in the positions and order the writers produce them.
 */
using System;
using System.Xml;
using Minetec.Common;
using Minetec.Common.Properties;
using System.Linq;
using System.Diagnostics;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// Stateless static helpers. The writer and reader halves must change together, because the
    /// readers check children by position and match the exact element and attribute names the
    /// writers produce.
    /// </summary>
    public class SmartSchemaXmlDocumentSerializer2
    {
        /// <summary>
        /// Appends an xsd:simpleType holding an xsd:restriction whose base is the XML type name of
        /// the member's type, then adds facets for the bounds that are set. Only INT, FLOAT and
        /// STRING get facets; any other type gets a restriction carrying just its base.
        /// DeserializeSimpleType reads this shape back.
        /// </summary>
        public static void SimpleTypeSerialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType smartDataType)
        {
            XmlNode simpleTypeNode = xmlDocument.CreateElement("xsd", "simpleType", "http://www.w3.org/2001/XMLSchema");
            xmlNode.AppendChild(simpleTypeNode);

            XmlNode restrictionNode = xmlDocument.CreateElement("xsd", "restriction", "http://www.w3.org/2001/XMLSchema");
            simpleTypeNode.AppendChild(restrictionNode);
            // The base is written with a literal xsd prefix followed by the name
            // SDTypeToXMLTypeName returns. The reader splits on the colon and keeps the part after
            // it.
            XmlAttribute attrRestriction = xmlDocument.CreateAttribute("base");
            attrRestriction.Value = "xsd:" + SmartDataHelper.SDTypeToXMLTypeName(smartDataType.sdType);
            restrictionNode.Attributes.SetNamedItem(attrRestriction);

            switch (smartDataType.sdType)
            {
                case SDType.INT:
                case SDType.FLOAT:
                    // double.MinValue and double.MaxValue act as "no bound" markers, so a facet is
                    // emitted only for a bound that has been narrowed. For example, MinInclusive 0
                    // with MaxInclusive left at double.MaxValue yields only a minInclusive facet
                    // with value 0.
                    if (smartDataType.MinInclusive != double.MinValue)
                    {
                        XmlNode minInclusiveNode = xmlDocument.CreateElement("xsd", "minInclusive", "http://www.w3.org/2001/XMLSchema");
                        restrictionNode.AppendChild(minInclusiveNode);
                        attrRestriction = xmlDocument.CreateAttribute("value");
                        attrRestriction.Value = XmlConvert.ToString(smartDataType.MinInclusive);
                        minInclusiveNode.Attributes.SetNamedItem(attrRestriction);
                    }
                    if (smartDataType.MaxInclusive != double.MaxValue)
                    {
                        XmlNode maxInclusiveNode = xmlDocument.CreateElement("xsd", "maxInclusive", "http://www.w3.org/2001/XMLSchema");
                        restrictionNode.AppendChild(maxInclusiveNode);
                        attrRestriction = xmlDocument.CreateAttribute("value");
                        attrRestriction.Value = XmlConvert.ToString(smartDataType.MaxInclusive);
                        maxInclusiveNode.Attributes.SetNamedItem(attrRestriction);
                    }
                    break;
                case SDType.STRING:
                    // -1 marks an unset length limit. A limit of 0 is a real limit and is written.
                    if (smartDataType.MinLength != -1)
                    {
                        XmlNode minLength = xmlDocument.CreateElement("xsd", "minLength", "http://www.w3.org/2001/XMLSchema");
                        restrictionNode.AppendChild(minLength);
                        attrRestriction = xmlDocument.CreateAttribute("value");
                        attrRestriction.Value = smartDataType.MinLength.ToString();
                        minLength.Attributes.SetNamedItem(attrRestriction);
                    }
                    if (smartDataType.MaxLength != -1)
                    {
                        XmlNode maxLength = xmlDocument.CreateElement("xsd", "maxLength", "http://www.w3.org/2001/XMLSchema");
                        restrictionNode.AppendChild(maxLength);
                        attrRestriction = xmlDocument.CreateAttribute("value");
                        attrRestriction.Value = smartDataType.MaxLength.ToString();
                        maxLength.Attributes.SetNamedItem(attrRestriction);
                    }

                    // An empty pattern means no pattern facet is written.
                    if (smartDataType.Pattern != "")
                    {
                        XmlNode patternNode = xmlDocument.CreateElement("xsd", "pattern", "http://www.w3.org/2001/XMLSchema");
                        restrictionNode.AppendChild(patternNode);
                        attrRestriction = xmlDocument.CreateAttribute("value");
                        attrRestriction.Value = (smartDataType.Pattern);
                        patternNode.Attributes.SetNamedItem(attrRestriction);
                    }


                    break;
            }
        }

        /// <summary>
        /// Appends one xsd:element for a member to the given sequence node. An SDT member is
        /// written as a reference: ref plus minOccurs and maxOccurs. Any other member gets a name,
        /// then either an inline simpleType when it has constraints or a type attribute, an
        /// optional default, and minOccurs. With withAnnotation set and any metadata present, the
        /// annotation child is appended before the simpleType child.
        /// </summary>
        public static void DataTypeSerialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType smartDataType, bool withAnnotation)
        {
            XmlAttribute attrDataType;
            XmlNode elementNode = xmlDocument.CreateElement("xsd", "element", "http://www.w3.org/2001/XMLSchema");
            xmlNode.AppendChild(elementNode);

            #region annotation node creation

            // The annotation is skipped entirely when every text field is empty,
            // ForceExecutionRule is false and there are no keys. Once any one of them is set, all
            // fields are written, including the empty ones.
            if (withAnnotation
                && (smartDataType.ChangedRule != "" 
                    || smartDataType.ChangedRuleSummary != "" 
                    || smartDataType.DefinedRule != "" 
                    || smartDataType.DefinedRuleSummary != "" 
                    || smartDataType.Summary != "" 
                    || smartDataType.ForceExecutionRule
                    || (smartDataType.SmartKeys!=null && smartDataType.SmartKeys.Any())))
            {
                // annotation and appinfo are in the XML Schema namespace, while the SmartDataType,
                // DefinedRule, ChangedRule and ExtraDatas elements under them have no namespace.
                // The reader matches them by LocalName only.
                XmlNode annotationNode = xmlDocument.CreateElement("xsd", "annotation", "http://www.w3.org/2001/XMLSchema");
                elementNode.AppendChild(annotationNode);
                XmlNode appinfoNode = xmlDocument.CreateElement("xsd", "appinfo", "http://www.w3.org/2001/XMLSchema");
                annotationNode.AppendChild(appinfoNode);

                // SmartDataType must be appinfo's first child, because DeserializeAnnotation
                // checks that position for it and reads Summary and ForceExecutionRule from it.
                XmlNode smartDatatypeNode = xmlDocument.CreateElement("SmartDataType");
                appinfoNode.AppendChild(smartDatatypeNode);
                attrDataType = xmlDocument.CreateAttribute("Summary");
                attrDataType.Value = smartDataType.Summary;
                smartDatatypeNode.Attributes.SetNamedItem(attrDataType);
                attrDataType = xmlDocument.CreateAttribute("ForceExecutionRule");
                // bool.ToString gives True or False, both of which bool.TryParse accepts on the
                // reading side.
                attrDataType.Value = smartDataType.ForceExecutionRule.ToString();
                smartDatatypeNode.Attributes.SetNamedItem(attrDataType);

                smartDatatypeNode = xmlDocument.CreateElement("DefinedRule");
                appinfoNode.AppendChild(smartDatatypeNode);
                attrDataType = xmlDocument.CreateAttribute("Summary");
                attrDataType.Value = smartDataType.DefinedRuleSummary;
                smartDatatypeNode.Attributes.SetNamedItem(attrDataType);
                // A CDATA child is created even for an empty rule, so the FirstChild check in
                // DeserializeAnnotation still finds a node for members without rules.
                XmlCDataSection definedRuleData = xmlDocument.CreateCDataSection(smartDataType.DefinedRule);
                smartDatatypeNode.AppendChild(definedRuleData);

                smartDatatypeNode = xmlDocument.CreateElement("ChangedRule");
                appinfoNode.AppendChild(smartDatatypeNode);
                attrDataType = xmlDocument.CreateAttribute("Summary");
                attrDataType.Value = smartDataType.ChangedRuleSummary;
                smartDatatypeNode.Attributes.SetNamedItem(attrDataType);
                XmlCDataSection changedRuleData = xmlDocument.CreateCDataSection(smartDataType.ChangedRule);
                smartDatatypeNode.AppendChild(changedRuleData);
               

                if (smartDataType.SmartKeys != null && smartDataType.SmartKeys.Any())
                {
                    // Each key becomes a SmartKey child. MasterKeyUri is omitted when empty, and
                    // the reader then leaves that key's MasterKeyUri at whatever a new SmartKey
                    // holds.
                    smartDatatypeNode = xmlDocument.CreateElement("ExtraDatas");
                    appinfoNode.AppendChild(smartDatatypeNode);
                    foreach (ISmartKey smartKey in smartDataType.SmartKeys)
                    {
                        XmlNode smartKeyNode = xmlDocument.CreateElement("SmartKey");
                        smartDatatypeNode.AppendChild(smartKeyNode);
                        attrDataType = xmlDocument.CreateAttribute("DataLinkName");
                        attrDataType.Value = smartKey.DataLinkName;
                        smartKeyNode.Attributes.SetNamedItem(attrDataType);
                        if (smartKey.MasterKeyUri != "")
                        {
                            attrDataType = xmlDocument.CreateAttribute("MasterKeyUri");
                            attrDataType.Value = smartKey.MasterKeyUri;
                            smartKeyNode.Attributes.SetNamedItem(attrDataType);
                        }
                    }
                }
            }
            
            #endregion
            // SDT members refer to another element by name, so they carry ref instead of name and
            // have no type. This is the only branch that writes maxOccurs.
            if (smartDataType.sdType == SDType.SDT)
            {
                attrDataType = xmlDocument.CreateAttribute("ref");
                attrDataType.Value = smartDataType.Name;
                elementNode.Attributes.SetNamedItem(attrDataType);
                attrDataType = xmlDocument.CreateAttribute("minOccurs");
                // A negative MinOccurs is written as 0 and a negative MaxOccurs as unbounded.
                // Deserialize maps unbounded back to -1, so a MaxOccurs of -5 reads back as -1.
                if (smartDataType.MinOccurs < 0)
                    attrDataType.Value = "0";
                else
                    attrDataType.Value = smartDataType.MinOccurs.ToString();
                elementNode.Attributes.SetNamedItem(attrDataType);

                attrDataType = xmlDocument.CreateAttribute("maxOccurs");
                if (smartDataType.MaxOccurs < 0)
                    attrDataType.Value = "unbounded" ;
                else
                    attrDataType.Value = smartDataType.MaxOccurs.ToString();
                elementNode.Attributes.SetNamedItem(attrDataType);
            }
            else
            {

                attrDataType = xmlDocument.CreateAttribute("name");
                attrDataType.Value = smartDataType.Name;
                elementNode.Attributes.SetNamedItem(attrDataType);

                

                // Constrained members get an inline simpleType child instead of a type attribute,
                // since XSD does not allow an element to have both.
                if (smartDataType.IsContraints())
                {
                    SimpleTypeSerialize(xmlDocument, elementNode, smartDataType);
                }
                else
                {
                    attrDataType = xmlDocument.CreateAttribute("type");
                    attrDataType.Value = "xsd:" + SmartDataHelper.SDTypeToXMLTypeName(smartDataType.sdType);
                }
                // In the unconstrained case this attaches the type attribute built just above.
                elementNode.Attributes.SetNamedItem(attrDataType);

                // The default attribute is written only when Default differs from GetDefaultValue
                // for the type. Its text comes from SDTypeToXMLType, and Deserialize converts it
                // back with ConvertTosdTypeValue.
                if (smartDataType.Default != SmartDataHelper.GetDefaultValue(smartDataType.sdType))
                {
                    attrDataType = xmlDocument.CreateAttribute("default");
                    attrDataType.Value = SmartDataHelper.SDTypeToXMLType(smartDataType.sdType, smartDataType.Default);
                    elementNode.Attributes.SetNamedItem(attrDataType);
                }
                attrDataType = xmlDocument.CreateAttribute("minOccurs");
                if (smartDataType.MinOccurs < 0)
                    attrDataType.Value = "0";
                else
                    attrDataType.Value = smartDataType.MinOccurs.ToString();
                elementNode.Attributes.SetNamedItem(attrDataType);

            }

                
        }

        /// <summary>
        /// Writes a complex type as a named xsd:element wrapping an xsd:complexType: an optional
        /// annotation followed by an xsd:sequence of its members. The annotation is written
        /// whenever withAnnotation is set, even with an empty Summary. It must precede the
        /// sequence, because Deserialize only looks for it as complexType's first child.
        /// </summary>
        public static void ComplexTypeSerialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataComplexType complexType, bool withAnnotation)
        {
            XmlNode elementNode = xmlDocument.CreateElement("xsd", "element", "http://www.w3.org/2001/XMLSchema");
            xmlNode.AppendChild(elementNode);

            XmlAttribute attrComplexType = xmlDocument.CreateAttribute("name");
            attrComplexType.Value = complexType.Name;
            elementNode.Attributes.SetNamedItem(attrComplexType);


            XmlNode complexTypeNode = xmlDocument.CreateElement("xsd", "complexType", "http://www.w3.org/2001/XMLSchema");
            elementNode.AppendChild(complexTypeNode);

            #region annotation node creation
            if (withAnnotation)
            {
                XmlNode annotationNode = xmlDocument.CreateElement("xsd", "annotation", "http://www.w3.org/2001/XMLSchema");
                complexTypeNode.AppendChild(annotationNode);
                XmlNode appinfoNode = xmlDocument.CreateElement("xsd", "appinfo", "http://www.w3.org/2001/XMLSchema");
                annotationNode.AppendChild(appinfoNode);


                // SmartDataComplexType must be appinfo's first child and ExtraDatas its second,
                // because DeserializeComplexAnnotation looks only at those two positions.
                XmlNode smartDatatypeNode = xmlDocument.CreateElement("SmartDataComplexType");
                appinfoNode.AppendChild(smartDatatypeNode);
                attrComplexType = xmlDocument.CreateAttribute("Summary");
                attrComplexType.Value = complexType.Summary;
                smartDatatypeNode.Attributes.SetNamedItem(attrComplexType);


                if (complexType.SmartKeys.Any())
                {
                    smartDatatypeNode = xmlDocument.CreateElement("ExtraDatas");
                    appinfoNode.AppendChild(smartDatatypeNode);
                    foreach (ISmartKey smartKey in complexType.SmartKeys)
                    {
                        XmlNode smartKeyNode = xmlDocument.CreateElement("SmartKey");
                        smartDatatypeNode.AppendChild(smartKeyNode);
                        attrComplexType = xmlDocument.CreateAttribute("DataLinkName");
                        attrComplexType.Value = smartKey.DataLinkName;
                        smartKeyNode.Attributes.SetNamedItem(attrComplexType);
                        if (smartKey.MasterKeyUri != "")
                        {
                            attrComplexType = xmlDocument.CreateAttribute("MasterKeyUri");
                            attrComplexType.Value = smartKey.MasterKeyUri;
                            smartKeyNode.Attributes.SetNamedItem(attrComplexType);
                        }
                    }
                }
            }
            #endregion


            XmlNode sequenceNode = xmlDocument.CreateElement("xsd", "sequence", "http://www.w3.org/2001/XMLSchema");
            complexTypeNode.AppendChild(sequenceNode);

            // Members are enumerated as SmartDataType, so an item of another class makes the
            // foreach cast throw InvalidCastException. Each member receives the same
            // withAnnotation flag.
            foreach (SmartDataType sd in complexType)
                DataTypeSerialize(xmlDocument, sequenceNode, sd, withAnnotation);

        }



        /// <summary>
        /// Writes the schema. If no target node is given, an xsd:schema element is created under
        /// the document's second top-level child. The schema annotation, when requested, and one
        /// element per complex type are then appended to the target.
        /// </summary>
        public static void Serialize(XmlDocument xmlDocument, XmlNode xmlNode, ISmartSchema schema, bool withAnnotation)
        {
            if (xmlNode == null)
            {
                // ChildNodes[1] assumes the document already has at least two top-level nodes.
                // With fewer, the indexer returns null and AppendChild throws
                // NullReferenceException.
                XmlNode rootNode = xmlDocument.ChildNodes[1];
                xmlNode = xmlDocument.CreateElement("xsd", "schema", "http://www.w3.org/2001/XMLSchema");
                rootNode.AppendChild(xmlNode);                
            }

            if (withAnnotation)
            {
                XmlNode annotationNode = xmlDocument.CreateElement("xsd", "annotation", "http://www.w3.org/2001/XMLSchema");
                xmlNode.AppendChild(annotationNode);
                XmlNode appinfoNode = xmlDocument.CreateElement("xsd", "appinfo", "http://www.w3.org/2001/XMLSchema");
                annotationNode.AppendChild(appinfoNode);

                // Each schema property gets its own SmartSchema element with a single attribute,
                // because DeserializeSchemaAnnotation dispatches on the first attribute of each
                // SmartSchema element and would skip any second one.
                XmlNode smartSchemaNode = xmlDocument.CreateElement("SmartSchema");
                appinfoNode.AppendChild(smartSchemaNode);
                XmlAttribute attrSchema = xmlDocument.CreateAttribute("Name");
                attrSchema.Value = schema.Name;
                smartSchemaNode.Attributes.SetNamedItem(attrSchema);

                smartSchemaNode = xmlDocument.CreateElement("SmartSchema");
                appinfoNode.AppendChild(smartSchemaNode);
                attrSchema = xmlDocument.CreateAttribute("Summary");
                attrSchema.Value = schema.Summary;
                smartSchemaNode.Attributes.SetNamedItem(attrSchema);

                smartSchemaNode = xmlDocument.CreateElement("SmartSchema");
                appinfoNode.AppendChild(smartSchemaNode);
                attrSchema = xmlDocument.CreateAttribute("ExecuteMode");
                attrSchema.Value = schema.ExecuteMode.ToString();
                smartSchemaNode.Attributes.SetNamedItem(attrSchema);

                smartSchemaNode = xmlDocument.CreateElement("SmartSchema");
                appinfoNode.AppendChild(smartSchemaNode);
                attrSchema = xmlDocument.CreateAttribute("Language");
                attrSchema.Value = schema.Language;
                smartSchemaNode.Attributes.SetNamedItem(attrSchema);
                // The rule helper text is stored as a CDATA child of the Language element. The
                // reader takes it from that element's first child and falls back to an empty
                // string when there is none.
                if (schema.RuleHelper != "")
                {
                    XmlNode helperData = xmlDocument.CreateCDataSection(schema.RuleHelper);
                    smartSchemaNode.AppendChild(helperData);
                }


            }

            // Schema items are enumerated as SmartDataComplexType, so an item of another class
            // makes the foreach cast throw InvalidCastException.
            foreach (SmartDataComplexType ct in schema)
                ComplexTypeSerialize(xmlDocument, xmlNode, ct, withAnnotation);
        }


        /// <summary>
        /// Reads an xsd:simpleType back into the member. The first child must be a restriction
        /// whose base uses the same prefix as the simpleType node, and each facet under it sets the
        /// matching bound. The base also replaces the member's sdType, which may still be the SDT
        /// placeholder set by Deserialize.
        /// </summary>
        public static void DeserializeSimpleType(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType simpleType)
        {
            // Only the first child is checked, so the node needs at least one child and the
            // restriction must come before anything else.
            if (xmlNode.ChildNodes[0].LocalName != "restriction") throw new TreeDataException(Errors.TD0013);
            XmlNode restrictionNode = xmlNode.ChildNodes[0];
            XmlNode restrictionAtt = restrictionNode.Attributes.GetNamedItem("base");
            if (restrictionAtt == null) throw new TreeDataException(Errors.TD0014);
            // The prefix check is textual. A node written as xsd:simpleType with base xsd:int
            // passes, and Split(':')[1] yields int. A base using another prefix bound to the same
            // namespace is rejected.
            if (!restrictionAtt.Value.ToString().StartsWith(xmlNode.Prefix + ":"))
                throw new ArgumentException(Errors.TD0012);
            simpleType.sdType = SmartDataHelper.XMLTypeNameToSDType(restrictionAtt.Value.ToString().Split(':')[1]);


            foreach (XmlNode restrictionChild in restrictionNode.ChildNodes)
            {
                // A facet without a prefix fails this test, since its Name does not start with a
                // bare colon, so unprefixed facets raise TD0012.
                if (!restrictionChild.Name.StartsWith(restrictionChild.Prefix + ":"))
                    throw new ArgumentException(Errors.TD0012);

                XmlNode valueAttr = restrictionChild.Attributes.GetNamedItem("value");
                if (valueAttr == null) throw new TreeDataException(Errors.TD0015);

                // Any facet not listed here, such as enumeration, is rejected with TD0016 instead
                // of being skipped.
                switch (restrictionChild.Name.Split(':')[1])
                {
                    case "minLength":
                        simpleType.MinLength = XmlConvert.ToInt32(valueAttr.Value);
                        break;
                    case "maxLength":
                        simpleType.MaxLength = XmlConvert.ToInt32(valueAttr.Value);
                        break;
                    case "minInclusive":
                        simpleType.MinInclusive = XmlConvert.ToDouble(valueAttr.Value);
                        break;
                    case "maxInclusive":
                        simpleType.MaxInclusive = XmlConvert.ToDouble(valueAttr.Value);
                        break;
                    case "pattern":
                        simpleType.Pattern = (valueAttr.Value);
                        break;
                    default:
                        throw new TreeDataException(Errors.TD0016);
                }
            }

        }

        /// <summary>
        /// Reads the member annotation written by DataTypeSerialize. appinfo's first child must be
        /// SmartDataType with a Summary. DefinedRule, ChangedRule and ExtraDatas are then found by
        /// scanning all appinfo children, so their order does not matter, and any that are absent
        /// leave the member's values unchanged.
        /// </summary>
        public static void DeserializeAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataType simpleType)
        {
            if (xmlNode.ChildNodes[0].LocalName != "appinfo") throw new TreeDataException(string.Format(Errors.TD0030, "appinfo"));
            XmlNode annotationNode = xmlNode.ChildNodes[0];
            if (annotationNode.ChildNodes[0].LocalName != "SmartDataType") throw new TreeDataException(string.Format(Errors.TD0030, "SmartDataType"));
            XmlNode annotationAtt = annotationNode.ChildNodes[0].Attributes.GetNamedItem("Summary");
            if (annotationAtt == null) throw new TreeDataException(string.Format(Errors.TD0030, "Summary"));
            simpleType.Summary = annotationAtt.Value;

            annotationAtt = annotationNode.ChildNodes[0].Attributes.GetNamedItem("ForceExecutionRule");
            if (annotationAtt != null)
            {
                bool forceExecutionRule;
                // A missing or unparsable ForceExecutionRule keeps the member's current value
                // instead of failing.
                if (bool.TryParse(annotationAtt.Value, out forceExecutionRule))
                    simpleType.ForceExecutionRule = forceExecutionRule;
            }
            foreach (XmlNode annotationChild in annotationNode.ChildNodes)
            {
                // A rule element needs both a Summary attribute and a child node. The rule text is
                // that child's Value, which is the CDATA content DataTypeSerialize writes.
                if (annotationChild.LocalName == "DefinedRule")
                {
                    annotationAtt = annotationChild.Attributes.GetNamedItem("Summary");
                    if (annotationAtt == null) throw new TreeDataException(string.Format(Errors.TD0030, "Summary"));
                    simpleType.DefinedRuleSummary = annotationAtt.Value;
                    if (annotationChild.FirstChild == null) throw new TreeDataException(string.Format(Errors.TD0030, "CData"));
                    simpleType.DefinedRule = annotationChild.FirstChild.Value;

                }
                else if (annotationChild.LocalName == "ChangedRule")
                {
                    annotationAtt = annotationChild.Attributes.GetNamedItem("Summary");
                    if (annotationAtt == null) throw new TreeDataException(string.Format(Errors.TD0030, "Summary"));
                    simpleType.ChangedRuleSummary = annotationAtt.Value;
                    if (annotationChild.FirstChild == null) throw new TreeDataException(string.Format(Errors.TD0030, "CData"));
                    simpleType.ChangedRule = annotationChild.FirstChild.Value;
                }
                if (annotationChild.LocalName == "ExtraDatas")
                {
                    // Two forms are read. In the first, a DataLinkName attribute on ExtraDatas
                    // itself creates one key, and a MasterKeyUri attribute after it is attached to
                    // that key. In the second, SmartKey child elements each create a key; this is
                    // the form the serializers write. A MasterKeyUri attribute that comes before
                    // any DataLinkName is ignored.
                    ISmartKey smartKey = null;
                    foreach (XmlAttribute smartAtt in annotationChild.Attributes)
                        switch (smartAtt.Name)
                        {
                            case "DataLinkName":
                                smartKey = new SmartKey() { DataLinkName = smartAtt.Value };
                                simpleType.SmartKeys.Add(smartKey);
                                break;
                            case "MasterKeyUri":
                                if (smartKey != null)
                                    smartKey.MasterKeyUri = smartAtt.Value;
                                break;
                        }
                    foreach (XmlNode nodeSmartKey in annotationChild.ChildNodes)
                    {
                        if (nodeSmartKey.LocalName == "SmartKey")
                        {
                            // Keys are appended to the existing SmartKeys without a duplicate
                            // check. A SmartKey element without DataLinkName makes the attribute
                            // indexer return null, and reading its Value throws
                            // NullReferenceException.
                            smartKey = new SmartKey() { DataLinkName = nodeSmartKey.Attributes["DataLinkName"].Value };
                            simpleType.SmartKeys.Add(smartKey);
                            if (nodeSmartKey.Attributes["MasterKeyUri"] != null)
                                smartKey.MasterKeyUri = nodeSmartKey.Attributes["MasterKeyUri"].Value;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reads the complex type annotation. SmartDataComplexType with a Summary must be appinfo's
        /// first child, and keys are read only when ExtraDatas is exactly the second child; any
        /// later children are ignored.
        /// </summary>
        public static void DeserializeComplexAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartDataComplexType complexType)
        {
            if (xmlNode.ChildNodes[0].LocalName != "appinfo") throw new TreeDataException(string.Format(Errors.TD0030, "appinfo"));
            XmlNode annotationNode = xmlNode.ChildNodes[0];
            if (annotationNode.ChildNodes[0].LocalName != "SmartDataComplexType") throw new TreeDataException(string.Format(Errors.TD0030, "SmartDataComplexType"));
            XmlNode annotationAtt = annotationNode.ChildNodes[0].Attributes.GetNamedItem("Summary");
            if (annotationAtt == null) throw new TreeDataException(string.Format(Errors.TD0030, "Summary"));
            complexType.Summary = annotationAtt.Value;


            if (annotationNode.ChildNodes.Count > 1)
            {
                if (annotationNode.ChildNodes[1].LocalName == "ExtraDatas")
                {
                    ISmartKey smartKey = null;
                    foreach (XmlAttribute smartAtt in annotationNode.ChildNodes[1].Attributes)
                        switch (smartAtt.Name)
                        {
                            case "DataLinkName":
                                smartKey = new SmartKey() { DataLinkName = smartAtt.Value };
                                complexType.SmartKeys.Add(smartKey);
                                break;
                            case "MasterKeyUri":
                                if (smartKey != null)
                                    smartKey.MasterKeyUri = smartAtt.Value;
                                break;
                        }
                    XmlNode annpode111 = annotationNode.ChildNodes[1];
                    foreach (XmlNode nodeSmartKey in annpode111.ChildNodes)
                    {
                        if (nodeSmartKey.LocalName == "SmartKey")
                        {
                            smartKey = new SmartKey() { DataLinkName = nodeSmartKey.Attributes["DataLinkName"].Value };
                            complexType.SmartKeys.Add(smartKey);
                            if (nodeSmartKey.Attributes["MasterKeyUri"] != null)
                                smartKey.MasterKeyUri = nodeSmartKey.Attributes["MasterKeyUri"].Value;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Reads the schema annotation. Every appinfo child must be a SmartSchema element whose
        /// first attribute names the property it carries, and any other element or attribute name
        /// raises TD0030.
        /// </summary>
        public static void DeserializeSchemaAnnotation(XmlDocument xmlDocument, XmlNode xmlNode, ISmartSchema schema)
        {
            if (xmlNode.ChildNodes[0].LocalName != "appinfo") throw new TreeDataException(string.Format(Errors.TD0030, "appinfo"));
            XmlNode annpode = xmlNode.ChildNodes[0];
            foreach (XmlNode annotationNode in annpode.ChildNodes)
            {
                if (annotationNode.LocalName != "SmartSchema") throw new TreeDataException(string.Format(Errors.TD0030, "SmartSchema"));
                XmlNode annotationAtt = annotationNode.Attributes[0];
                if (annotationAtt == null) throw new TreeDataException(string.Format(Errors.TD0030, "Name, Summary, Language"));
                switch (annotationAtt.Name)
                {
                    // Name and Language are set through the concrete SmartSchema class.
                    // Deserialize always passes a SmartSchema, so the as cast is non-null there.
                    case "Name":
                        (schema as SmartSchema).Name = annotationAtt.Value;
                        break;
                    case "Summary":
                        schema.Summary = annotationAtt.Value;
                        break;
                    case "ExecuteMode":
                        // ExecuteMode is parsed by enum member name, matching the ToString output
                        // of Serialize. An unknown name makes Enum.Parse throw ArgumentException.
                        schema.ExecuteMode = (SmartSchemaExecuteMode)Enum.Parse(typeof(SmartSchemaExecuteMode), annotationAtt.Value);
                        break;
                    case "Language":
                        (schema as SmartSchema).Language = annotationAtt.Value;
                        if (annotationNode.FirstChild != null)
                            schema.RuleHelper = annotationNode.FirstChild.Value;
                        else
                            schema.RuleHelper = "";
                        break;
                    default:
                        throw new TreeDataException(string.Format(Errors.TD0030, "Name, Summary, Language"));
                }
            }
        }


        /// <summary>
        /// Builds a new SmartSchema from an xsd:schema node. Each child must be an annotation or an
        /// element. An element must hold a complexType, which optionally starts with an annotation
        /// and then has a sequence of member elements. Complex types and members are looked up by
        /// name before being added, so a name seen twice reuses the existing object.
        /// </summary>
        public static ISmartSchema Deserialize(XmlDocument xmlDocument, XmlNode xmlNode)
        {
            // The schema starts with an empty name, which the annotation's Name entry fills in
            // when present.
            ISmartSchema sc = new SmartSchema("");
            
            if (xmlNode == null) throw new TreeDataException(Errors.TD0017);
            if (xmlNode.ChildNodes == null) throw new TreeDataException(Errors.TD0004);

            foreach (XmlNode node in xmlNode.ChildNodes)
            {
                #region Node annotations
                if (node.LocalName == "annotation")
                    DeserializeSchemaAnnotation(xmlDocument, node, sc);
                #endregion
                #region Node element
                else if (node.LocalName == "element")
                {
                    XmlNode elementAtt = node.Attributes.GetNamedItem("name");
                    if (elementAtt == null) throw new TreeDataException(Errors.TD0006);
                    ISmartDataComplexType sd = sc[elementAtt.Value];
                    if (sd == null)
                        sd = sc.Add(elementAtt.Value);
                    if (elementAtt.Value == "Ouverture")
                    {
                        Debug.Print("sd.Name");
                    }
                    if (elementAtt.Value == "PrecadresOuverture")
                    {
                        Debug.Print("sd.Name");
                    }
                    // Only the element's first child is checked for complexType, and the first
                    // child of complexType decides whether an annotation is present.
                    if (node.ChildNodes[0].LocalName != "complexType") throw new TreeDataException(Errors.TD0009);
                    XmlNode complexTypeNode = node.ChildNodes[0];
                    XmlNode complexChild = complexTypeNode.FirstChild;
                    
                    if (complexChild.LocalName == "annotation")
                    {
                        // The annotation node itself is passed on, and
                        // DeserializeComplexAnnotation then expects appinfo as its first child.
                        DeserializeComplexAnnotation(xmlDocument, complexTypeNode.ChildNodes[0], sd);
                        complexChild = complexChild.NextSibling;
                    }
                    
                    // After an optional annotation, the next sibling must be the sequence.
                    // NextSibling is null when the annotation is the last child, and reading
                    // LocalName then throws NullReferenceException.
                    if (complexChild.LocalName != "sequence") throw new TreeDataException(string.Format(Errors.TD0010, "sequence"));
                        
                    foreach (XmlNode sequenceNode in complexChild.ChildNodes)
                    {
                        if (sequenceNode.LocalName != "element") throw new TreeDataException(Errors.TD0011);
                        ISmartDataType simpleType = null;
                        // Attributes are handled in document order, and name or ref must come
                        // before default, minOccurs, maxOccurs and type, because those cases do
                        // nothing while simpleType is still null. New members start as SDT and
                        // keep that type unless a type attribute or a simpleType child sets
                        // another.
                        foreach (XmlNode eltAtt in sequenceNode.Attributes)
                            switch (eltAtt.Name)
                            {
                                case "name":
                                    // name and ref look up or add the member in the same way. Only
                                    // a type attribute or a simpleType child distinguishes a plain
                                    // member from a referenced SDT one.
                                    simpleType = sd[eltAtt.Value];
                                    if (simpleType == null)
                                        simpleType = sd.Add(eltAtt.Value, SDType.SDT);
                                    break;
                                case "ref":
                                    simpleType = sd[eltAtt.Value];
                                    if (simpleType == null)
                                        simpleType = sd.Add(eltAtt.Value, SDType.SDT);

                                    break;
                                case "default":
                                    if (simpleType != null)
                                        simpleType.Default = SmartDataHelper.ConvertTosdTypeValue(simpleType.sdType, eltAtt.Value);

                                    break;
                                case "minOccurs":
                                    if (simpleType != null)
                                        simpleType.MinOccurs = int.Parse(eltAtt.Value);
                                    break;
                                case "maxOccurs":
                                    if (simpleType != null)
                                    {
                                        // unbounded maps to -1, the value DataTypeSerialize turns
                                        // back into unbounded.
                                        if (eltAtt.Value == "unbounded")
                                            simpleType.MaxOccurs =-1;
                                        else
                                        simpleType.MaxOccurs = int.Parse(eltAtt.Value);
                                    }
                                    break;

                                case "type":
                                    if (simpleType == null)
                                        break;
                                    // A type starting with the complex type's own name and a dot
                                    // is left unresolved, and the member keeps SDT. For example,
                                    // in complex type Order, type Order.Line is skipped.
                                    if (eltAtt.Value.ToString().StartsWith(sd.Name + "."))
                                        break;
                                    // Built-in types must use the prefix of the enclosing
                                    // top-level element, for example xsd:int when that element is
                                    // xsd:element. Split(':')[1] then passes int to
                                    // XMLTypeNameToSDType.
                                    if (!eltAtt.Value.ToString().StartsWith(node.Prefix + ":"))
                                        throw new ArgumentException(Errors.TD0012);
                                    simpleType.sdType = SmartDataHelper.XMLTypeNameToSDType(eltAtt.Value.ToString().Split(':')[1]);
                                    break;
                            }
                        foreach (XmlNode elementChild in sequenceNode.ChildNodes)
                        {
                            //For each child of the element, we test the followin node
                            if (elementChild.LocalName == "simpleType")
                                DeserializeSimpleType(xmlDocument, elementChild, simpleType);
                            if (elementChild.LocalName == "annotation")
                                DeserializeAnnotation(xmlDocument, elementChild, simpleType);
                        }
                        // Default is converted again with the final sdType, because a default
                        // attribute read earlier may have been converted while the member was
                        // still SDT. A constrained int member, for example, has no type attribute,
                        // so its default is first converted as SDT and only corrected here, after
                        // DeserializeSimpleType has set INT.
                        if (simpleType != null)
                            simpleType.Default = SmartDataHelper.ConvertTosdTypeValue(simpleType.sdType, simpleType.Default);
                    }
                }

                #endregion
                // Unknow Node element
                else
                    throw new TreeDataException(Errors.TD0005);
            }
            return sc;
        }
    }
}

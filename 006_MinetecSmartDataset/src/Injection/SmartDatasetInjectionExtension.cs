/*
 * Copies values from one dataset tree into another of similar shape, and moves datasets through
 * XML. Injection walks the source recursively. Matching fields are written into the destination,
 * and child datasets are paired by name and position. Missing children are added when allowed, and
 * surplus destination children are trimmed. Copy turns a dataset and its schema into an
 * XmlDocument, and the XmlDocument overload of Inject reads such a document back and injects it,
 * so the two form a round trip.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using Minetec.Common.Properties;


namespace Minetec.SmartDataset.Injection
{
    public static class SmartDatasetInjectionExtension
    {
        public static void Inject(this ISmartDataset dst, ISmartDataset src)
        {
            R_Inject(dst, src);
        }
        
        internal static void R_Inject(this ISmartDataset dst, ISmartDataset src)
        {
            // Update notifications of the root's stepper stay suspended for the whole recursive
            // walk, and the finally block resumes them even when injection fails.
            SmartDataset root = (SmartDataset)dst.Root;
            
            if (root.SmartDataStepper != null)
                root.SmartDataStepper.BeginUpdate();
            
            try
            {
                foreach (ISmartData item in src)
                {
                    try
                    {
                        // A field is copied only when the destination has a field of the same name
                        // with the same sdType; other source fields are skipped without error.
                        // With a stepper the value goes through QuickSetValue, otherwise through
                        // InternalSetValue with false.
                        if(dst.Contains(item.Name) && dst[item.Name].DataType.sdType == item.DataType.sdType)
                        {
                            if(root.SmartDataStepper != null)
                                ((ISmartDataAdmin)dst[item.Name]).QuickSetValue(item.Value);
                            else
                                ((ISmartDataAdmin)dst[item.Name]).InternalSetValue(item.Value,false);
                        }
                    }
                    catch (Exception e)
                    {
                        throw new TodoException(string.Format("pb d'injection de {0} vers {1} \nerreur : {2}", src.Uri, dst.Uri, e.Message), "", "", e);
                    }
                }
                foreach (ISmartDataset item in src.Childs)
                {
                    if (dst.ComplexType.Contains(item.Name) && dst.ComplexType[item.Name].sdType == SDType.ComplexType)
                    {
                        try
                        {
                            // Children are paired by occurrence: the source child's index from
                            // IndexOfByType selects the destination child of the same name at that
                            // index, so the second source Row fills the second destination Row.
                            int index = src.Childs.IndexOfByType(item);
                            ISmartDataset trgItem = dst.Childs.GetByName(item.Name, index);

                            try
                            {
                                if (trgItem == null && dst.Childs.AllowAdd(item.Name))
                                    trgItem = dst.Childs.Add(item.Name);
                            }
                            catch (Exception)
                            {
                                throw;
                            }

                            if (trgItem != null)
                                R_Inject(trgItem, item);
                        }
                        catch (Exception exc)
                        {
                            throw exc;
                        }

                    }
                }

                // delete olds inexistant elements 
                List<string> columnNames = src.Childs.Select<ISmartDataset, string>(sd => sd.Name).Distinct().ToList();
                // Only names present among the source children are trimmed, last ones first. With
                // 2 source Row children and 4 destination ones, the last two destination Rows are
                // removed. Destination children whose name never appears in the source are kept.
                foreach (var colName in columnNames)
                {
                    while(dst.Childs.CountByName(colName) > src.Childs.CountByName(colName))
                        dst.Childs.Remove(dst.Childs.LastByName(colName));
                }

            }
            catch (Exception e)
            {
                throw new TodoException(string.Format("pb d'injection de {0} vers {1} \nerreur : {2}", src.Uri, dst.Uri, e.Message), "", "", e);
            }
            finally
            {
                if (root.SmartDataStepper != null)
                    root.SmartDataStepper.EndUpdate();
            }
        }

        public static XmlDocument Copy(this ISmartDataset smartDataset)
        {
            XmlDocument xmlDocument = new System.Xml.XmlDocument();
            xmlDocument.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><Document></Document>");

            // schéma
            if(smartDataset.Schema != null)
                SmartSchemaXmlDocumentSerializer2.Serialize(xmlDocument, null, smartDataset.Schema, true);
            // données
            SmartDatasetXmlDocumentSerializer.Serialize(xmlDocument, null, smartDataset, "", false);

            return xmlDocument;
        }

        public static void Inject(this ISmartDataset smartDataset, XmlDocument xmlDocument)
        {
            ISmartDataset src = SmartDatasetXmlDocumentSerializer.Deserialize(xmlDocument, null);
            smartDataset.Inject(src);
        }
    }
}

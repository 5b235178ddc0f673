/*
 * Reads service descriptions from an XML configuration file. Every ApplicationService element with
 * a non-empty Name and ImplementationType becomes an ApplicationServiceDescription, and other
 * elements are skipped without error. A file that cannot be obtained raises
 * ApplicationServicesException, while empty text yields no descriptions.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;

namespace Minetec.Common.Services
{
    internal class ApplicationServicesDescriptionLoader
    {
        public static IEnumerable<ApplicationServiceDescription> LoadDesctiptionConfiguration(string fileName)
        {
            string configurationText;
            if (!ApplicationPathHelper.TryGetConfigurationFile(fileName, ".xml", out configurationText))
                throw new ApplicationServicesException(string.Format(Properties.Errors.SERVICE_FILE_NOT_FOUND_CAUSE, fileName),
                    "OnLazyCreateService", Properties.Errors.SERVICE_FILE_NOT_FOUND_TODO);

            if (string.IsNullOrEmpty(configurationText)) return new ApplicationServiceDescription[0];
                
            XElement configuration = XElement.Parse(configurationText);
            // The // path matches ApplicationService elements at any depth below the root.
            var serviceElements = from element in configuration.XPathSelectElements("//ApplicationService")
                                  where IsValidElement(element)
                                  select element;
            // The query is lazy, so descriptions are built on each enumeration and each pass
            // yields new objects.
            var serviceDescriptors = from element in serviceElements
                                     select new ApplicationServiceDescription()
                                     {
                                         // Optional attributes default to false or to the empty
                                         // string when they are absent.
                                         AutoStart = element.Attribute("AutoStart") != null ? ConvertToBool(element.Attribute("AutoStart").Value) : false,
                                         FactoryServiceName = element.Attribute("FactoryServiceName") != null ? element.Attribute("FactoryServiceName").Value : "",
                                         Name = element.Attribute("Name").Value,
                                         Implementation = element.Attribute("ImplementationType").Value,
                                         ConfigurationFileName =  element.Attribute("ConfigurationFileName") != null ? element.Attribute("ConfigurationFileName").Value : ""
                                     };
            return serviceDescriptors;
        }

        /// <summary>
        /// bool.TryParse ignores case and surrounding white space; any other text, including "1",
        /// gives false, unlike the Boolean parsing in ConfigurationHelper.
        /// </summary>
        private static bool ConvertToBool(string value)
        {
            bool result;
            if (!bool.TryParse(value, out result)) return false;
            return result;
        }

        private static bool IsValidElement(XElement element)
        {
            var attributeName = element.Attribute("Name");
            var attributeType = element.Attribute("ImplementationType");
            return attributeName != null && attributeType != null &&
                !string.IsNullOrEmpty(attributeName.Value) && !string.IsNullOrEmpty(attributeType.Value);
        }
    }
}

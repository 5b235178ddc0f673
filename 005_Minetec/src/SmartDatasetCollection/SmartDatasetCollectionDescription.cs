/*
 * Carries the settings of one dataset collection: its name, its schema's name and object, and a
 * provider description; each instance starts with a new provider description of its own.
 */
using Minetec.SmartDataset;

namespace Minetec.SmartDatasetCollection
{
    internal class SmartDatasetCollectionDescription : ISmartDatasetCollectionDescription
    {
        /// <summary>
        /// Empty names and a null schema, to be filled in through the properties.
        /// </summary>
        public SmartDatasetCollectionDescription() : this("", "", null) { }

        public SmartDatasetCollectionDescription(string name, string smartSchemaName, ISmartSchema smartSchema)
        {
            Name = name;
            SmartSchemaName = smartSchemaName;
            SmartSchema = smartSchema;
        }

        public string Name { get; set; }
        public string SmartSchemaName { get; set; }
        public ISmartSchema SmartSchema { get; set; }
        public ISmartDatasetCollectionProviderDescription SmartProviderDescription { get; set; } = new SmartDatasetCollectionProviderDescription();
    }
}

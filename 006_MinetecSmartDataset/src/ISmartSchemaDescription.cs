/*
 * Describes a stored schema by name, description and file; Description is the only member marked
 * ConfigurableAttribute(false).
 */
using Minetec.Common;

namespace Minetec.SmartDataset
{
    public interface ISmartSchemaDescription
    {
        [ConfigurableAttribute(true)]
        string Name { get; set; }
        [ConfigurableAttribute(false)]
        string Description { get; set; }
        [ConfigurableAttribute(true)]
        string FileName { get; set; }
    }
}

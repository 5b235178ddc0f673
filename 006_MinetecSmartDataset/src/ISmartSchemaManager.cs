/*
 * Returns schemas by name, while Register takes and Load returns a schema description rather than
 * a schema.
 */
using Minetec.Common;

namespace Minetec.SmartDataset
{
    public interface ISmartSchemaManager
    {
        ISmartSchema GetSmartSchema(string name);
        ISmartSchema this[string name] { get; }
        void Register(ISmartSchemaDescription smartSchemaDescription);
        void Unregister(string name);
        bool Contains(string name);

        ISmartSchemaDescription Load(string fileName);

    }
}

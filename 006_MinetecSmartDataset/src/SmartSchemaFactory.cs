namespace Minetec.SmartDataset
{
    /// <summary>Makes empty schemas (with their "Document" and "Data" complex types).</summary>
    public class SmartSchemaFactory
    {
        public static ISmartSchema CreateInstance(string name)
        {
            return new SmartSchema(name);
        }

        /// <summary>language: "CSharp" or another CodeDom language name, for the rules.</summary>
        public static ISmartSchema CreateInstance(string name, string language)
        {
            return new SmartSchema(name) { Language = language };
        }
    }
}

using System;
using System.Collections.Generic;
using Minetec.Common;
using System.Linq;

namespace Minetec.SmartDataset
{
    public class SmartDatasetFactory
    {
        // Unique call to make a new instance 
        public static ISmartDataset CreateInstance()
        {
            return new SmartDataset();
        }

        /// <summary>
        /// Makes an empty SmartDataset with a given Name
        /// </summary>
        /// <param name="Name">the named Dataset</param>
        /// <returns></returns>
        public static ISmartDataset CreateInstance(string Name)
        {
            return new SmartDataset(Name);
        }

        /// <summary>
        /// Makes an empty SmartDataset with a given Name and a given schema 
        /// </summary>
        /// <param name="Name">The Dataset name</param>
        /// <param name="Schema">its schema</param>
        /// <returns></returns>
        public static ISmartDataset CreateInstance(string Name, ISmartSchema Schema)
        {
            return new SmartDataset(Name, Schema);
        }

        /// <summary>
        /// Makes an empty SmartDataset with its name taken in the named schema header
        /// and with a given schema
        /// </summary>
        /// <param name="schema">It's schema</param>
        /// <returns></returns>
        public static ISmartDataset CreateInstance(ISmartSchema schema)
        {
            ISmartDataset smartDataset = new SmartDataset(schema.GetHeader().Name, schema);
            return smartDataset;
        }

        //factory method
        public static object CreateTypedInstance(ISmartDataset smartDataset)
        {
            Type smartDatasetType = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(smartDataset.Schema).GetSmartDatasetType(smartDataset.Name);
            return smartDatasetType.GetMethod("CreateInstance").Invoke(null, new object[] { smartDataset});
        }

        public static object CreateTypedEnumerable(IEnumerable<ISmartDataset> smartDatasets)
        {
            ISmartDataset smartDataset = smartDatasets.First();
            Type smartDatasetType = SmartSchemaAssemblyCaches.GetSmartSchemaAssembly(smartDataset.Schema).GetSmartDatasetType(smartDataset.Name);
            return smartDatasetType.GetMethod("CreateCollection").Invoke(null, new object[]{smartDatasets} );
        }
    }
}

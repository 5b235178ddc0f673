/*
 * Builds runtime classes whose properties mirror smart data types, using System.Linq.Dynamic: each
 * type's Name becomes a property whose CLR type comes from SmartDataHelper.GetSystemType.
 * CreateInstance then fills such a class from a dataset by matching each property to the dataset
 * entry of the same name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Dynamic;

namespace Minetec.SmartDataset
{
    public class DynamicHelper
    {
        public static Type GetDynamicType(ISmartDataComplexType complexType)
        {
            var l = from smartDataType in complexType
                    select new DynamicProperty(smartDataType.Name, SmartDataHelper.GetSystemType(smartDataType.sdType));
            return DynamicExpression.CreateClass(l);
        }

        public static Type GetDynamicType(IEnumerable<ISmartDataType> dataTypes)
        {
            var l = from smartDataType in dataTypes
                    select new DynamicProperty(smartDataType.Name, SmartDataHelper.GetSystemType(smartDataType.sdType));
            return DynamicExpression.CreateClass(l);
        }


        /// <summary>
        /// Expects a dataset entry for every public property name, with a Value that is assignable
        /// to the property's type.
        /// </summary>
        public static object CreateInstance(Type type, ISmartDataset smartDataset)
        {
            object retValue = Activator.CreateInstance(type);
            foreach (var pi in type.GetProperties())
            {
                pi.SetValue(retValue, smartDataset[pi.Name].Value, null);
            };
            return retValue;
        }

    }

}

/*
 * Makes each field of a dataset show up as a property of the dataset itself when TypeDescriptor is
 * asked. Register installs a provider on the factory's concrete dataset type and on
 * WrapSmartDataset. For each instance that is a dataset with content, the provider wraps the
 * default descriptor. Its GetProperties returns the leaf fields first, then the fields of single
 * children under prefixed names, then the default properties whose names are not already taken.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace Minetec.SmartDataset.UI
{
    /// <summary>
    /// Gives a dataset, through TypeDescriptor, a property per field as its binding lists do (with
    /// "Child_Field" for the fields of single children), before its own properties: Mono's
    /// Binding looks the bound member up among the properties of the current row itself.
    /// </summary>
    internal class SmartDatasetTypeDescriptionProvider : TypeDescriptionProvider
    {
        /// <summary>
        /// Guards Register, so a second call does not stack a second provider on the same types.
        /// </summary>
        private static bool _Registered;

        /// <summary>
        /// The provider already in place becomes the parent, so base.GetTypeDescriptor still
        /// returns the default descriptor that FieldsTypeDescriptor builds on.
        /// </summary>
        private SmartDatasetTypeDescriptionProvider(Type type) : base(TypeDescriptor.GetProvider(type))
        {
        }

        /// <summary>For the datasets of 006 and their wrappers (the presenters among them).</summary>
        public static void Register()
        {
            if (_Registered) return;
            _Registered = true;
            foreach (Type type in new[] { SmartDatasetFactory.CreateInstance().GetType(), typeof(WrapSmartDataset) })
                TypeDescriptor.AddProvider(new SmartDatasetTypeDescriptionProvider(type), type);
        }

        public override ICustomTypeDescriptor GetTypeDescriptor(Type objectType, object instance)
        {
            ICustomTypeDescriptor descriptor = base.GetTypeDescriptor(objectType, instance);
            // Instance is read rather than Inner because SmartDatasetPresenter2's Inner getter
            // would LazyLoad. An unloaded wrapper therefore keeps only its own properties and
            // fetches nothing.
            if (!(instance is ISmartDataset smartDataset) || instance is WrapSmartDataset wrap && wrap.Instance == null) return descriptor;
            return new FieldsTypeDescriptor(descriptor, smartDataset);
        }

        private class FieldsTypeDescriptor : CustomTypeDescriptor
        {
            private readonly ISmartDataset _SmartDataset;

            public FieldsTypeDescriptor(ICustomTypeDescriptor parent, ISmartDataset smartDataset) : base(parent)
            {
                _SmartDataset = smartDataset;
            }

            public override PropertyDescriptorCollection GetProperties()
            {
                return GetProperties(null);
            }

            public override PropertyDescriptorCollection GetProperties(Attribute[] attributes)
            {
                List<PropertyDescriptor> fields = Fields(_SmartDataset.ComplexType, "").ToList();
                // Fields win name clashes: a field "Name" hides a property named "Name" of the
                // dataset class.
                fields.AddRange(base.GetProperties(attributes).Cast<PropertyDescriptor>().Where(property => !fields.Any(field => field.Name == property.Name)));
                return new PropertyDescriptorCollection(fields.ToArray());
            }

            private IEnumerable<PropertyDescriptor> Fields(ISmartDataComplexType complexType, string path)
            {
                // Example: a type with Id and Name plus a single child Address holding City gives
                // Id, Name, Address_City. Children whose MaxOccurs is not 1 are left out.
                return complexType.Where(dataType => dataType.sdType != SDType.sdComplexType)
                    .Select(dataType => (PropertyDescriptor)new SmartDataPropertyDescriptor(path + dataType.Name, dataType))
                    .Concat(complexType.Where(dataType => dataType.sdType == SDType.sdComplexType && dataType.MaxOccurs == 1)
                        .SelectMany(dataType => Fields(_SmartDataset.Schema[dataType.Name], path + dataType.Name + "_")));
            }
        }
    }
}

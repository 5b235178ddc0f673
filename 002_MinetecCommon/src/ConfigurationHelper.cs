/*
 * Maps XML element attributes to and from object properties by reflection. The generic overloads
 * take property names from TInterface and the interfaces it inherits, keeping those marked with
 * ConfigurableAttribute. AsAttributeNames checks that required attributes are present and
 * non-empty, CreateInstance builds a T and fills its string, Boolean and enum properties from
 * matching attributes, and AddAttributes writes property values back. Attribute names must equal
 * property names exactly, so the same attribute set serves both reading and writing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Reflection;

namespace Minetec.Common
{
    public static class ConfigurationHelper
    {
        /// <summary>
        /// Permet de savoir si les attributs de l'element donné sont non vide
        /// </summary>
        /// <param name="element">Element</param>
        /// <param name="attributeNames">Liste des attributs a verifier</param>
        /// <returns>Si l'element contient les attributs vrai</returns>
        public static bool AsAttributeNames(this XElement element, params string[] attributeNames)
        {
            return AsAttributeNames(element, attributeNames.ToList());
        }

        /// <summary>
        /// Permet de savoir si les attributs de l'element donné sont non vide
        /// </summary>
        /// <param name="element">Element</param>
        /// <param name="attributeNames">Liste des attributs a verifier</param>
        /// <returns>Si l'element contient les attributs vrai</returns>
        public static bool AsAttributeNames(this XElement element, IEnumerable<string> attributeNames)
        {
            // An empty name list yields true; an attribute that is present but has an empty value
            // counts as missing.
            var attributes = attributeNames.Select(name => element.Attribute(name));
            foreach (var attribute in attributes)
                if (attribute == null || string.IsNullOrEmpty(attribute.Value)) return false;
            return true;
        }

        /// <summary>
        /// For an interface, GetProperties returns only the members declared on it, so properties
        /// from inherited interfaces are gathered by recursing through GetInterfaces; Union drops
        /// repeats when the same interface is reached by more than one path.
        /// </summary>
        private static IEnumerable<PropertyInfo> GetIhneritedProperties(Type type)
        {
            return (from iType in type.GetInterfaces()
                    from property in GetIhneritedProperties(iType)
                    select property).Union(type.GetProperties());
        }

        public static bool AsAttributeNames<TInterface>(this XElement element)
            where TInterface : class
        {
            // Only properties whose ConfigurableAttribute has Necessary set are required; optional
            // configurable properties may be absent.
            var attributeNames = from property in GetIhneritedProperties(typeof(TInterface))
                                 where property.GetCustomAttributes(typeof(ConfigurableAttribute), false).Any() &&
                                                (((ConfigurableAttribute)property.GetCustomAttributes(typeof(ConfigurableAttribute), false).First()).Necessary)
                                 select property.Name;
            return AsAttributeNames(element, attributeNames);
        }

        public static TInterface CreateInstance<TInterface, T>(this XElement element, params string[] attributeNames)
            where TInterface : class
            where T : class, TInterface, new()
        {
            return CreateInstance<TInterface, T>(element, attributeNames.ToList());
        }

        public static TInterface CreateInstance<TInterface, T>(this XElement element, IEnumerable<string> attributeNames)
            where TInterface : class
            where T : class, TInterface, new()
        {
            // Attributes that are absent or empty leave the property at the value T's constructor
            // gives it.
            var attributes = attributeNames.Select(name => element.Attribute(name));
            TInterface instance = (TInterface)new T();

            foreach (var attribute in attributes)
            {
                if (attribute != null && !string.IsNullOrEmpty(attribute.Value))
                {
                    // The property is looked up on the runtime type by the attribute's local name,
                    // so each name passed in must match a public property of T.
                    var prop = instance.GetType().GetProperty(attribute.Name.LocalName);
                    switch (prop.PropertyType.Name)
                    {
                        case "String":
                            prop.SetValue(instance, attribute.Value, null);
                            break;
                        case "Boolean":
                            var isBool = false;
                            // Case is ignored through ToUpper: "vrai" and "True" give true, while
                            // "yes" or "0" give false.
                            switch (attribute.Value.ToUpper())
                            {
                                case "TRUE":
                                case "VRAI":
                                case "1":
                                case "-1":
                                    isBool = true;
                                    break;
                                default:
                                    isBool = false;
                                    break;
                            }
                            prop.SetValue(instance, isBool, null);
                            break;
                        // Types other than String, Boolean and enums are not read from the
                        // attribute and keep their default value.
                        default:
                            break;
                    }
                    // Checked separately from the type-name switch because each enum type has its
                    // own name. Enum.Parse accepts a member name with exact case or a numeric
                    // string, and throws ArgumentException on anything else.
                    switch (prop.PropertyType.BaseType.Name)
                    {
                        case "Enum":
                            prop.SetValue(instance, Enum.Parse(prop.PropertyType, attribute.Value), null);
                            break;
                        default:
                            break;
                    }
                }
            }
            return instance;
        }

        public static TInterface CreateInstance<TInterface, T>(this XElement element)
            where TInterface : class
            where T : class, TInterface, new()
        {
            // Unlike AsAttributeNames<TInterface>, every configurable property is read here,
            // whether Necessary or not.
            var attributeNames =
                from property in GetIhneritedProperties(typeof(TInterface))
                where property.GetCustomAttributes(typeof(ConfigurableAttribute), false).Any()
                select property.Name;
            return CreateInstance<TInterface, T>(element, attributeNames);
        }

        public static XElement AddAttributes<TInterface>(this XElement element, TInterface instance)
            where TInterface : class
        {
            // Every configurable property of TInterface is passed on; the overload below decides
            // which ones are actually written.
            var attributeNames =
                from property in GetIhneritedProperties(typeof(TInterface))
                where property.GetCustomAttributes(typeof(ConfigurableAttribute), false).Any()
                select property.Name;
            return AddAttributes<TInterface>(element, instance, attributeNames);
        }

        public static XElement AddAttributes<TInterface>(this XElement element, TInterface instance, IEnumerable<string> attributeNames)
            where TInterface : class
        {
            foreach (string attributeName in attributeNames)
            {
                // The value is read from the instance's runtime type, while the attribute metadata
                // comes from TInterface; First throws InvalidOperationException if a name is not a
                // property of TInterface.
                var property = instance.GetType().GetProperty(attributeName);
                var attribute =
                    (from iProperty in GetIhneritedProperties(typeof(TInterface))
                     where iProperty.Name == attributeName
                     select iProperty).First();
                // A string property is written only when Necessary is set or its value differs
                // from the declared default; a null value is compared as an empty string.
                if (attribute.GetCustomAttributes(typeof(ConfigurableAttribute), false).Any())
                {
                    switch (property.PropertyType.Name)
                    {
                        case "String":
                            if (((ConfigurableAttribute)attribute.GetCustomAttributes(typeof(ConfigurableAttribute), false).First()).Necessary
                                ||
                                Convert.ToString(property.GetValue(instance, null)) !=
                                Convert.ToString(((ConfigurableAttribute)attribute.GetCustomAttributes(typeof(ConfigurableAttribute), false).First()).DefaultValue))
                                element.SetAttributeValue(attributeName, property.GetValue(instance, null));
                            break;
                        default:
                            // Non-string values are always written. SetAttributeValue removes the
                            // attribute when the value is null and otherwise stores its XML form,
                            // so a Boolean becomes "true" or "false", which CreateInstance reads
                            // back.
                            element.SetAttributeValue(attributeName, property.GetValue(instance, null));
                            break;
                    }
                }
            }
            // The same element is returned so that calls can be chained.
            return element;
        }
    }
}

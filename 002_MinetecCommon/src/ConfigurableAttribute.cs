/*
 * Marks a property as configurable, recording whether a value is required and an optional default;
 * it applies to properties only, and overriding properties inherit it.
 */
using System;
using System.ComponentModel;

namespace Minetec.Common
{
    [AttributeUsageAttribute(AttributeTargets.Property, Inherited = true)]
    public sealed class ConfigurableAttribute : System.Attribute
    {
        private bool _necessary;

        private object _defaultValue;

        public ConfigurableAttribute(bool necessary)
        {
            this.Necessary = necessary;
            // Without a default argument, DefaultValue gets this fixed string instead of null.
            this.DefaultValue = "@&+";
        }

        public ConfigurableAttribute(bool necessary, object defaultValue)
        {
            this.Necessary = necessary;
            this.DefaultValue = defaultValue;
        }

        public bool Necessary
        {
            get { return this._necessary; }
            set { this._necessary = value; }
        }

        public object DefaultValue
        {
            get { return this._defaultValue; }
            set { this._defaultValue = value; }
        }
    }
}

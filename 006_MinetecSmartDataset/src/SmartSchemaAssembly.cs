using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using Minetec.Common.Properties;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// The classes of a schema: one per complex type, named after it, in the namespace named after
    /// the schema. A loaded assembly that holds that namespace (a compiled wrapper such as the
    /// program's SCH_* classes, possibly under its root namespace) is used as it is; otherwise the
    /// schema's code and rules are generated and compiled.
    /// </summary>
    public class SmartSchemaAssembly
    {
        private readonly Dictionary<string, Type> _Types = new Dictionary<string, Type>();

        public SmartSchemaAssembly(ISmartSchema schema, Assembly assembly, string namespaceName)
        {
            Schema = schema;
            Assembly = assembly;
            Namespace = namespaceName;
        }

        public ISmartSchema Schema { get; private set; }
        public Assembly Assembly { get; private set; }
        public string Namespace { get; private set; }

        public string GetSmartDatasetTypeName(string name)
        {
            return Namespace + "." + name;
        }

        /// <summary>The class of the node name, or null.</summary>
        public Type GetSmartDatasetType(string name)
        {
            Type type;
            if (!_Types.TryGetValue(name, out type))
                _Types[name] = type = Assembly == null ? null : Assembly.GetType(GetSmartDatasetTypeName(name));
            return type;
        }
    }

    /// <summary>One SmartSchemaAssembly per schema instance; compiled code is shared by equal schemas.</summary>
    public static class SmartSchemaAssemblyCaches
    {
        private static readonly ConditionalWeakTable<ISmartSchema, SmartSchemaAssembly> _BySchema = new ConditionalWeakTable<ISmartSchema, SmartSchemaAssembly>();
        private static readonly Dictionary<string, Assembly> _Compiled = new Dictionary<string, Assembly>();
        private static readonly Dictionary<string, Type> _Wrappers = new Dictionary<string, Type>();
        private static readonly object _Lock = new object();

        public static SmartSchemaAssembly GetSmartSchemaAssembly(ISmartSchema schema)
        {
            lock (_Lock)
            {
                SmartSchemaAssembly smartSchemaAssembly;
                if (!_BySchema.TryGetValue(schema, out smartSchemaAssembly))
                {
                    smartSchemaAssembly = FindWrapper(schema) ?? Compile(schema);
                    _BySchema.Add(schema, smartSchemaAssembly);
                }
                return smartSchemaAssembly;
            }
        }

        /// <summary>A loaded (not generated) assembly with a class of the header type in the schema's namespace.</summary>
        private static SmartSchemaAssembly FindWrapper(ISmartSchema schema)
        {
            ISmartDataComplexType header = schema.GetHeader();
            if (header == null || schema.Name == "") return null;
            string suffix = schema.Name + "." + header.Name;
            Type type;
            if (!_Wrappers.TryGetValue(suffix, out type))
            {
                foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
                {
                    if (assembly.IsDynamic || _Compiled.ContainsValue(assembly)) continue;
                    Type[] types;
                    try { types = assembly.GetTypes(); }
                    catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
                    type = types.FirstOrDefault(t => t.FullName == suffix || t.FullName.EndsWith("." + suffix));
                    if (type != null) break;
                }
                _Wrappers[suffix] = type;
            }
            return type == null ? null : new SmartSchemaAssembly(schema, type.Assembly, type.Namespace);
        }

        private static SmartSchemaAssembly Compile(ISmartSchema schema)
        {
            string key = schema.Name + "|" + SmartSchemaHelper.GetSmartSchemaSign64(schema);
            Assembly assembly;
            if (!_Compiled.TryGetValue(key, out assembly))
            {
                CompilerResults results = SmartSchemaCodeGenerator2Factory.CreateInstance(schema.Language).Compile(schema);
                if (results.Errors.HasErrors)
                    throw new TodoException(string.Join("\n", results.Errors.Cast<CompilerError>().Where(e => !e.IsWarning).Select(e => e.Line + ": " + e.ErrorText).ToArray()),
                                            string.Format("Compilation des règles du schéma '{0}'", schema.Name), "Corriger les règles du schéma");
                _Compiled[key] = assembly = results.CompiledAssembly;
            }
            return new SmartSchemaAssembly(schema, assembly, schema.Name);
        }
    }
}

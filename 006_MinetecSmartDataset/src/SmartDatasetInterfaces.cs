using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;

namespace Minetec.SmartDataset
{
    /// <summary>Renaming a field of a complex type.</summary>
    public interface ISmartDataTypeAdmin
    {
        string Name { get; set; }
    }

    /// <summary>Renaming a complex type and attaching it to its schema.</summary>
    public interface ISmartDataComplexTypeAdmin
    {
        string Name { get; set; }
        ISmartSchema Parent { get; set; }
    }

    /// <summary>Switching a schema's change notifications off and on.</summary>
    public interface ISmartSchemaAdmin
    {
        bool ChangeEnabled { get; set; }
        void Removefatherless();
    }

    /// <summary>A dataset that gives itself under a typed wrapper.</summary>
    public interface IWrappable
    {
        T GetWrap<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();
    }

    /// <summary>Writes the classes of a schema (one per complex type, with its rules) and compiles them.</summary>
    public interface ISmartCodeGenerator
    {
        string Language { get; set; }
        string GetCode(ISmartSchema schema);
        void Write(Stream stream, ISmartSchema schema);
        void Read(Stream stream, ISmartSchema schema);
        void Save(string FileName, ISmartSchema schema);
        void Load(string FileName, ISmartSchema schema);
        CompilerResults Compile(ISmartSchema schema);
        CompilerResults Compile(ISmartSchema schema, bool generateInMemory);
        IEnumerable<SmartCompilError> Compile2(ISmartSchema schema);
        string GetSnippetRule(ISmartDataType dataType, string ruleName, bool bodyOnly);
        string ExtractDefinedRule(string formatDefinedRule);
        string ExtractChangedRule(string formatChangeddRule);
    }

    /// <summary>State of the stepper: idle, or collecting changes until EndUpdate.</summary>
    public enum StepperState
    {
        None,
        CollectRules
    }

    /// <summary>Old and new value of a smart data.</summary>
    public class SmartDataEventArgs : System.EventArgs
    {
        public SmartDataEventArgs(object oldValue, object newValue)
        {
            OldValue = oldValue;
            NewValue = newValue;
        }
        public object OldValue { get; private set; }
        public object NewValue { get; private set; }
    }

    /// <summary>A compile error of a schema's code, placed on its rule.</summary>
    public class SmartCompilError
    {
        public bool IsWarning { get; set; }
        public string Description { get; set; }
        public int Column { get; set; }
        public int Line { get; set; }
        public string DataTypeName { get; set; }
        public string ComplexTypeName { get; set; }
        public int MethodLine { get; set; }
        public SmartSchemaCodeType CodeType { get; set; }
    }
}

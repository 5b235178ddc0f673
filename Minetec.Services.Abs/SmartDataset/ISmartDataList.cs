using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    /// <summary>The fields of a dataset.</summary>
    public interface ISmartDataList : ISmartDictionaryUse<ISmartData>
    {
        /// <summary>Fields whose value differs from their type's default.</summary>
        IEnumerable<ISmartData> NotDefaultValue { get; }
        /// <summary>The field of that name (as the indexer).</summary>
        ISmartData Get(string name);
    }

    /// <summary>The children of a dataset; an address ("a[1]/b", "Name?Field=Value") finds one.</summary>
    public interface ISmartDatasetList : ISmartKeyListUse<ISmartDataset>
    {
        ISmartDataset Parent { get; }
        /// <summary>Count of children, as a smart data that rules can depend on.</summary>
        ISmartData SmartCount { get; }
        /// <summary>The child at that address (as the indexer).</summary>
        ISmartDataset Get(string name);

        ISmartDataset Add(string name);
        void Add(ISmartDataset item);
        void Add(ISmartDataset item, bool raieEvent);
        void AddRange(IEnumerable<ISmartDataset> collection);
        ISmartDataset Insert(int index, string name);
        void Insert(int index, ISmartDataset item);
        void Remove(ISmartDataset item);
        void RemoveAt(int index);
        void Clear();
        bool AllowAdd(string name);
        int CountByName(string name);
        ISmartDataset GetByName(string name, int index);
        ISmartDataset FirstByName(string name);
        ISmartDataset LastByName(string name);
        bool ExistByName(string name, int index);
        int IndexOfByType(ISmartDataset smartDataset);
        int IndexOf(ISmartDataset smartDataset);
        ISmartDatasetList Clone();

        T Add<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();
        T Insert<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new();
        int CountBy<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();
        T Get<T>(int index) where T : class, ISmartDataset, IWrapSmartDataset, new();
        T First<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();
        T Last<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();
        int IndexOf<T>(ISmartDataset smartDataset) where T : class, ISmartDataset, IWrapSmartDataset, new();
        IEnumerable<T> By<T>() where T : class, ISmartDataset, IWrapSmartDataset, new();

        event System.EventHandler<SmartDatasetChildsChangedEventArgs> ChangedEventHandler;
    }

    /// <summary>Runs the rules of a dataset's schema when its values change.</summary>
    public interface ISmartDataStepper
    {
        ISmartDataset SmartDataSet { get; }
        SmartSchemaExecuteMode ExecuteMode { get; }
        bool IsStarting { get; }
        IEnumerable<SmartDataStepperError> SmartDataStepperErrors { get; }
        void Start();
        void Stop();
        void BeginUpdate();
        void EndUpdate();
        void ForceUpdate();
        object Execute(string func, object param);
        event System.EventHandler EndApplyRules;
    }
}

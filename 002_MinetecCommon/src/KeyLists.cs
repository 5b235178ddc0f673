using System;
using System.Collections.Generic;

namespace Minetec.Common
{
    /// <summary>Objet repéré par son nom dans une liste à clé.</summary>
    public interface INameable
    {
        string Name { get; }
    }

    /// <summary>Signale la modification d'une propriété (ChangedEventArgs.Name).</summary>
    public interface INotifyChanged
    {
        event EventHandler<ChangedEventArgs> Changed;
    }

    /// <summary>Lecture d'une liste ordonnée dont les éléments sont repérés par nom ou par position.</summary>
    public interface ISmartKeyListUse<T> : IEnumerable<T>
    {
        T this[string name] { get; }
        T this[int index] { get; }
        bool Constains(string name);
        int Count { get; }
        bool Empty { get; }
    }

    /// <summary>Liste ordonnée à clé, modifiable.</summary>
    public interface ISmartKeyList<T> : ISmartKeyListUse<T>
    {
        void Clear();
        void Add(T item);
        void AddRange(IEnumerable<T> collection);
        void Insert(int index, T item);
        void RemoveAt(int index);
        void Remove(T item);
    }

    /// <summary>
    /// Liste à clé qui signale ses changements : KeyListChanged quand la liste change,
    /// PropertyChanged quand un élément (INotifyChanged) change.
    /// </summary>
    public interface IObservableKeyList<T> : ISmartKeyList<T>
    {
        event EventHandler<ChangedEventArgs> KeyListChanged;
        event EventHandler<ChangedEventArgs> PropertyChanged;
    }

    /// <summary>
    /// <see cref="SmartKeyListBase{T}"/> observable. KeyListChanged porte le nom de l'opération
    /// (Add, Insert, Remove, Clear...), PropertyChanged relaie l'événement Changed des éléments.
    /// </summary>
    public class ObservableKeyListBase<T> : SmartKeyListBase<T>, IObservableKeyList<T> where T : INameable
    {
        public event EventHandler<ChangedEventArgs> KeyListChanged;
        public event EventHandler<ChangedEventArgs> PropertyChanged;

        private void OnItemChanged(object sender, ChangedEventArgs e)
        {
            if (PropertyChanged != null) PropertyChanged(sender, e);
        }

        private void Attach(T item, bool attach)
        {
            var notify = item as INotifyChanged;
            if (notify == null) return;
            notify.Changed -= OnItemChanged;
            if (attach) notify.Changed += OnItemChanged;
        }

        private void OnListChanged(string operation)
        {
            if (KeyListChanged != null) KeyListChanged(this, new ChangedEventArgs(operation));
        }

        public new void Clear()
        {
            foreach (T item in this) Attach(item, false);
            base.Clear();
            OnListChanged("Clear");
        }

        public new void Add(T item)
        {
            base.Add(item);
            Attach(item, true);
            OnListChanged("Add");
        }

        public new void AddRange(IEnumerable<T> collection)
        {
            foreach (T item in collection) Add(item);
        }

        public new void Insert(int index, T item)
        {
            base.Insert(index, item);
            Attach(item, true);
            OnListChanged("Insert");
        }

        public new void RemoveAt(int index)
        {
            Attach(this[index], false);
            base.RemoveAt(index);
            OnListChanged("RemoveAt");
        }

        public new void Remove(T item)
        {
            Attach(item, false);
            base.Remove(item);
            OnListChanged("Remove");
        }
    }
}

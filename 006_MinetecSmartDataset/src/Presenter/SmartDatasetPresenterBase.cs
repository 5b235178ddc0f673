/*
 * Base presenter that raises property-change events and keeps one shared PropertyChangedEnabled
 * flag for a tree of presenters by forwarding it to the parent. It raises PropertyRequesting only
 * while State is Empty. SetValues copies matching property values from another presenter by
 * reflection.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using Minetec.Common.Properties;

namespace Minetec.SmartDataset.Presenter
{
    public class SmartDatasetPresenterBase : ISmartDatasetPresenter, INotifyPropertyChanged
    {
        #region Fields

        /// <summary>
        /// Set only by the one-argument constructor; when it is non-null, PropertyChangedEnabled
        /// reads and writes go to the parent instead of the local flag.
        /// </summary>
        private ISmartDatasetPresenter _Parent = null;
        private bool _PropertyChangedEnabled = true;
        private SmartDatasetPresenterState _State = SmartDatasetPresenterState.None;
        #endregion


        #region Constructors

        public SmartDatasetPresenterBase()
        { }

        public SmartDatasetPresenterBase(ISmartDatasetPresenter parent)
        {
            _Parent = parent;
        }
        #endregion


        #region Event handlers and callers

        /// <summary>
        /// Raises only when at least one handler is attached.
        /// </summary>
        protected void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Fires only while State is Empty, so subscribers are asked to supply data only for a
        /// presenter holding none; in any other state the call does nothing.
        /// </summary>
        protected void OnPropertyRequesting()
        {
            if (PropertyRequesting != null && State == SmartDatasetPresenterState.Empty)
                PropertyRequesting(this, EventArgs.Empty);
        }

        #endregion


        #region ISmartDatasetPresenter Members

        [System.ComponentModel.DataAnnotations.Display(AutoGenerateField = false)]
        public ISmartDatasetPresenter Parent
        {
            get { return _Parent; }
        }

        [System.ComponentModel.DataAnnotations.Display(AutoGenerateField = false)]
        public string Uri
        {
            get { return "à faire"; }
        }

        [System.ComponentModel.DataAnnotations.Display(AutoGenerateField = false)]
        public bool PropertyChangedEnabled
        {
            get
            {
                // Each presenter forwards to its parent, so reads and writes anywhere in a chain
                // reach the flag on the root presenter, the one without a parent.
                if (_Parent != null)
                    return _Parent.PropertyChangedEnabled;
                else
                    return _PropertyChangedEnabled;
            }
            set
            {
                if (_Parent != null)
                    _Parent.PropertyChangedEnabled = value;
                else
                    _PropertyChangedEnabled = value;
            }
        }

        [System.ComponentModel.DataAnnotations.Display(AutoGenerateField = false)]
        public SmartDatasetPresenterState State
        {
            get { return _State; }
            set { _State = value; }
        }

        public event EventHandler PropertyRequesting;

        /// <summary>
        /// Matches by name: every writable public property of item passes its value to the
        /// same-named property on this runtime type, and names with no match are skipped; Parent
        /// has no setter here, so items of this type do not copy it.
        /// </summary>
        public void SetValues(ISmartDatasetPresenter item)
        {   PropertyInfo targetPropInfo;
            foreach (PropertyInfo propInfo in item.GetType().GetProperties())
            {
                if (propInfo.CanWrite)
                {
                    targetPropInfo = this.GetType().GetProperty(propInfo.Name);
                    if (targetPropInfo != null)
                        targetPropInfo.SetValue(this, propInfo.GetValue(item, null), null);
                }
            }
        }

        #endregion

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion
    }
}

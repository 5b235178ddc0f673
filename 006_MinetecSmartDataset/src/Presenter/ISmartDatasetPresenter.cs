/*
 * Presenter contract for a dataset node: a parent link, a Uri, a state among None, Empty, Modified
 * and Requesting, and a requesting event.
 */
using System;

namespace Minetec.SmartDataset.Presenter
{
    public interface ISmartDatasetPresenter
    {
        ISmartDatasetPresenter Parent { get; }
        string Uri { get; }
        bool PropertyChangedEnabled { get; set; }
        SmartDatasetPresenterState State { get; set; }
        void SetValues(ISmartDatasetPresenter item);
        event EventHandler PropertyRequesting;
    }
    public enum SmartDatasetPresenterState
    {
        None,
        Empty,
        Modified,
        Requesting
    }
}

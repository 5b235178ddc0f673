using System.Collections.Generic;
using Minetec.Common;
using Minetec.SmartDataset;

namespace Minetec.Business
{
    /// <summary>
    /// The business layer of the program: its presenters (form names), the configurations of its
    /// lines, and the business objects over the rows of the collections.
    /// </summary>
    public interface ISmartBusinessService
    {
        /// <summary>Form opened after the login; empty: no login, the workspace opens.</summary>
        string MainPresenter { get; }
        /// <summary>By collection name.</summary>
        IDictionary<string, ISmartCollectionPresenter> SmartCollectionPresenters { get; }
        /// <summary>By name ("EstimatesLines", "OrdersLines").</summary>
        IDictionary<string, ISmartConfiguration> SmartConfigurations { get; }
        ISmartEstimate CreateInstanceOfSmartEstimate(ISmartDataset smartDataset, bool isNew);
        ISmartEstimateLine CreateInstanceOfSmartEstimateLine(ISmartDataset smartDataset, bool isNew);
        ISmartOrder CreateInstanceOfSmartOrder(ISmartDataset smartDataset, bool isNew);
        ISmartOrderLine CreateInstanceOfSmartOrderLine(ISmartDataset smartDataset, bool isNew);
        ISmartCustomer CreateInstanceOfSmartCustomer(ISmartDataset smartDataset, bool isNew);
        ISmartUser CreateInstanceOfSmartUser(ISmartDataset smartDataset, bool isNew);
    }

    /// <summary>The forms of a collection: its list/search form and its edit form.</summary>
    public interface ISmartCollectionPresenter
    {
        [Configurable(true)]
        string Name { get; }
        [Configurable(false)]
        string SearchPresenter { get; }
        [Configurable(false)]
        string EditPresenter { get; }
    }

    /// <summary>The kinds of line that can be configured for one collection of lines.</summary>
    public interface ISmartConfiguration
    {
        [Configurable(true)]
        string Name { get; }
        IDictionary<string, ISmartConfigurationDetail> SmartConfigurationDetails { get; }
    }

    /// <summary>One kind of line: its configuration form and the .xsds files of its datasets.</summary>
    public interface ISmartConfigurationDetail
    {
        [Configurable(true)]
        string Name { get; }
        [Configurable(false)]
        string FormName { get; }
        [Configurable(false)]
        string SmartDatasetConfigurationName { get; }
        [Configurable(false)]
        string SmartDatasetTechnicalDataName { get; }
    }
}

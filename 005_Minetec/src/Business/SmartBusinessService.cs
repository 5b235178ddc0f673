/*
 * Reads an XML file beside the assemblies when the service starts and fills three things from it:
 * the main presenter name, the collection presenters keyed by name, and the configurations keyed
 * by name, each holding its own details keyed by name. Start must run before the dictionaries hold
 * anything, and each load clears the previous contents first. Stop only lowers the started flag,
 * so the loaded entries stay readable after it. The service also creates the estimate, order,
 * customer and user wrappers, each around a dataset the caller supplies.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Minetec.Common;
using Minetec.Common.Services;
using Minetec.SmartDataset;

namespace Minetec.Business
{
    /// <summary>
    /// The business service, configured by its file beside the binaries (SmartBusiness.xml):
    /// &lt;SmartBusiness MainPresenter=""&gt; with SmartCollectionPresenter elements (Name,
    /// SearchPresenter, EditPresenter) and SmartConfiguration elements (Name) holding
    /// SmartConfigurationDetail elements (Name, FormName, SmartDatasetConfigurationName,
    /// SmartDatasetTechnicalDataName).
    /// </summary>
    internal class SmartBusinessService : ISmartBusinessService, IRunableApplicationService
    {
        /// <summary>
        /// A base name, not a path. Start replaces any extension with ".xml", so "SmartBusiness"
        /// and "SmartBusiness.cfg" both read "SmartBusiness.xml". A change matters only if it is
        /// made before the next Start.
        /// </summary>
        private string _ConfigurationFileName = "SmartBusiness";
        public string ConfigurationFileName { get { return _ConfigurationFileName; } set { _ConfigurationFileName = value; } }

        /// <summary>
        /// Stays empty when the file is missing or the root has no MainPresenter attribute.
        /// </summary>
        public string MainPresenter { get; private set; } = "";
        /// <summary>
        /// Keyed by each presenter's Name. Load clears and refills it, and a file without entries
        /// leaves it empty.
        /// </summary>
        public IDictionary<string, ISmartCollectionPresenter> SmartCollectionPresenters { get; } = new Dictionary<string, ISmartCollectionPresenter>();
        public IDictionary<string, ISmartConfiguration> SmartConfigurations { get; } = new Dictionary<string, ISmartConfiguration>();

        public bool IsStarted { get; private set; }

        public void Start(IApplicationServices manager)
        {
            string fileName = Path.Combine(ApplicationPathHelper.Assemblies, Path.ChangeExtension(_ConfigurationFileName, ".xml"));
            // A missing file is not an error. The service still starts, and the dictionaries keep
            // what they held before: empty on first start, or the previous load otherwise.
            if (File.Exists(fileName))
                Load(XElement.Load(fileName));
            // Set even when no file was read.
            IsStarted = true;
        }

        /// <summary>
        /// Clears nothing, so the presenters and configurations remain available after Stop.
        /// </summary>
        public void Stop(IApplicationServices manager) { IsStarted = false; }

        private void Load(XElement root)
        {
            // Casting a missing attribute to string gives null, and the ?? turns that into "".
            MainPresenter = (string)root.Attribute("MainPresenter") ?? "";
            // Both clears run before parsing, so a second Start replaces the contents instead of
            // merging into them.
            SmartCollectionPresenters.Clear();
            SmartConfigurations.Clear();
            // Descendants finds matching elements at any depth, not only direct children of the
            // root. Elements rejected by the AsAttributeNames check are skipped without error.
            foreach (XElement element in root.Descendants("SmartCollectionPresenter").Where(e => e.AsAttributeNames<ISmartCollectionPresenter>()))
            {
                ISmartCollectionPresenter presenter = element.CreateInstance<ISmartCollectionPresenter, SmartCollectionPresenter>();
                // Assigning through the indexer means a later element with the same Name replaces
                // an earlier one instead of throwing.
                SmartCollectionPresenters[presenter.Name] = presenter;
            }
            foreach (XElement element in root.Descendants("SmartConfiguration").Where(e => e.AsAttributeNames<ISmartConfiguration>()))
            {
                SmartConfiguration configuration = (SmartConfiguration)element.CreateInstance<ISmartConfiguration, SmartConfiguration>();
                // Elements looks only at direct children, so a detail nested deeper under its
                // configuration is not read.
                foreach (XElement detail in element.Elements("SmartConfigurationDetail").Where(e => e.AsAttributeNames<ISmartConfigurationDetail>()))
                {
                    ISmartConfigurationDetail smartConfigurationDetail = detail.CreateInstance<ISmartConfigurationDetail, SmartConfigurationDetail>();
                    // Duplicate detail names keep the last one read.
                    configuration.SmartConfigurationDetails[smartConfigurationDetail.Name] = smartConfigurationDetail;
                }
                // The configuration is stored only after all of its details are attached.
                SmartConfigurations[configuration.Name] = configuration;
            }
        }

        /// <summary>
        /// Each factory method returns a new wrapper around the given dataset and passes isNew
        /// through unchanged.
        /// </summary>
        public ISmartEstimate CreateInstanceOfSmartEstimate(ISmartDataset smartDataset, bool isNew) { return new SmartEstimate(smartDataset, isNew); }
        public ISmartEstimateLine CreateInstanceOfSmartEstimateLine(ISmartDataset smartDataset, bool isNew) { return new SmartEstimateLine(smartDataset, isNew); }
        public ISmartOrder CreateInstanceOfSmartOrder(ISmartDataset smartDataset, bool isNew) { return new SmartOrder(smartDataset, isNew); }
        public ISmartOrderLine CreateInstanceOfSmartOrderLine(ISmartDataset smartDataset, bool isNew) { return new SmartOrderLine(smartDataset, isNew); }
        public ISmartCustomer CreateInstanceOfSmartCustomer(ISmartDataset smartDataset, bool isNew) { return new SmartCustomer(smartDataset, isNew); }
        public ISmartUser CreateInstanceOfSmartUser(ISmartDataset smartDataset, bool isNew) { return new SmartUser(smartDataset, isNew); }
    }

    internal class SmartCollectionPresenter : ISmartCollectionPresenter
    {
        public string Name { get; set; } = "";
        public string SearchPresenter { get; set; } = "";
        public string EditPresenter { get; set; } = "";
    }

    internal class SmartConfiguration : ISmartConfiguration
    {
        public string Name { get; set; } = "";
        public IDictionary<string, ISmartConfigurationDetail> SmartConfigurationDetails { get; } = new Dictionary<string, ISmartConfigurationDetail>();
    }

    internal class SmartConfigurationDetail : ISmartConfigurationDetail
    {
        public string Name { get; set; } = "";
        public string FormName { get; set; } = "";
        public string SmartDatasetConfigurationName { get; set; } = "";
        public string SmartDatasetTechnicalDataName { get; set; } = "";
    }
}

/*
 * Declares members for a smart-dataset source name and the dataset instance it refers to.
 */
using Minetec.SmartDataset;

namespace Minetec.Components {
    internal interface IBindingSource {
        string SmartDataSetSource { get; set; }
        ISmartDataset SmartDataset { get; set; }
    }
}

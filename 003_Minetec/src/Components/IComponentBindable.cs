using Minetec.SmartDataset;

namespace Minetec.Components {
    /// <summary>
    /// Internal contract for components that carry a dataset binding source and a bindings
    /// collection.
    /// </summary>
    internal interface IComponentBindable {
        //To implement in each components that it extends

        SmartDataSetBindingSource SmartDataSetBinding { get; set; }
        SmartBindings SmartBindings { get; set; }
    }
}

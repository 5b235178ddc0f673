using System.Collections.Generic;
using Minetec.Common;

namespace Minetec.DataLinks
{
    /// <summary>How a link finds the slave rows of a master key.</summary>
    public enum DataLinkType
    {
        /// <summary>Through the stored master/slave key pairs.</summary>
        KeyPairs,
        /// <summary>Through LinkQuery, a dynamic-LINQ condition over S (slave) and M (master).</summary>
        MasterBunch
    }

    public interface IDataLinkPair
    {
        string Name { get; set; }
        string MasterKey { get; set; }
        string SlaveKey { get; set; }
    }

    /// <summary>A DataLink element of DataLinks.xml.</summary>
    public interface IDataLinkDescription
    {
        [Configurable(true)]
        string Name { get; set; }
        [Configurable(true)]
        string MasterViewName { get; set; }
        [Configurable(false, "")]
        string SlaveViewName { get; set; }
        [Configurable(false)]
        DataLinkType LinkType { get; set; }
        [Configurable(false, "")]
        string LinkQuery { get; set; }
        IList<IDataLinkPair> DataLinkPairs { get; }
    }
}

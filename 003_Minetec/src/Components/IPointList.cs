using System;
using ZedGraph;

namespace Minetec.Components {
    /// <summary>
    /// This <see langword="interface"/> defines the properties and methods
    /// for accessing a list of <see cref="PointPair"/> objects.
    /// </summary>
    public interface IPointList : ICloneable {
        /// <summary>
        /// Read-only access to a <see cref="PointPair"/> in this list.
        /// </summary>
        /// <param name="index">
        /// The zero-based index number of the point of interest.
        /// </param>
        /// <value>A single <see cref="PointPair"/> object</value>
        /// <returns>The <see cref="PointPair"/>
        /// corresponding to <paramref name="index"/>.
        /// </returns>
        /// <exception cref="System.IndexOutOfRangeException">Thrown if
        /// <paramref name="index"/> is outside the valid range</exception>
        PointPair this[int index]
        {
            // Get-only here; IPointListEdit redeclares the indexer with a setter.
            get;
        }

        /// <summary>
        /// The number of <see cref="PointPair"/> objects in this list.
        /// </summary>
        int Count
        {
            // Valid indexes run from 0 to Count - 1; an empty list has a Count of 0 and no valid
            // index.
            get;
        }
    } ;

}

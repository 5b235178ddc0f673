using System;
using ZedGraph;

namespace Minetec.Components {
    /// <summary>
    /// This <see langword="interface"/> defines the properties and methods
    /// for a list of editable <see cref="PointPair"/> objects.  This is an extension
    /// of the read-only <see cref="IPointList"/> interface, so it contains all those
    /// elements as well as properties and methods for modifying or adding to the list.
    /// </summary>
    public interface IPointListEdit : IPointList, ICloneable {
        /// <summary>
        /// Read-write access to a <see cref="PointPair"/> in this list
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
        new PointPair this[int index]
        {
            // Redeclared with "new" to add a setter. Code holding only an IPointList reference
            // still sees the get-only indexer and cannot replace points through it.
            get;
            // Replaces the point at an existing index. Appending goes through Add, and the same
            // range rule as the getter applies.
            set;
        }

        /// <summary>
        /// Add a <see cref="PointPair"/> to the end of the list
        /// </summary>
        /// <param name="point">
        /// The <see cref="PointPair"/> to be added.
        /// </param>
        void Add(PointPair point);
        /// <summary>
        /// Add a new <see cref="PointPair"/> to the end of the list from X and Y values.
        /// </summary>
        /// <param name="x">The X value for the new <see cref="PointPair"/>.</param>
        /// <param name="y">The Y value for the new <see cref="PointPair"/>.</param>
        void Add(double x, double y);
        /// <summary>
        /// Remove an individual <see cref="PointPair"/> from the list.
        /// </summary>
        /// <param name="index"></param>
        /// <exception cref="System.IndexOutOfRangeException">Thrown if
        /// <paramref name="index"/> is outside the valid range</exception>
        void RemoveAt(int index);

        /// <summary>
        /// Clear all <see cref="PointPair"/> objects from this list.
        /// </summary>
        void Clear();
    } ;
}

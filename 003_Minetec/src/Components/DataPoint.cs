namespace Minetec.Components {
    /// <summary>
    /// Represents a single (X,Y) data point pair.  Public access to the
    /// <see cref="X"/> and <see cref="Y"/> values make it easy to assign
    /// or retrieve values.
    /// </summary>
    public struct DataPoint {
        /// <summary>
        /// public field that stores the X value for this point
        /// </summary>
        public double X;
        /// <summary>
        /// public field that stores the Y value for this point
        /// </summary>
        public double Y;
    }
}

/*
 * Defines a chart-specific exception derived from ApplicationException, whose four constructors
 * pass their arguments straight to the matching base constructors and add no state of their own.
 */
using System;

namespace Minetec.Components
{
    #region SmartChartException

    public class SmartChartException : ApplicationException
    {
        #region Create / Destroy

        #region protected SmartChartException(System.Runtime.Serialization.SerializationInfo info,System.Runtime.Serialization.StreamingContext context)
        /// <summary>
        /// Rebuilds the exception from serialized data; being protected, it is reached by
        /// subclasses or by deserialization through reflection.
        /// </summary>
        protected SmartChartException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }
        #endregion

        #region public SmartChartException(string message,Exception innerException)

        /// <summary>
        /// Keeps the causing exception as InnerException so the underlying error stays reachable.
        /// </summary>
        public SmartChartException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        #endregion

        #region public SmartChartException(string message)

        public SmartChartException(string message)
            : base(message)
        {
        }

        #endregion

        #region public SmartChartException() : base()

        /// <summary>
        /// Leaves the message to the base class default.
        /// </summary>
        public SmartChartException()
            : base()
        {
        }
        #endregion

        #endregion

    }
    #endregion


}

using System;

namespace Minetec.SmartDataset
{
    /// <summary>
    ///  Exception, raise when try access to data that not exist or obtain bad Uri.
    /// </summary>
    public class TreeDataException : System.SystemException
    {
        /// <summary>
        /// Thrown for empty or malformed addresses and for names that match no child.
        /// </summary>
        public TreeDataException(String message)
            : base(message)
        {
        }
    }
}

using System.Collections.Generic;

namespace Minetec.Common.Linq
{
    public static class EnumerableExtensions
    {
        /// <summary>Position of the first element equal to item, or -1.</summary>
        public static int ElementIndex<T>(this IEnumerable<T> source, T item)
        {
            int index = 0;
            foreach (T element in source)
            {
                if (EqualityComparer<T>.Default.Equals(element, item)) return index;
                index++;
            }
            return -1;
        }
    }
}

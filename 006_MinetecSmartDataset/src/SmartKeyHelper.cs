/*
 * Compares two key lists for equality. Two nulls count as equal and a single null as unequal.
 * Otherwise the counts must match, and every key in the first list must be found by name in the
 * second and be equal to it.
 */
using System;
using Minetec.Common;

namespace Minetec.SmartDataset
{
    public class SmartKeyHelper
    {
        public static bool Equals(IObservableKeyList<ISmartKey> smartKeys1, IObservableKeyList<ISmartKey> smartKeys2)
        {
            if (smartKeys1 != null && smartKeys2 != null)
            {
                if (smartKeys1.Count != smartKeys2.Count)
                    return false;
                foreach (ISmartKey e in smartKeys1)
                {
                    if (!smartKeys2.Constains(e.Name))
                        return false;
                    if (!e.Equals(smartKeys2[e.Name]))
                        return false;
                }
            }
            else if (smartKeys1 != smartKeys2)
                return false;

            return true;
        }
    }
}

/*
 * Declares an adapter class that has no members or behavior of its own.
 */
using Minetec.Common;

namespace Minetec.SmartDataset.Adapter
{
    class SmartDatasetAdapter
    {
    }
}

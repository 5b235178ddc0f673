/*
 * Declares an empty class with no members, fields or behavior.
 */
using Minetec.Common.Services;
using Minetec.DataAccess;

namespace Minetec.SmartDataset.Adapter
{
    class SmartDatasetAdapter
    {
    }
}

/*
 * Declares reading and writing items of type T to streams and to named files.
 */
using System;
using System.IO;

namespace Minetec.SmartDataset
{
    public interface ISmartSerializer<T>
    {
        void Serialize(Stream stream, T item);

        T Deserialize(Stream stream);

        void Save(String FileName, T item);
        T Load(String FileName);
    }
}

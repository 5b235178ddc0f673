using System.Collections.Generic;

namespace Minetec.Common
{
    /// <summary>Objet stockable, repéré par sa clé primaire (nom du champ, valeur).</summary>
    public interface IStorable<K>
    {
        KeyValuePair<string, K> PrimaryKey { get; }
    }

    /// <summary>Stockage d'éléments T repérés par une clé K.</summary>
    public interface IStorageProvider<T, K>
    {
        int Count { get; }
        bool Exists(T element);
        /// <summary>Met à jour l'élément stocké sous oldPrimaryKey ; sa clé peut changer.</summary>
        void Update(K oldPrimaryKey, T element);
        void Delete(T element);
    }

    /// <summary>Administration d'un stockage.</summary>
    public interface IStorageProviderAdmin<T, K>
    {
    }
}

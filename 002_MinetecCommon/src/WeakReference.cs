using System;

namespace Minetec.Common
{
    /// <summary>
    /// Fourni une implémentation d'un type WeakReference générique
    /// </summary>
    /// <typeparam name="T">Le type de l'objet faible</typeparam>
    public class WeakReference<T> : WeakReference
    {
        public WeakReference(T target) : base(target) { }
        public WeakReference(T target, bool trackResurrection) : base(target, trackResurrection) { }

        /// <summary>
        /// Un objet étant placé dans un type faible, il peut être accèder par consulation/modification
        /// </summary>
        public new T Target
        {
            get { return (T)base.Target; }
            set { base.Target = value; }
        }
    }
}

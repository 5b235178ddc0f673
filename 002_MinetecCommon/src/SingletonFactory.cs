using System;
using System.Reflection;

namespace Minetec.Common
{
    /// <summary>
    /// Fournie une  factory pour des types class spécialisés pour devenir des singletons
    /// </summary>
    public class SingletonFactory : IFactory
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public SingletonFactory()
        {
        }
  
        /// <summary>
        /// Création d'un singleton
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        protected internal static T CreateSingletonInstance<T>()
        {
            var tclass = typeof(T);
            if (tclass.GetConstructors().Length > 0)
            {
                throw new SingletonException(tclass);
            }
            var constructor = tclass.GetConstructor(
                BindingFlags.Instance | BindingFlags.NonPublic,null,
                new Type[0],new ParameterModifier[0]);
            if (constructor != null && constructor.IsPrivate)
            {
                return (T)constructor.Invoke(new object[0]);
            }
            else
            {
                throw new SingletonException(tclass);
            }
        }
        #region IFactory Membres
        T IFactory.CreateInstance<T>()
        {
            return CreateSingletonInstance<T>();
        }
        #endregion
    }
}

namespace Minetec.Common
{
    /// <summary>
    /// Fabrique de singleton pour un type donné, à passer à <see cref="Singleton{T, U}"/> :
    /// crée l'instance par son constructeur privé sans paramètre.
    /// </summary>
    public class SingletonFactory<T> : SingletonFactory, ISingletonFactory<T>
    {
        public T Create()
        {
            return CreateSingletonInstance<T>();
        }
    }
}

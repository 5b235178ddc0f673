namespace Minetec.Common
{
    /// <summary>Fabrique générique d'instances.</summary>
    public interface IFactory
    {
        T CreateInstance<T>();
    }

    /// <summary>Fabrique de l'instance unique utilisée par <see cref="Singleton{T, U}"/>.</summary>
    public interface ISingletonFactory<T>
    {
        T Create();
    }

    /// <summary>Contexte partagé (voir ContextFactory).</summary>
    public interface IContext
    {
    }
}

using System;
using System.Threading;
using Minetec.Common.Properties;

namespace Minetec.Common
{
  //slightly modified
  //http://msdn.microsoft.com/en-gb/library/ff650316.aspx

  /// <summary>
  /// Implementation thread-safe du pattern Singleton.
  /// </summary>
  /// <remarks>
  /// Inspiré de l'article http://msdn.microsoft.com/en-us/library/ff650316.aspx
  /// Différence résumée :
  /// - L'article suggère une méthode 'Instance' pour obtenir l'instance du singleton, ici nous utiliserons une propriété 'Instance'
  /// - Cette version permet de financer la création de l'instance unique du singleton en utilisant une interface que l'on doit passer en paramètre de la classe singleton. 
  /// Cette interface, qui demande une implantation de la création de l'instance, permettra de financer cette création.
  /// </remarks>
  /// <typeparam name="T">Le type à utiliser pour la création du singleton.</typeparam>
  /// <typeparam name="U">L'interface de création de l'instance du type à utiliser pour la création du singleton.</typeparam>
  public static class Singleton<T, U> where T : class
                                      where U : ISingletonFactory<T>, new () {
    // Lock synchronization object
    private static object syncLock = new object ();

    // Object instance
    private static T instance;

    // Object factory
    private static readonly U factory = new U ();

    /// <summary>
    /// Gets the singleton instance to use.
    /// </summary>
    public static T Instance {
      get {
        // If the instance has not already been set
        if (instance == null) {
          // Lock thread-unsafe code
          lock (syncLock) {
            // If the instance has not been set while we waited for the lock
            if (instance == null) {
              // use factory to create the instance !
              instance = factory.Create ();

              // If the instance is still not set, we throw !
              if (instance == null)
                throw new SingletonException (typeof (T));
            }
          }
        }

        return instance;
      }
    }
  }
}

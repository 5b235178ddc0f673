using System;
using Minetec.Common.Properties;

namespace Minetec.Common
{
  /// <summary>
  /// Représente une exception de type Singleton mal positionné.
  /// </summary>
  public class SingletonException : TodoException
  {
    internal SingletonException (Type T) {
      Cause = String.Format (Errors.EX_SINGLETON_CAUSE, T.FullName);
      FailedAction = String.Format (Errors.EX_SINGLETON_FAILEDACTION, T.FullName);
      Todo = Errors.EX_SINGLETON_TODO;
    }
  }
}

/*
 * Returns the type's custom attributes of type T, including those inherited from base types when
 * inherit is true.
 */
using System;
using System.Linq;
using System.Collections.Generic;

namespace Minetec.Common
{
  public static class TypeExtensions
  {
    public static IEnumerable<T> Attributes<T> (this Type type, bool inherit) where T : Attribute {
      object [] attrs = type.GetCustomAttributes (typeof (T), inherit);
      return attrs.OfType<T> ();
    }
  }
}

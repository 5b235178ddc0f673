/*
 * Compares two byte arrays by content: two nulls are equal, a single null is not, and a length
 * mismatch or the first differing byte returns false.
 */
namespace Minetec.Common
{
  public static class ArrayExtension
  {
    public static bool ContentEquals (this byte [] array1, byte [] array2) {
      if (array1 == null && array2 == null)
        return true;
      if (array1 != null && array2 != null) {
        if (array1.Length != array2.Length)
          return false;
        for (int i = 0; i < array1.Length; i++)
          if (array1 [i] != array2 [i])
            return false;
        return true;
      }

      return false;
    }
  }
}

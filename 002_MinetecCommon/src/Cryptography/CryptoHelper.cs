/*
 * Turns a string into uppercase hex and back. The text is reversed, then each character is XORed
 * with a byte from a pseudo-random sequence that is also mixed with every cipher byte.
 * DecryptValue must therefore read the pairs in order from the same start key.
 */
using System;
using System.Diagnostics;
using System.Text;

namespace Minetec.Common.Cryptography
{
  public static class CryptoHelper
  {
    private const long A = 16807;
    private const long M = 2147483647;
    private const long Q = 127773;
    /// <summary>
    /// Q and R are the quotient and remainder of M divided by A. GetCryptedValue uses them to
    /// compute A times the key modulo M while keeping every intermediate value within the 32-bit
    /// signed range.
    /// </summary>
    private const long R = 2836;
    private const long LONGKEY_INI = 45763765;
    private const long NEGATIVE_LONGKEY_INI = 7657886;

    [DebuggerStepThrough]
    [DebuggerHidden]
    public static string EncryptValue (string value) {
      StringBuilder result = new StringBuilder();
      value = Complex (value);

      long longKey = LONGKEY_INI;

      for (int i = 0; i < value.Length; i++)
      {
        longKey = GetCryptedValue (longKey);
        char key = value [i];
        // Division binds tighter than XOR, so the mask is bits 16 to 23 of longKey, and the result
        // keeps only its low byte.
        key = Convert.ToChar ((Convert.ToInt32 (key) ^ longKey / 65536) & 255);
        longKey = longKey ^ Convert.ToInt32 (key);
        result.Append (string.Format ("{0:X2}", Convert.ToInt32 (key)));
      }

      return result.ToString ();
    }

    [DebuggerHidden]
    [DebuggerStepThrough]
    public static string DecryptValue (this string value) {
      StringBuilder result = new StringBuilder();

      long longKey = LONGKEY_INI;

      // An odd trailing character is ignored, and a non-hex pair makes int.Parse throw.
      for (int i = 0; i < value.Length / 2; i++)
      {
        char key = Convert.ToChar (int.Parse (value.Substring (i * 2, 2), System.Globalization.NumberStyles.HexNumber));
        longKey = GetCryptedValue (longKey);
        // Mixing in the cipher byte before the mask is taken leaves longKey / 65536 unchanged,
        // since the byte touches only the low eight bits.
        longKey = longKey ^ Convert.ToInt32 (key);

        result.Append (Convert.ToChar ((Convert.ToInt32 (key) ^ longKey / 65536) & 255));
      }

      return Complex (result.ToString ());
    }

    private static string Complex (string input) {
      StringBuilder result = new StringBuilder();
      for (int i = 0; i < input.Length; i++)
      {
        result.Append (input [input.Length - i - 1]);
      }

      return result.ToString ();
    }

    private static long GetCryptedValue (long longKey) {
      if (longKey <= 0)
        longKey = NEGATIVE_LONGKEY_INI;

      // Example: longKey 1 gives hi 0, lo 1 and test 16807.
      long hi = longKey / Q;
      long lo = longKey % Q;

      long test = A * lo - R * hi;

      longKey = test;

      if (longKey <= 0)
        longKey = longKey + M;
      return longKey;
    }
  }
}

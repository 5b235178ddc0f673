/*
 * Offers small string helpers: parsing with a fallback value, generating the next free numbered
 * name, extracting the first regex match, and replacing punctuation and spaces with underscores.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace Minetec.Common
{
  public static class StringHelper
  {
    public static int IntTryParse (string value, int defaultValue) {
      int intValue;
      if (!Int32.TryParse (value, out intValue))
        intValue = defaultValue;
      return intValue;
    }

    public static double IntTryParse (string value, double defaultValue) {
      double intValue;
      if (!Double.TryParse (value, out intValue))
        intValue = defaultValue;
      return intValue;
    }

    /// <summary>
    /// Names that start with root contribute their numeric suffix, and non-numeric or empty
    /// suffixes count as 0. For root Item and names Item1, Item3 and Itemx the maximum is 3, giving
    /// Item4. With no match the result is Item1.
    /// </summary>
    public static string GetNewName (string root, IEnumerable<string> names) {
      var suffixed = from name in names
                     where name.StartsWith (root)
                     let suffix = name.Substring (root.Length)
                     let value = (StringHelper.IntTryParse (suffix, 0))
                     select value;

      if (suffixed.Any ()) {
        return root + (suffixed.Max () + 1).ToString ();
      } else {
        return root + "1";
      }
    }

    public static string GetString (string textInput, string paternRegex) {
      string result = "";
      Regex regex = new Regex (paternRegex);
      Match match = regex.Match (textInput);
      if (match.Success)
      {
        result = match.ToString ();
      }

      return result;
    }

    public static string IdentifierNormalize (this string textInput) {
      string result = textInput;
      // Each character in the class, including space, dot, dash and brackets, becomes one
      // underscore, so "a.b c" gives "a_b_c". Letters, digits and unlisted characters are kept.
      Regex regex = new Regex (@"[\$\%\(|\)\#|\-\ \<\>\.\:\;\?\!\&\=\/\\\'\""\{\}\[\]\~\`\^\@]");
      Match match = regex.Match (textInput);
      if (match.Success)
      {
        result = regex.Replace (textInput, "_");
      }

      return result;
    }
  }
}

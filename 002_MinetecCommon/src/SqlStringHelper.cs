using System;

using System.Globalization;

namespace Minetec.Common
{
    public static class SqlStringHelper
    {
        /// <summary>
        /// Valeur mis entre crochet
        /// </summary>
        /// <param name="wordIn">La valeur a mettre entre crochet</param>
        /// <returns>La valeur mise entre crochet</returns>
        public static string Brackets(string wordIn)
        {
            // Returns the word unchanged when it already contains "[" anywhere, and does not
            // escape "]" inside it. For example " Name " becomes "[Name]".
            string cpwordIn = wordIn.Trim();
            // Si le mot le contient deja on n'en rajoute pas
            return cpwordIn.IndexOf("[") < 0 ? "[" + cpwordIn + "]" : cpwordIn;
        }

        /// <summary>
        /// Valeur mis entre guillemet simple
        /// </summary>
        /// <param name="wordIn">La valeur a mettre entre guillemet simple</param>
        /// <returns>La valeur mise entre guillemet simple</returns>
        public static string Quotes(string wordIn)
        {
            // Doubles embedded single quotes, so O'Neil becomes 'O''Neil'.
            string cpNameIn = wordIn;
            cpNameIn = cpNameIn.Replace("'", "''");
            cpNameIn = "'" + cpNameIn + "'";
            return cpNameIn;
        }

        /// <summary>
        /// Valeur mis entre guillemet double
        /// </summary>
        /// <param name="word">La valeur a mettre entre guillemet double</param>
        /// <returns>La valeur mise entre guillemet double</returns>
        public static string DoubleQuotes(this string word)
        {
            return "\"" + word.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>
        /// Suppresion des crochets
        /// </summary>
        /// <param name="wordIn">La valeur </param>
        /// <returns>La valeur sans crochets</returns>
        public static string UnBrackets(string wordIn)
        {
            string unBrackets = wordIn.Trim();
            // Strips only one outer pair and only when no other "[" follows the first character;
            // "[a]" gives "a", while "[a].[b]" is returned trimmed but unchanged.
            string result = (unBrackets.StartsWith("[") && unBrackets.EndsWith("]") && unBrackets.IndexOf("[", 1) < 1)
                                ? unBrackets.Substring(1, unBrackets.Length - 2): unBrackets;
            return result;
        }

        /// <summary>
        /// Replace les virgules et les décimals par des points
        /// </summary>
        public static string ReplacePoint(Object expression)
        {
            string value = "";
            if (expression == null) value = "";
            else
            {
                value = expression.ToString();
                string decimalSeparator = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                // Commas are replaced even when they are group separators, so "1,234.5" becomes
                // "1.234.5"; a null input yields an empty string.
                value = value.Replace(",", ".");
                value = value.Replace(decimalSeparator, ".");
            }
            return value;
        }
    }
}

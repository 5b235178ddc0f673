using System;
using System.Linq;

namespace Minetec.Common.Sql
{
    /// <summary>
    /// Extensions méthodes pour SqlString
    /// </summary>
    public static class SqlStringExtension
    {
        /// <summary>Ajoute un crochet ouvrant et fermant.
        /// <example>
        /// <code>
        /// console.writeline("building".Brackets());
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <returns></returns>
        public static string Brackets(this string word)
        {
            // Si dans le nom du mot il y'a un point .
            if (word.IndexOf(".") > 0)
            {
                string sep = ".";
                // On spécifie une séparation avec un point,
                string[] words = word.Split('.');
                // Chaque partie entre crochet
                return string.Join(sep, words.Select(w => w.Brackets()).ToArray());
            }
            else return ((word.IndexOf("[") < 0) ? "[" + word + "]" : word);
        }

        /// <summary>
        /// Retourne une chaine entouré de double-quotes .
        /// <example>
        /// <code>
        /// console.writeline("\p\o\s\t\g\r\e\s".DoubleQuotes());
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <returns></returns>
        public static string DoubleQuotes(this string word)
        {
            // On remplace tout " par "" dans le mot
            // On entoure le tout de double quotes
            return '"' + word.Replace("\"", "\"\"") + '"';
        }


        /// <summary>
        /// Retourne une chaine entouré de quotes .
        /// <example>
        /// <code>
        /// console.writeline("postgres".Quotes());
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <returns></returns>
        public static string Quotes(this string word)
        {
            // On remplace tout ' par '' dans le mot
            // On entoure le tout de quotes
            return '\'' + word.Replace("'", "''") + '\'';
        }



        /// <summary>
        /// Enlève d'une chaine les crochets ouvrant et fermant.
        /// <example>
        /// <code>
        /// console.writeline("[building]".UnBrackets());
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <returns></returns>
        public static string UnBrackets(this string word)
        {
            word = word.Trim();
            if (word.StartsWith("[") && word.EndsWith("]"))
            {
                return word.Substring(1,word.Length - 2);
            }
            return word;
        }


        /// <summary>
        /// Get the prefix of a server table name.
        /// <example>
        /// <code>
        /// console.writeline("prx_building".Prefix());
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <returns></returns>
        public static string Prefix(this string word)
        {
            var sections = word.Split('_');
            if (sections.Count() > 1)
                return sections[0];
            return "";
        }

        /// <summary>
        /// Répète une chaine count fois.
        /// <example>
        /// <code>
        /// console.writeline("-".Replicate(5));
        /// </code>
        /// </example>
        /// </summary>
        /// <param name="word"></param>
        /// <param name="count"></param>
        /// <returns></returns>
        public static string Replicate(this string word,int count)
        {
            return string.Concat(Enumerable.Repeat(word, count).ToArray());
        }
    }
}

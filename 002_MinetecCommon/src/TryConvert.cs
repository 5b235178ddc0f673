using System;
using System.Globalization;

namespace Minetec.Common
{
    /// <summary>
    /// Classe d'aide à la convertion dans une cellule d'un tableau de valeur
    /// </summary>
    public static class TryConvert 
    {
        /// <summary>
        /// Convertie value en int32
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        /// <remarks>Si non convertible, renvoi 0</remarks>
        public static int ToInt32(object value)
        {
            try
            {
                return Convert.ToInt32(value);
            }
            catch
            {
                return 0;
            }
        }

        /// <summary>
        /// Convertie value en double
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        /// <remarks>Si non convertible, renvoi 0</remarks>
        public static double ToDouble(object value)
        {
            if (value == null) return 0;
            else if (value.GetType().Equals(typeof(Double))) return (double)value;
            // On essaye de transformer en double
            try
            {
                if (value.GetType().Equals(typeof(String)))
                {
                    string str = value.ToString();
                    string decimalSymbol = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                    str = str.Replace(",", decimalSymbol);
                    str = str.Replace(".", decimalSymbol);
                    try
                    {
                        return Double.Parse(str, NumberStyles.Float);
                    }
                    catch { return 0; }
                }
                return Convert.ToDouble(value);
            }
            catch { return 0; }
        }

        /// <summary>
        /// Convertie value en chaine
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        /// <remarks>Si non convertible, renvoi "" sans erreur</remarks>
        public static string ToString(object value)
        {
            try
            {
                return Convert.ToString(value);
            }
            catch
            {
                return "";
            }
        }
    }

}

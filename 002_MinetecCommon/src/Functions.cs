/*
 * Small static helpers that split a message parameter into its 16-bit halves, call methods and
 * read members by name through reflection, create a COM-registered object from its ProgID, and
 * convert any object to a double or an int. The conversions return 0 for null or unparsable input
 * instead of throwing.
 */
using System;
using System.Reflection;

namespace Minetec.Common
{
    /// <summary>
    /// Message Helper
    /// </summary>
    public class MessageHelper
    {
        public const int WM_LBUTTONDBLCLK = 0x0203;

        /// <summary>
        /// Casts the pointer to int, then to uint, and keeps the lower 16 bits; for example
        /// 0x00200010 gives 0x0010, which is 16.
        /// </summary>
        public static Int32 LowWord(IntPtr param)
        {
            UInt32 dword = ((uint)(int)param);
            return (Int32)(ushort)(dword);
        }

        /// <summary>
        /// Masks the upper 16 bits and shifts them down; for 0x00200010 this gives 0x0020, which is
        /// 32.
        /// </summary>
        public static Int32 HighWord(IntPtr param)
        {
            UInt32 dword = ((uint)(int)param);
            return (Int32)(ushort)((dword & 0xffff0000) >> 16);
        }

    }

    public static class FunctionHelper
    {
        public static object ExecuteObjectMethode(object objectT, string MethodeName)
        {
            return ExecuteObjectMethode(objectT, MethodeName, null);
        }

        public static object ExecuteObjectMethode(object objectT, string MethodeName, params object[] args)
        {
            // No visibility flags are given, so reflection falls back to its default lookup of
            // public members.
            BindingFlags fmBindingFlags = BindingFlags.InvokeMethod;
            return objectT.GetType().InvokeMember(MethodeName, fmBindingFlags, null, objectT, args);
        }

        public static object GetValueMemberObject(object objectT, string MemberName)
        {
            // DeclaredOnly limits the lookup to members declared on the runtime type itself, not
            // inherited ones, and GetField with GetProperty lets the name match either a field or
            // a property, public or not.
            BindingFlags fmBindingFlags =
                BindingFlags.DeclaredOnly |
                BindingFlags.Public | BindingFlags.NonPublic |
                BindingFlags.Instance |
                BindingFlags.GetField | BindingFlags.GetProperty;

            return objectT.GetType().InvokeMember(MemberName, fmBindingFlags, null, objectT, null);
        }

        /// <summary>
        /// Remplacment de la fonction CracteObject| VB
        /// </summary>
        /// <param name="ProgID">ProgID</param>
        /// <returns></returns>
        public static object CreateObject(string ProgID)
        {
            // GetTypeFromProgID returns null for an unregistered ProgID, and CreateInstance then
            // throws.
            Type objectT = Type.GetTypeFromProgID(ProgID);
            object objT = Activator.CreateInstance(objectT);
            return objT;
        }

        public static double ValDouble(this object expression)
        {
            if ((expression == null) || (expression.ToString() == ""))
                return 0;

            // Tries the current culture first and then the invariant culture, so "1.5" still
            // parses under a culture with comma decimals; input that neither accepts gives 0.
            try
            {
                return Double.Parse(expression.ToString(), System.Globalization.CultureInfo.CurrentCulture);
            }
            catch
            {
                try
                {
                    return Double.Parse(expression.ToString(), System.Globalization.CultureInfo.InvariantCulture);
                }
                catch
                {
                    return 0;
                }
            }

        }

        public static int ValInteger(this object expression)
        {
            int vResult = 0;

            string vValue = "";
            if (expression == null)
                vResult = 0;
            else
            {
                vValue = expression.ToString();
                try
                {

                    // Uses the current culture and the default integer style, so "12" gives 12,
                    // while "12.5" or a value outside the Int32 range throws and becomes 0.
                    vResult = Int32.Parse(vValue);
                }
                catch (Exception)
                {
                    vResult = 0;
                }
            }
            return vResult;
        }

    }
}

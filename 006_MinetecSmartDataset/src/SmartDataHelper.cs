using System;
using System.Text.RegularExpressions;
using System.Globalization;
using System.Xml;

namespace Minetec.SmartDataset
{
    public class SmartDataHelper
    {
        /// <summary>
        /// Converts "value" angj sdType–t sdValueként adja vissza.
        /// </summary>
        /// <param name="sdType">A konverzió célja.</param>
        /// <param name="value">A konvertálandó objektum.</param>
        public static object SDTypeToObject(SDType sdType, object Value)
        {
            return ConvertTosdTypeValue(sdType, Value);
        }

        /// <summary>
        /// Normalises a value to the .NET form for sdType. Invalid extremes give the default from
        /// GetDefaultValue, while a conversion that throws gives null, so callers must handle both
        /// outcomes.
        /// </summary>
        public static object ConvertTosdTypeValue(SDType sdType, object value)
        {
            // Null and DBNull both become the per-type default, so a missing DateTime turns into
            // the current local time rather than null.
            if (value == null || value == System.DBNull.Value){
                return GetDefaultValue(sdType);
            }

            // NaN and infinities never reach the switch; e.g. double.NaN with sdType sdBoolean
            // yields false, not a conversion attempt.
            if (value.GetType().Name == "Double" && (double.IsNaN((double)value) || double.IsInfinity((double)value))){
                return GetDefaultValue(sdType);
            }

            if (value.GetType().UnderlyingSystemType.Name == "Int32"){
                // Only exactly int.MaxValue or int.MinValue can match, since no Int32 lies beyond
                // them; those two extremes are treated as invalid and replaced by the default for
                // sdType.
                if ((int)value >= int.MaxValue || (int)value <= int.MinValue){
                    return GetDefaultValue(sdType);
                }
            }
            else if (value.GetType().UnderlyingSystemType.Name == "Int64"){
                // Same rule for Int64: only long.MaxValue and long.MinValue are caught and mapped
                // to the default.
                if ((long)value >= long.MaxValue || (long)value <= long.MinValue){
                    return GetDefaultValue(sdType);
                }
            }

            switch (sdType)
            {
                case SDType.sdInteger: {
                    try {
                        if (value.ToString() == "NaN") return 0;

                        // Int32 is returned unchanged; short and long go through Convert.ToInt32,
                        // except a long beyond int range, which is returned as a long.
                        if (value.GetType().Name == "Int32") return value;
                        if (value.GetType().Equals(typeof(long)) && ((long)value > int.MaxValue || (long)value < int.MinValue))
                            return value;

                        if (value.GetType().Equals(typeof(short))
                            || value.GetType().Equals(typeof(int))
                            || value.GetType().Equals(typeof(long)))
                            return Convert.ToInt32(value);

                        // Text is parsed as an XML integer, so culture formatting such as "1 000"
                        // or "1,5" fails and yields null.
                        return XmlConvert.ToInt32(value.ToString());
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdDouble: {
                    try {
                        if (value.ToString() == "NaN") return 0.0;

                        if (value.GetType().Equals(typeof(double)))
                            return value;

                        string decimalseparator = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                        // Both comma and dot become the current culture's separator, so "1,5" and
                        // "1.5" both parse as 1.5. Text holding both, e.g. "1,234.5", gets two
                        // separators and fails, giving null.
                        string valStr = value.ToString().Replace(",", decimalseparator).Replace(".", decimalseparator);
                        if (valStr == "NaN") return 0.0;
                        return Convert.ToDouble(valStr);
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdDateTime: {
                    try {
                        if (value.GetType().Equals(typeof(DateTime)))
                            return value;

                        // Parsed text is converted to local time, so "2000-01-01T00:00:00Z" comes
                        // back shifted by the machine's offset.
                        return XmlConvert.ToDateTime(value.ToString(), XmlDateTimeSerializationMode.Local);
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdBoolean: {
                    try {
                        if (value.GetType().Equals(typeof(bool))) return value;
                        // Any integral type counts as a flag: 0 is false, every other value is
                        // true.
                        if (GetSDType(value) == SDType.sdInteger) return Convert.ToInt32(value) != 0;
                        // Lowercasing lets "True" and "FALSE" parse, since XmlConvert.ToBoolean
                        // only accepts "true", "false", "1" and "0".
                        return XmlConvert.ToBoolean(value.ToString().ToLower());
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdBase64Binary: {
                    try {
                        if (value.GetType().Equals(typeof(byte[]))) 
                            return value;
                        return Convert.FromBase64String(value.ToString());
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdHexBinary: {
                    try {
                        if (value.GetType().Equals(typeof(byte[]))) 
                            return value;
                        // Only byte arrays pass; any other value, text included, becomes null.
                        return null;
                    }
                    catch {
                        return null;
                    }
                }

                case SDType.sdXOString: {
                        // Only the exact text "X" is true; everything else, "x" included, is
                        // false. The result is the text "X" or "-", matching GetDefaultValue for
                        // this type.
                        return (value.ToString() == "X") ? "X" : "-";
                }
                
                case SDType.sdString:{
                    return value.ToString();
				}
                case SDType.sdNull:{
                        return value;
                }
            }
            // Reached for sdComplexType and any type without a case; the value is returned as
            // given.
            return value;
        }

        /// <summary>
        /// A megadott típushoz az alapbeállítás szerinti default objektumot adja vissza.
        /// Ha nem null referenciáról van szó akkor a default érték szerint a típus megfelelője null,
        /// dec esetén viszont objektumot adunk vissza, míg szöveges típus esetén üres stringet. 
        /// </summary>
        /// <param name="sdType"></param>
        /// <returns></returns>
        public static object GetDefaultValue(SDType sdType)
        {
            switch (sdType)
            {
                case SDType.sdInteger:
                    return int.Parse("0");
                case SDType.sdDouble:
                    return 0.0;
                case SDType.sdDateTime:
                    // The DateTime default is not constant: it is the clock time at the call.
                    return DateTime.Now;
                case SDType.sdBoolean:
                    return false;
                case SDType.sdBase64Binary:
                    return new byte[] { };
                case SDType.sdHexBinary:
                    return new byte[] { };
                case SDType.sdXOString:
                    return "-";
                case SDType.sdString:
                    return "";
                case SDType.sdNull:
                    return null;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Visszatér a paraméter objektum rendszertranszportál típusával.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static SDType GetSDType(object value)
        {
            // Null maps to sdNull; a non-null value is classified by its runtime type.
            if (value == null)
                return SDType.sdNull;
            else
                return GetSDType(value.GetType());
        }
                
        /// <summary>
        /// Visszatér a paraméterként kapott System típusnak megfelelő SDType-pal.
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        public static SDType GetSDType(Type type)
        {
            switch (type.Name)
            {
                case "Byte":
                case "SByte":
                case "Int16":
                case "UInt16":
                case "Int32":
                case "UInt32":
                case "Int64":
                case "UInt64":
                    // All integral sizes, unsigned included, share sdInteger, which
                    // ConvertTosdTypeValue and GetSystemType give as Int32.
                    return SDType.sdInteger;		//egéész típusok
                case "Single":
                case "Double":
                case "Decimal":
                case "Float":
                    return SDType.sdDouble;			//lebegőpontos típusok
                case "DateTime":
                    return SDType.sdDateTime;			//dátum típus
                case "Boolean":
                    return SDType.sdBoolean;			//logikai típus
                case "String":
                    return SDType.sdString;		//szöveg típus
                // Byte arrays always map to sdBase64Binary; sdHexBinary is never produced from a
                // type.
                case "Byte[]":
                    return SDType.sdBase64Binary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                // Guid is carried as text.
                case "Guid":
					return SDType.sdString;		//szöveg típus
                default:
                    return SDType.sdNull;		//Egyélyen típus
            }
        }

        /// <summary>
        /// Visszatér TableSchema XML-hez szükséges típusnéven
        /// </summary>
        /// <param name="sdType"></param>
        /// <returns></returns>
        public static string SDTypeToXMLTypeName(SDType sdType)
        {
            switch (sdType)
            {
                case SDType.sdInteger:
                    return "integer";
                case SDType.sdDouble:
                    return "double";
                case SDType.sdDateTime:
                    return "dateTime";
                case SDType.sdBoolean:
                    return "boolean";
                case SDType.sdBase64Binary:
                    return "base64Binary";
                case SDType.sdHexBinary:
                    return "hexBinary";
                // sdXOString and sdString share the XML name, so reading the name back through
                // XMLTypeNameToSDType gives sdString.
                case SDType.sdXOString:
                    return "string";
                case SDType.sdString:
                    return "string";
                case SDType.sdNull:
                    return "null";
                default:
                    return "null";
            }
        }

        /// <summary>
        /// Visszatér a paraméteréül kapott SD rendszertranszportálban nevesített típushoz (pl: "sdString").
        /// </summary>
        /// <param name="sdTypeName"></param>
        /// <returns></returns>
        public static SDType GetSDType(string sdTypeName)
        {
            switch (sdTypeName)
            {
                case "sdInteger":
                    return SDType.sdInteger;		//egéész típusok
                case "sdDouble":
                    return SDType.sdDouble;			//lebegőpontos típusok
                case "sdDateTime":
                    return SDType.sdDateTime;		//dátum típus
                case "sdBoolean":
                    return SDType.sdBoolean;			//logikai típus
                case "sdBase64Binary":
                    return SDType.sdBase64Binary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "sdHexBinary":
                    return SDType.sdHexBinary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "sdString":
                    return SDType.sdString;     //szöveg típus
                case "sdComplexType":
                    return SDType.sdComplexType;		//Egyélyen típus
                default:
                    return SDType.sdNull;
            }
        }

        /// <summary>
        /// Takes the same "sd..." names as GetSDType(string) and gives the same results; unknown
        /// names give sdNull.
        /// </summary>
        public static SDType GetSDTypeFromSystemTypeName(string typeName)
        {
            switch (typeName)
            {
                case "sdInteger":
                    return SDType.sdInteger;		//egéész típusok
                case "sdDouble":
                    return SDType.sdDouble;			//lebegőpontos típusok
                case "sdDateTime":
                    return SDType.sdDateTime;		//dátum típus
                case "sdBoolean":
                    return SDType.sdBoolean;			//logikai típus
                case "sdBase64Binary":
                    return SDType.sdBase64Binary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "sdHexBinary":
                    return SDType.sdHexBinary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "sdString":
                    return SDType.sdString;     //szöveg típus
                case "sdComplexType":
                    return SDType.sdComplexType;		//Egyélyen típus
                default:
                    return SDType.sdNull;
            }
        }

        /// <summary>
        /// Visszatér a paraméteréül kapott XML típusnévhez (pl: "string") tartozó SDType-ot.
        /// </summary>
        /// <param name="xmlType"></param>
        /// <returns></returns>
        public static SDType XMLTypeNameToSDType(string xmlType)
        {
            switch (xmlType)
            {
                case "integer":
                    return SDType.sdInteger;		//egéész típusok
                case "double":
                    return SDType.sdDouble;			//lebegőpontos típusok
                case "dateTime":
                    return SDType.sdDateTime;		//dátum típus
                case "boolean":
                    return SDType.sdBoolean;			//logikai típus
                case "base64Binary":
                    return SDType.sdBase64Binary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "hexBinary":
                    return SDType.sdHexBinary;	//Bináris típus - ez nem szám ez nem dátum, ez nem szöveg típusú
                case "string":
                    return SDType.sdString;     //szöveg típus
                // "null" and any unknown name both give sdNull, so an unknown type name cannot be
                // told apart from a null type.
                case "null":
                    return SDType.sdNull;		//NULL Érték
                default:
                    return SDType.sdNull;
            }
        }

        /// <summary>
        /// A megadott paraméterben átvett típushoz (és értékhez) a megfelelő string értéket adja vissza.
        /// </summary>
        /// <param name="sdType">A konverzió célja.</param>
        /// <param name="value">A konvertálandó objektum.</param>
        /// <returns></returns>
        public static string SDTypeToXMLType(SDType sdType, object value)
        {
            // Unlike ConvertTosdTypeValue, a null value is not handled and the GetType call
            // throws. Invalid extremes become zero rather than the type default.
            object val = value;
            if (value.GetType().UnderlyingSystemType.Name == "Double" && (double.IsNaN((double)value) || double.IsInfinity((double)value))){
                val = 0.0;
			}
			else if (value.GetType().UnderlyingSystemType.Name == "Int32") {
				if ((int)value >= int.MaxValue || (int)value <= int.MinValue) val = 0;
			}
			else if (value.GetType().UnderlyingSystemType.Name == "Int64") {
				if ((long)value >= long.MaxValue || (long)value <= long.MinValue) val = 0;
			}

			switch (sdType)
            {
                case SDType.sdInteger:
                    if (string.IsNullOrEmpty(val.ToString()))return "0";
                    // Widened to long, so any integer in long range is written without loss.
                    return XmlConvert.ToString(Convert.ToInt64(val));
                case SDType.sdDouble:
                    try {
                        if (string.IsNullOrEmpty(val.ToString()))return "0";
                        return XmlConvert.ToString(Convert.ToDouble(val));
                    }
                    catch (Exception e)
                    {
                        throw e;
                    }
                case SDType.sdDateTime:
                    // Written in local-time mode, matching the local-mode parse in
                    // XMLTypeToSDType, so a round trip keeps the local clock value.
                    return XmlConvert.ToString(Convert.ToDateTime(val), XmlDateTimeSerializationMode.Local);
                case SDType.sdBoolean:
                    // XmlConvert already gives lowercase "true"/"false"; the ToLower keeps the
                    // output lowercase whatever the input.
                    return XmlConvert.ToString(Convert.ToBoolean(val)).ToLower();
                case SDType.sdBase64Binary:
                    // The cast requires a byte array; any other value throws InvalidCastException.
                    return Convert.ToBase64String((byte[])val);
                case SDType.sdHexBinary:
                    return val.ToString();
                case SDType.sdXOString:
                    // The flag "X" is written as "true" and all else as "false"; XMLTypeToSDType
                    // maps "true" back to "X" and the rest to "-".
                    if (val.ToString() == "X") return XmlConvert.ToString(true);
                    return XmlConvert.ToString(false);
                case SDType.sdString:
                    return val.ToString();
                case SDType.sdNull:
                    return val.ToString();
                default:
                    return "null";
            }
        }

        /// <summary>
        /// A megadott paraméterben átvett típushoz (és értékhez) a megfelelő SD objektum értéket adja vissza.
        /// </summary>
        /// <param name="sdType">A konverzió célja.</param>
        /// <param name="value">A konvertálandó objektum.</param>
        /// <returns></returns>
        public static object XMLTypeToSDType(SDType sdType, string value)
        {
            // Reverse of SDTypeToXMLType. Parse errors are not caught here and reach the caller,
            // unlike ConvertTosdTypeValue.
            switch (sdType)
            {
                case SDType.sdInteger:
                    if (value.ToString() == "NaN") return 0;
                    // Returns Int64, while ConvertTosdTypeValue returns Int32 for the same sdType,
                    // so callers may see either boxed type.
                    return XmlConvert.ToInt64(value);
                case SDType.sdDouble:
                    if (value.ToString() == "NaN") return 0.0;

                    string decimalseparator = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                    // Same separator rewrite as in ConvertTosdTypeValue, so text written with the
                    // invariant "." parses under any culture.
                    string valStr = value.ToString().Replace(",", decimalseparator).Replace(".", decimalseparator);
                    return Convert.ToDouble(valStr);
                case SDType.sdDateTime:
                    return XmlConvert.ToDateTime(value, XmlDateTimeSerializationMode.Local);
                case SDType.sdBoolean:
                    // Matches case-sensitively; "True" throws here, while ConvertTosdTypeValue
                    // would accept it.
                    return XmlConvert.ToBoolean(value);
                case SDType.sdBase64Binary:
                    return Convert.FromBase64String(value);
                case SDType.sdHexBinary:
                    // Hex text is handed back as a string, not decoded to bytes.
                    return value.ToString();
                case SDType.sdXOString:
                    // Only the exact text "true" restores "X"; "1" gives "-", though XmlConvert
                    // treats it as true.
                    if (value == "true") return "X";
                    return "-";
                case SDType.sdString:
                    return value;
                case SDType.sdNull:
                    return value;
                default:
                    return "null";
            }
        }

        /// <summary>
        /// Visszatér a paraméterként kapott rendszertranszportál típusnak 
        /// megfelelő System típussal.
        /// </summary>
        /// <param name="sdType"></param>
        /// <returns></returns>
        public static Type GetSystemType(SDType sdType)
        {
            switch (sdType)
            {
                case SDType.sdInteger:
                    return typeof(int);
                case SDType.sdDouble:
                    return typeof(double);
                case SDType.sdDateTime:
                    return typeof(DateTime);
                case SDType.sdBoolean:
                    return typeof(bool);
                case SDType.sdBase64Binary:
                    return typeof(byte[]);
                case SDType.sdHexBinary:
                    return typeof(byte[]);
                case SDType.sdXOString:
                    return typeof(string);
                case SDType.sdString:
                    return typeof(string);
                case SDType.sdNull:
                    return typeof(object);
                default:
                    return typeof(object);
            }
        }

        /// <summary>
        /// Ha az átvett name-ben valamelyik tableHack speciális karakter megtalálható a függvény 
        /// idézőjelek közé teszi az átvett szöveget.
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public static string UriQuoteName(string name)
        {
            // A name holding any character from tablechar is wrapped in single quotes; quotes
            // already in the name are not escaped. A null name throws.
            if (name.IndexOfAny(tablechar) > -1) return ("'" + name + "'");else return name;
            
        }

        /// <summary>
        /// Annak ellenőrzése a paraméterben átvett szöveges snippet-ek között, 
        /// hogy a két snippet azonos-e figyelmen kívül hagyva a whitespace-ket. 
        /// </summary>
        /// <param name="snippetA"></param>
        /// <param name="snippetB"></param>
        /// <returns></returns>
        public static bool SnippetEquals(String snippetA, String snippetB)
        {
            // Each run of whitespace becomes one space, so "a \t b" equals "a b". Leading and
            // trailing runs are kept as one space, so " a" differs from "a"; a null argument
            // throws.
            string rest1 = regex.Replace(snippetA, " ");
            string rest2 = regex.Replace(snippetB, " ");
            return rest1 == rest2;
        }

        private static char[] tablechar = { '/', '?', '=', '[', ']' };
        /// <summary>
        /// One shared instance; Regex.Replace is safe for concurrent use.
        /// </summary>
        private static Regex regex = new Regex(@"\s+"); //regex a "white spaces" procedurahoz
    }
}

/*
 * Holds a named query parameter. Its DbType is computed once, in the constructor, from the value's
 * runtime type, while SdType is stored exactly as given and defaults to sdNull.
 */
using System;
using System.Data;
using Minetec.SmartDataset;

namespace Minetec.DataAccess
{
    /// <summary>A query parameter; its DbType follows the value's type (Object when it has none).</summary>
    public class DataAccessParameter : IDataAccessParameter
    {
        public DataAccessParameter(string name, object value) : this(name, value, SDType.sdNull) { }

        public DataAccessParameter(string name, object value, SDType sdType)
        {
            Name = name;
            Value = value;
            SdType = sdType;
            DbType = DbTypeOf(value);
        }

        public string Name { get; private set; }
        public object Value { get; private set; }
        public SDType SdType { get; private set; }
        public DbType DbType { get; private set; }

        static DbType DbTypeOf(object value)
        {
            if (value == null || value == DBNull.Value) return DbType.Object;
            // Single widens to Double, so 1.5f gets DbType.Double. Codes such as Byte, Char or
            // UInt32 match no case and fall through.
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Int16: return DbType.Int16;
                case TypeCode.Int32: return DbType.Int32;
                case TypeCode.Int64: return DbType.Int64;
                case TypeCode.Single:
                case TypeCode.Double: return DbType.Double;
                case TypeCode.Decimal: return DbType.Decimal;
                case TypeCode.Boolean: return DbType.Boolean;
                case TypeCode.DateTime: return DbType.DateTime;
                case TypeCode.String: return DbType.String;
            }
            // A byte array's type code is Object, so it can only be detected after the switch. Any
            // other unmatched value, such as a Guid or a byte, is typed Object.
            return value is byte[] ? DbType.Binary : DbType.Object;
        }
    }
}

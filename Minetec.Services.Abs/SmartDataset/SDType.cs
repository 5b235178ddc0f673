namespace Minetec.SmartDataset
{
    /// <summary>
    /// Kind of a smart data. Callers use several spellings of one kind, so the kinds carry aliases
    /// (same value). The complex kind (a child dataset, written as an element reference) has the
    /// most. Number, Float, Enum, Record and Array are kinds of their own.
    /// </summary>
    public enum SDType
    {
        sdNull = 0, None = sdNull, Undefined = sdNull,
        sdString = 1, String = sdString, STRING = sdString, Text = sdString,
        sdInteger = 2, Integer = sdInteger, INT = sdInteger, Int32 = sdInteger, Int64 = sdInteger,
        sdDouble = 3, FLOAT = sdDouble, Float = sdDouble,
        sdDateTime = 4, DateTime = sdDateTime, Date = sdDateTime,
        sdBoolean = 5, Boolean = sdBoolean, Bool = sdBoolean, SDBool = sdBoolean,
        sdBase64Binary = 6, Binary = sdBase64Binary, SDImg = sdBase64Binary, ImageDataType = sdBase64Binary,
        sdHexBinary = 7,
        sdXOString = 8,
        sdComplexType = 9, ComplexType = sdComplexType, SDComplexType = sdComplexType, Complex = sdComplexType,
        REFERENCE = sdComplexType, SDT = sdComplexType, sdSmartDataset = sdComplexType, SmartComplexData = sdComplexType,
        Collection = sdComplexType, sdTable = sdComplexType, List = sdComplexType, sdObject = sdComplexType,
        DataObject = sdComplexType, Unknown = sdComplexType, Unkown = sdComplexType,
        Number = 10,
        Enum = 11,
        Record = 12,
        Array = 13
    }
}

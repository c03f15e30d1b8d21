using System;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Pairs a one-byte element type with its value, untyped until it is written out.
    /// </summary>
    class ECRData
    {
        // Wire data type codes (1 integer, 2 string, 3 boolean, 4 char, 5 string list, 6 string map, 7 binary).
        internal const byte DATATYPE_NULL = 0, DATATYPE_NUMERIC = 1, DATATYPE_STRING = 2, DATATYPE_BOOLEAN = 3, DATATYPE_ALPHA = 4,
            DATATYPE_STRING_ARRAY = 5, DATATYPE_INDEXED_ARRAY = 6, DATATYPE_BINARY = 7;
        internal enum DataTypes { TYPE_AMOUNT = DATATYPE_NUMERIC, TYPE_STRING = DATATYPE_STRING, TYPE_LOGIC = DATATYPE_BOOLEAN, TYPE_CHAR = DATATYPE_ALPHA, TYPE_MULTIDATA = DATATYPE_STRING_ARRAY, TYPE_CUSTOMDATA = DATATYPE_INDEXED_ARRAY }
        // Type codes of the network-proxy answers: integers (Result) and the raw received bytes.
        internal enum Encoding { iso8859_1 = DATATYPE_NUMERIC, binary = DATATYPE_BINARY }

        internal byte _Type;
        internal object _DataValue;

        internal ECRData(byte Type, object DataValue)
        {
            _Type = Type;
            _DataValue = DataValue;
        }
    }
}

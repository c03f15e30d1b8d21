using System;

namespace Talnedor.Connect2T
{
    /// <summary>
    /// Pairs a one-byte element type with its value, untyped until it is written out.
    /// </summary>
    class ECRData
    {
        internal byte _Type;
        internal object _DataValue;

        internal ECRData(byte Type, object DataValue)
        {
            _Type = Type;
            _DataValue = DataValue;
        }
    }
}

/*
 * Pairs a one-byte type tag with an untyped field value.
 */
namespace Belrirex.Connect2T
{
	class ECRData
	{
		internal byte	_Type;
		internal object _DataValue;

		internal ECRData(byte Type, object DataValue)
		{
			_Type = Type;
			_DataValue = DataValue;
		}
	}
}

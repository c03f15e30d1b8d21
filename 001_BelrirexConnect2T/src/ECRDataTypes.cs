/*
 * Defines byte codes 0 through 8, one per data-type constant from NA to ANY, plus a separate
 * constant US equal to 0x1F.
 */
namespace Belrirex.Connect2T
{
  internal static class ECRDataTypes
  { 
    public const byte DATATYPE_NA = 0;
    public const byte DATATYPE_INT = 1;
    public const byte DATATYPE_STRING = 2;
    public const byte DATATYPE_BOOL = 3;
    public const byte DATATYPE_CHAR = 4;
    public const byte DATATYPE_STRINGLIST = 5;
    public const byte DATATYPE_STRINGMAP = 6;
    public const byte DATATYPE_BINARY = 7;
    public const byte DATATYPE_ANY = 8;
    public const byte US = 0x1F;
  }
}

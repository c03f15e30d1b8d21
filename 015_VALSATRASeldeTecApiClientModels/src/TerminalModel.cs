/*
 * Card terminal models identified by fixed numeric codes, with Unknown as 0.
 */
namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public enum TerminalModel
    {
        Unknown = 0,
        MiuraShuttle = 10100,
        MiuraM010 = 10200,
        MiuraM007 = 10300
    }
}

/*
 * Marks a transaction as a cancel request; it carries no fields.
 */
namespace Talnedor.Connect2T
{
    public class CancelRequest : Transaction
    {
        public CancelRequest()
        {
            _Type = Types.CancelRequest;
        }
    }
}

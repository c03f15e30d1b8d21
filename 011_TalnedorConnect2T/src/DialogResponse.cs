/*
 * Carries the ECR's answer to a dialog. ValidateRequestType accepts it as the only odd-numbered
 * type that may be sent, and ValidateAndSet writes DialogResult and EchoData.
 */
namespace Talnedor.Connect2T
{
    public class DialogResponse : Transaction
    {
        public DialogResponse()
        {
            _Type = Types.DialogResponse;
        }

        public int? Result
        {
            get { return _Result; }
            set { _Result = value; }
        }
        public string DialogResult
        {
            get { return _DialogResult; }
            set { _DialogResult = value; }
        }
        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }
    }
}

/*
 * Requests terminal information. The constructor fills the terminal-info request list with three
 * names, which ValidateAndSet sends as one US-joined TYPE_MULTIDATA field.
 */
namespace Talnedor.Connect2T
{
    public class GetInformationRequest : Transaction
    {
        public GetInformationRequest() 
        { 
            _Type = Types.GetInformationRequest;
            // The base constructor runs first and has already created the list, so Add works here.
            // The order of these three calls is the order the names appear in the joined field.
            _TerminalInfoRequest.Add("terminalId");
            _TerminalInfoRequest.Add("orgNumber");
            _TerminalInfoRequest.Add("merchantId");           
        }

        public string EchoData
        {
            get { return _EchoData; }
            set { _EchoData = value; }
        }    
    }
}

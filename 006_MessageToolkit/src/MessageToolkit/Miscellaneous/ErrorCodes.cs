/*
 * Integer error codes exposed as compile-time constants, in the ranges 8001–8004 and 8010–8015. A
 * const value is copied into each calling assembly when that assembly is compiled.
 */
namespace MessageToolkit.Miscellaneous
{
    public static class ErrorCodes
    {
       
        public const int METHOD_REJECTED = 8001;
        public const int SERVER_BUSY_WITH_OTHER_CLIENT_REQUEST = 8002;
        public const int ALREADY_OPEN = 8003;
        public const int CLIENT_CONFIGURATION_ERROR = 8004;
        
        public const int CLIENT_SOCKET_ERROR = 8010;
        public const int CLIENT_NOT_CONNECTED = 8011;
        public const int CLIENT_SOCKET_EXCEPTION = 8012;
        public const int TERMINAL_NOT_CONNECTED = 8013;
        public const int FORMAT_ERROR = 8014;
        public const int PROCESSING_PREVIOUS_COMMAND = 8015;

    }
}

/*
 * Defines the dual COM interface that BaxiCtrlClass implements. TypeLibType(4160) combines
 * FDispatchable and FDual, so a call can go through the vtable or through IDispatch using each
 * member's DispId. Because the interface is ComImport with no InterfaceType attribute, the runtime
 * treats it as dual and builds the vtable from declaration order after the seven IUnknown and
 * IDispatch slots. Members therefore must stay in the COM interface's order, and inserting,
 * removing or reordering one shifts every slot after it.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BAXILib
{
    /// <summary>
    /// The Guid is the IID the runtime passes to QueryInterface when a COM object is cast to
    /// IBaxiCtrl. If the object does not support that interface, the cast throws
    /// InvalidCastException.
    /// </summary>
    [ComImport]
    [Guid("B27DFD81-E8FD-4D87-B8C8-042FF7DB0435")]
    [TypeLibType(4160)]
    public interface IBaxiCtrl
    {
        /// <summary>
        /// Vtable position follows declaration order, not DispId. Open has DispId 1 and Close has
        /// 46, yet they sit in adjacent slots.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Open();

        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Close();

        /// <summary>
        /// Purchase through Capture share one shape: an int amount, then an optional VARIANT
        /// OperID. Each returns the COM method's int, and a failing HRESULT becomes an exception.
        /// </summary>
        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Purchase([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(48)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Return([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(49)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Reversal([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(50)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Withdraw([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(51)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Cashback([In] int Total, [In] int Purchase, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(52)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Administration([In] int AdmCode, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(53)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int DeviceAttribute([In] short OP2, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(54)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Deposit([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(55)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int AddTips([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(56)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Authorisation([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(57)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Capture([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        /// <summary>
        /// SendB2B holds the slot just before RecvB2B. The two have identical signatures, so
        /// swapping them would still compile and marshal but would call the other method.
        /// </summary>
        [DispId(58)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int SendB2B([MarshalAs(UnmanagedType.Struct)] object buffer, ref int len);

        [DispId(59)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int RecvB2B([MarshalAs(UnmanagedType.Struct)] object buffer, ref int len);

        /// <summary>
        /// AuthorisationDelete and Balance take only the optional OperID, so C# can call either
        /// with no arguments at all.
        /// </summary>
        [DispId(60)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int AuthorisationDelete([Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(61)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int Balance([Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(63)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int SendData([In][MarshalAs(UnmanagedType.Struct)] object buffer);

        /// <summary>
        /// This is the only TransferAmount form whose type and OperID are VARIANTs; the later
        /// versions take OperID as a BSTR and types as ints.
        /// </summary>
        [DispId(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int TransferAmount([In][MarshalAs(UnmanagedType.Struct)] object type, [In][MarshalAs(UnmanagedType.Struct)] object OperID, [In] int TotalAmount, [In] int totalPurchaseAmount, [In] int topUpAmount, [In][MarshalAs(UnmanagedType.BStr)] string topUpDetails, [In][MarshalAs(UnmanagedType.BStr)] string data);

        /// <summary>
        /// TransferAmount_V2, V3 and V4 share nine leading parameters. V3 appends pcc, and V4
        /// appends pcc and authCode, each as a separate member with its own DispId and slot.
        /// </summary>
        [DispId(69)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int TransferAmount_V2([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails);

        [DispId(71)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int TransferCardData([In][MarshalAs(UnmanagedType.Struct)] object trackType, [In][MarshalAs(UnmanagedType.BStr)] string trackData);

        /// <summary>
        /// BiBTransaction takes its data as a BSTR. BiBAdministration takes adminCode as a 16-bit
        /// short and OperID as a required BSTR, unlike Administration's int code and optional
        /// VARIANT.
        /// </summary>
        [DispId(81)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int BiBTransaction([In] int Amount, [In][MarshalAs(UnmanagedType.BStr)] string transactionData);

        [DispId(82)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int BiBAdministration([In] short adminCode, [In][MarshalAs(UnmanagedType.BStr)] string OperID);

        [DispId(92)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int TransferAmount_V3([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails, [In][MarshalAs(UnmanagedType.BStr)] string pcc);

        [DispId(93)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int TransferAmount_V4([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails, [In][MarshalAs(UnmanagedType.BStr)] string pcc, [In][MarshalAs(UnmanagedType.BStr)] string authCode);

        /// <summary>
        /// SendJson is declared last, so it holds the final vtable slot. A member appended after it
        /// leaves every earlier slot where it is.
        /// </summary>
        [DispId(111)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int SendJson([In][MarshalAs(UnmanagedType.Struct)] object jsonData);
    }
}

/*
 * Declares the managed wrapper for a COM control. Every member is extern with a runtime-supplied
 * body, so each call goes to the COM object and its int result comes back as the COM side returned
 * it. Because the class is ComImport and FCanCreate, new BaxiCtrlClass() asks COM to create the
 * coclass registered under the class Guid. Each shared member has the same DispId as in IBaxiCtrl,
 * so IDispatch calls and typed calls reach the same method. ComSourceInterfaces names
 * _IBaxiCtrlEvents as the outgoing interface, and implementing _IBaxiCtrlEvents_Event lets managed
 * handlers subscribe to its events through connection points.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BAXILib
{
    [ComImport]
    [Guid("2C15B017-9308-44CD-90C5-772E9AE01090")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("BAXILib._IBaxiCtrlEvents\0\0")]
    public partial class BaxiCtrlClass : BaxiCtrl, IBaxiCtrl, _IBaxiCtrlEvents_Event, _IBaxiInternal
    {
        /// <summary>
        /// ClassInterfaceType.None means no class interface exists, so a call to Open on the class
        /// goes through the IBaxiCtrl slot that it implements. As with every member here, a failing
        /// HRESULT is raised as an exception instead of coming back as the int result.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Open();

        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Close();

        /// <summary>
        /// Amount is a signed 32-bit int. OperID is marshaled as a VARIANT, and because it is
        /// [Optional] a C# caller may omit it; the compiler then passes Type.Missing, which reaches
        /// COM as a VT_ERROR VARIANT meaning "parameter not found".
        /// </summary>
        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Purchase([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        /// <summary>
        /// Uses the same int-amount-then-optional-OperID shape as Purchase. The method can be named
        /// Return because C# keywords are case-sensitive.
        /// </summary>
        [DispId(48)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Return([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(49)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Reversal([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(50)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Withdraw([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        /// <summary>
        /// Total and Purchase are passed as two separate ints, and nothing here checks how they
        /// relate before the call is forwarded.
        /// </summary>
        [DispId(51)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Cashback([In] int Total, [In] int Purchase, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(52)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Administration([In] int AdmCode, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        /// <summary>
        /// OP2 is a short, so it marshals as a 16-bit value. A caller holding an int must cast it,
        /// and the cast silently truncates values outside -32768..32767.
        /// </summary>
        [DispId(53)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int DeviceAttribute([In] short OP2, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(54)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Deposit([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(55)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int AddTips([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(56)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Authorisation([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(57)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Capture([In] int Amount, [Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        /// <summary>
        /// buffer has no [In], but as an object passed by value it still marshals only inward as a
        /// VARIANT. len is ref, so the caller's value goes in and any value the callee writes comes
        /// back into the caller's variable.
        /// </summary>
        [DispId(58)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int SendB2B([MarshalAs(UnmanagedType.Struct)] object buffer, ref int len);

        /// <summary>
        /// Has the same shape as SendB2B. A length the COM side writes comes back through len, but
        /// replacing buffer itself cannot reach the caller because buffer is not ref.
        /// </summary>
        [DispId(59)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int RecvB2B([MarshalAs(UnmanagedType.Struct)] object buffer, ref int len);

        [DispId(60)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int AuthorisationDelete([Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(61)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int Balance([Optional][In][MarshalAs(UnmanagedType.Struct)] object OperID);

        [DispId(63)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int SendData([In][MarshalAs(UnmanagedType.Struct)] object buffer);

        /// <summary>
        /// type and OperID are VARIANTs, the three amounts are ints, and topUpDetails and data are
        /// marshaled as BSTRs. A null C# string arrives as a null BSTR.
        /// </summary>
        [DispId(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int TransferAmount([In][MarshalAs(UnmanagedType.Struct)] object type, [In][MarshalAs(UnmanagedType.Struct)] object OperID, [In] int TotalAmount, [In] int totalPurchaseAmount, [In] int topUpAmount, [In][MarshalAs(UnmanagedType.BStr)] string topUpDetails, [In][MarshalAs(UnmanagedType.BStr)] string data);

        /// <summary>
        /// Replaces the single VARIANT type with three type/amount int pairs. OperID here is a
        /// plain BSTR with no [Optional], so unlike the older methods' OperID it cannot be left
        /// out.
        /// </summary>
        [DispId(69)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int TransferAmount_V2([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails);

        [DispId(71)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int TransferCardData([In][MarshalAs(UnmanagedType.Struct)] object trackType, [In][MarshalAs(UnmanagedType.BStr)] string trackData);

        [DispId(81)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int BiBTransaction([In] int Amount, [In][MarshalAs(UnmanagedType.BStr)] string transactionData);

        [DispId(82)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int BiBAdministration([In] short adminCode, [In][MarshalAs(UnmanagedType.BStr)] string OperID);

        /// <summary>
        /// Takes the same nine leading parameters as TransferAmount_V2, in the same order, and
        /// appends pcc.
        /// </summary>
        [DispId(92)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int TransferAmount_V3([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails, [In][MarshalAs(UnmanagedType.BStr)] string pcc);

        /// <summary>
        /// Takes the TransferAmount_V3 parameters and then authCode, so callers must supply all
        /// eleven arguments.
        /// </summary>
        [DispId(93)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int TransferAmount_V4([In][MarshalAs(UnmanagedType.BStr)] string OperID, [In] int type1, [In] int amount1, [In] int type2, [In] int amount2, [In] int type3, [In] int amount3, [In][MarshalAs(UnmanagedType.BStr)] string data, [In][MarshalAs(UnmanagedType.BStr)] string articleDetails, [In][MarshalAs(UnmanagedType.BStr)] string pcc, [In][MarshalAs(UnmanagedType.BStr)] string authCode);

        /// <summary>
        /// jsonData is an object marshaled as a VARIANT, not a BSTR, so whatever the caller passes
        /// is wrapped in a VARIANT of the matching type.
        /// </summary>
        [DispId(111)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int SendJson([In][MarshalAs(UnmanagedType.Struct)] object jsonData);

        /// <summary>
        /// TypeLibFunc(64) is TypeLibFuncFlags.FHidden, which marks the member as hidden in the
        /// type library. Each Kick* member takes no DispId attribute here, returns nothing and is
        /// not declared on IBaxiCtrl.
        /// </summary>
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnDisplayText();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnPrintText();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnLocalMode();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnError();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnSendDataReceived();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnRcvB2B();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnStdRsp();

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnWarning();

        /// <summary>
        /// Unlike the other Kick* members it carries no TypeLibFunc flag, so it is not marked
        /// hidden. It also takes one 16-bit argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnResetTimer([In] short timeVal);

        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void KickOnJsonReceived();
    }
}

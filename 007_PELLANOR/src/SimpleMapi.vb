Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.GC

''' <summary>
''' Prosedyrer og funksjoner for å sende e-post vha. Simple MAPI
''' </summary>
''' <remarks>
''' I utgangspunktet versjoner av funksjoner fra dette nettstedet:
''' Visual Basic .NET Coding Examples - Send Email Using Simple MAPI
''' http://msdn2.microsoft.com/en-us/library/atx6zysk(vs.71).aspx
''' Noen EO-tilpassinger på grunn av litt strangt oppsett m.h.t. adresser,
''' og deler støtte for attachments.
''' </remarks>
Public Class SimpleMapi
    ''' <summary>
    ''' Holds the text of the most recent failed send, filled either from a handler's ReturnMessage
    ''' or by SetErrorText. Nothing resets it when a send succeeds, so read it only after SendMail
    ''' has returned False.
    ''' </summary>
    Public Shared [Error] As String
    ''' <summary>
    ''' Sender e-post</summary>
    ''' <param name="To">E-postadresser, komma-separerte</param>
    ''' <param name="BCC">E-postadresser, komma-separerte</param>
    ''' <param name="Subject">E-postens tittel</param>
    ''' <param name="Message">E-postens innhold</param>
    ''' <param name="Files">Eventuelle vedlegg</param>
    ''' <returns>True hvis vellykket</returns>
    ''' <remarks>
    ''' To eller flere e-postadresser må være der, men BCC kan være tom
    ''' </remarks>
    Public Shared Function SendMail(ByVal [To] As String, ByVal [BCC] As String, ByVal [Subject] As String, ByVal Message As String, ByVal Files As FileInfo()) As Boolean
        ' Handlers of the shared SendEmail event get the first chance to send the mail themselves.
        ' The sender is Nothing because both the event and this function are Shared.
        Dim e As New SendEmailEventArgs([To], [BCC], [Subject], [Message], Files)
        RaiseEvent SendEmail(Nothing, e)
        ' A handler that sets Handled decides the outcome through SendOK and ReturnMessage, and
        ' Simple MAPI is then never called. If no handler sets Handled, the code falls through to
        ' the MAPI path below.
        If e.Handled Then
            If e.SendOK Then
                Return True
            End If
            [Error] = e.ReturnMessage
            Return False
        End If
        Dim ReturnCode As Integer
        Dim Msg As New MapiMessage()
        ' Recips starts at IntPtr.Zero and Files at Nothing, which is IntPtr.Zero, so the cleanup
        ' checks after the send can tell whether any unmanaged memory was allocated.
        Msg.Reserved = 0
        Msg.Subject = [Subject]
        Msg.NoteText = [Message]
        Msg.MessageType = Nothing
        Msg.DateReceived = Nothing
        Msg.ConversationID = ""
        Msg.Flags = 0
        Msg.originator = Nothing
        Msg.RecipCount = 0
        Msg.Recips = IntPtr.Zero
        Msg.FileCount = 0
        Msg.Files = Nothing

        ' Recipients are collected in order, all To addresses first and then all BCC addresses,
        ' and are copied to unmanaged memory in that same order.
        Dim recipients = New List(Of MapiRecipient)()
        ' Legg til alle ok avsendere i to
        If [To] <> "" Then
            ' The split is on bare commas with no trimming. "a, b" gives the name " b" with its
            ' leading space, and "a,,b" adds a recipient whose name is empty.
            Dim AddrArr = [To].Split(","c)
            For Each Adr In AddrArr
                Dim r1 = New MapiRecipient()
                ' Only Name is filled; Address stays Nothing, so the mail client has to resolve
                ' each entry by its name.
                r1.Name = Adr
                ' MAPI_TO is 1, the recipient class for primary recipients.
                r1.RecipClass = MAPI_TO
                recipients.Add(r1)
            Next ' Adr
        End If
        ' Legg til alle ok BCC avsendere
        If [BCC] <> "" Then
            Dim AddrArr = [BCC].Split(","c)
            For Each Adr In AddrArr
                Dim r1 = New MapiRecipient()
                r1.Name = Adr
                ' MAPI_BCC is 3, so these recipients are sent as blind copies.
                r1.RecipClass = MAPI_BCC
                recipients.Add(r1)
            Next ' Adr
        End If

        ' Simple MAPI expects the recipients as one contiguous array. Element i is written at
        ' recipPtr + size * i, so with 3 recipients the block holds 3 * size bytes.
        If recipients.Count > 0 Then
            Dim size As Integer = Marshal.SizeOf(GetType(MapiRecipient))
            Dim recipPtr As IntPtr = Marshal.AllocHGlobal(size * recipients.Count)

            For i As Integer = 0 To recipients.Count - 1
                ' fDeleteOld is False because the block comes fresh from AllocHGlobal and has no
                ' earlier strings that would need freeing.
                Marshal.StructureToPtr(recipients(i), recipPtr + size * i, False)
            Next

            ' RecipCount must equal the number of elements written, because the client reads
            ' exactly that many from Recips.
            Msg.RecipCount = CUInt(recipients.Count)
            Msg.Recips = recipPtr
        End If

        ' Attachments are laid out the same way as recipients, as one contiguous unmanaged array
        ' of MapiFile.
        If Files IsNot Nothing AndAlso Files.Length > 0 Then
            Dim size As Integer = Marshal.SizeOf(GetType(MapiFile))
            Dim filePtr As IntPtr = Marshal.AllocHGlobal(size * Files.Length)

            For i As Integer = 0 To Files.Length - 1
                Dim mapiFileItem = New MapiFile()
                mapiFileItem.PathName = Files(i).PathName
                mapiFileItem.FileName = Files(i).FileName
                ' The all-bits-set position is the value Simple MAPI treats as "no place in the
                ' body text" for the attachment.
                mapiFileItem.Position = &HFFFFFFFFUI
                ' Assigning Nothing to an IntPtr gives IntPtr.Zero, so no file type descriptor is
                ' passed.
                mapiFileItem.FileType = Nothing
                Marshal.StructureToPtr(mapiFileItem, filePtr + size * i, False)
            Next

            Msg.FileCount = CUInt(Files.Length)
            Msg.Files = filePtr
        End If
        Dim MapiErrorString As String = String.Empty
        Try
            ' The session and the window handle are both zero. Flags 9 is MAPI_LOGON_UI (1) plus
            ' MAPI_DIALOG (8), so the client may prompt for logon and shows its compose window
            ' before sending.
            ReturnCode = SimpleMapi.MAPISendMail(IntPtr.Zero, IntPtr.Zero, Msg, 9, 0)
        Catch ex As System.Exception
            ' Any exception from the call, for example when mapi32.dll cannot be loaded, is turned
            ' into the code 99. SetErrorText reports that code as a missing Simple MAPI mail
            ' client, with the exception text added below it.
            MapiErrorString = ex.Message
            ReturnCode = 99
        End Try

        ' DestroyStructure frees the unmanaged strings that StructureToPtr allocated for each
        ' element. It has to run before FreeHGlobal releases the block, because afterwards those
        ' string pointers cannot be reached.
        If Not Msg.Recips = IntPtr.Zero Then
            Dim size1 As Integer = Marshal.SizeOf(GetType(MapiRecipient))

            For i As Integer = 0 To recipients.Count - 1
                Marshal.DestroyStructure(New IntPtr(Msg.Recips.ToInt64() + size1 * i), GetType(MapiRecipient))
            Next
        End If

        ' Msg.Files is only non-zero when Files had entries, so Files.Length here is the same
        ' count that was marshalled.
        If Not Msg.Files = IntPtr.Zero Then
            Dim size As Integer = Marshal.SizeOf(GetType(MapiFile))

            For i As Integer = 0 To Files.Length - 1
                Marshal.DestroyStructure(New IntPtr(Msg.Files.ToInt64() + size * i), GetType(MapiFile))
            Next
        End If

        ' FreeHGlobal does nothing for IntPtr.Zero, so both calls are safe to make even when no
        ' recipients or files were allocated.
        Marshal.FreeHGlobal(Msg.Recips)
        Marshal.FreeHGlobal(Msg.Files)
        ' Zero is SUCCESS_SUCCESS. Any other value, including the 99 set by the catch block, is
        ' turned into text in Error.
        If ReturnCode = 0 Then
            Return True
        Else
            ' MapiErrorString is only non-empty when the MAPI call threw.
            SetErrorText(ReturnCode, MapiErrorString)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fyller ut Error property ut fra feilkode i Result.
    ''' Legger til innhold av ErrorMessage til slutt hvis inneholder noe.
    ''' </summary>
    ''' <param name="Result">Return verdi fra sending av e-post</param>
    ''' <param name="ErrorMessage">Ekstra feil, f.eks. fanget *ekte* fault</param>
    ''' <remarks>
    ''' Legg merke til at enkelte kan derfor bli "2 feil" ved å populate ErrorMessage,
    ''' og Result == 2 og ErrorMessage="Mulig unntak".
    ''' </remarks>
    Private Shared Sub SetErrorText(ByVal Result As Integer, ByVal ErrorMessage As String)
        ' Each case uses one name of a code value. The alias constants with the same values,
        ' MAPI_E_LOGON_FAILURE and MAPI_E_AMBIG_RECIP, are left out of the cases.
        Select Case Result
            Case SUCCESS_SUCCESS
                [Error] = ""
            Case MAPI_E_USER_ABORT
                [Error] = "Bruker avbrøt sending"
            Case MAPI_E_FAILURE
                [Error] = "Ukjent feil"
            Case MAPI_E_LOGIN_FAILURE
                [Error] = "Login feil"
            Case MAPI_E_DISK_FULL
                [Error] = "Disk full"
            Case MAPI_E_INSUFFICIENT_MEMORY
                [Error] = "For lite minne"
            Case MAPI_E_ACCESS_DENIED
                [Error] = "Ingen tilgang"
            Case MAPI_E_TOO_MANY_SESSIONS
                [Error] = "For mange sessjoner"
            Case MAPI_E_TOO_MANY_FILES
                [Error] = "For mange filer"
            Case MAPI_E_TOO_MANY_RECIPIENTS
                [Error] = "For mange mottakere"
            Case MAPI_E_ATTACHMENT_NOT_FOUND
                [Error] = "Vedlegg ikke funnet"
            Case MAPI_E_ATTACHMENT_OPEN_FAILURE
                [Error] = "Kunne ikke åpne vedlegg"
            Case MAPI_E_ATTACHMENT_WRITE_FAILURE
                [Error] = "Kunne ikke skrive til vedlegg"
            Case MAPI_E_UNKNOWN_RECIPIENT
                [Error] = "Ukjent mottaker"
            Case MAPI_E_BAD_RECIPTYPE
                [Error] = "Feil mottakertype"
            Case MAPI_E_NO_MESSAGES
                [Error] = "Ingen melding"
            Case MAPI_E_INVALID_MESSAGE
                [Error] = "Ugyldig melding"
            Case MAPI_E_TEXT_TOO_LARGE
                [Error] = "For mye tekst"
            Case MAPI_E_INVALID_SESSION
                [Error] = "Ugyldig sessjon"
            Case MAPI_E_TYPE_NOT_SUPPORTED
                [Error] = "Meldingstype støttes ikke"
            Case MAPI_E_AMBIGUOUS_RECIPIENT
                [Error] = "Flere mottakere med samme navn"
            Case MAPI_E_MESSAGE_IN_USE
                [Error] = "Melding i bruk"
            Case MAPI_E_NETWORK_FAILURE
                [Error] = "Nettverksfeil"
            Case MAPI_E_INVALID_EDITFIELDS
                [Error] = "Ugyldige felter"
            Case MAPI_E_INVALID_RECIPS
                [Error] = "Ugyldige mottakere"
            Case MAPI_E_NOT_SUPPORTED
                [Error] = "Ikke støttet"
            ' 99 is not a Simple MAPI code; SendMail sets it itself when the call throws.
            Case 99
                [Error] = "Finner ingen Simple Mapi e-post klient"
            Case Else
                ' Any code without its own case, such as 7, is shown with its number, for example
                ' "Ukjent feil (7)".
                [Error] = "Ukjent feil (" & Result & ")"
        End Select
        ' Extra text goes on a new line in parentheses, so Error can hold two lines: the mapped
        ' message and the exception text.
        If ErrorMessage <> String.Empty Then
            [Error] &= vbNewLine & "(" & ErrorMessage & ")"
        End If
    End Sub

    ''' <summary>
    ''' PathName is the file the mail client reads for the attachment, and FileName is the name it
    ''' shows for that attachment.
    ''' </summary>
    Public Structure FileInfo
        Public PathName As String
        Public FileName As String
    End Structure

    ''' <summary>
    ''' The field order and types mirror the Simple MAPI file descriptor. The String fields are
    ''' marshalled as pointers to ANSI strings, so reordering or retyping any field breaks the
    ''' layout the client reads.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure MapiFile
        Public Reserved As UInteger
        Public Flags As UInteger
        Public Position As UInteger
        Public PathName As String
        Public FileName As String
        Public FileType As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure MapiMessage
        Public Reserved As UInteger
        Public Subject As String
        Public NoteText As String
        Public MessageType As String
        Public DateReceived As String
        Public ConversationID As String
        Public Flags As UInteger
        Public originator As IntPtr
        Public RecipCount As UInteger
        Public Recips As IntPtr
        Public FileCount As UInteger
        Public Files As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure MapiRecipient
        Public Reserved As UInteger
        Public RecipClass As UInteger
        Public Name As String
        Public Address As String
        Public EIDSize As UInteger
        Public EntryID As IntPtr
    End Structure
#Region "MAPI constants"
    ''' <summary>
    ''' Carries the send parameters to SendEmail handlers. To take over the send, a handler sets
    ''' Handled and then reports the result in SendOK and ReturnMessage.
    ''' </summary>
    Public Class SendEmailEventArgs
        Inherits HandledEventArgs
        Public ReadOnly [To] As String
        Public ReadOnly [BCC] As String
        Public ReadOnly [Subject] As String
        Public ReadOnly Message As String
        Public ReadOnly Files As FileInfo()
        Public SendOK As Boolean
        Public ReturnMessage As String
        Public Sub New(ByVal [to] As String, ByVal bcc As String, ByVal subject As String, ByVal message As String, ByVal files As FileInfo())
            Me.To = [to]
            Me.BCC = bcc
            Me.Subject = subject
            Me.Message = message
            Me.Files = files
        End Sub
    End Class
    ''' <summary>
    ''' The event is Shared, so a handler stays attached for every later SendMail call until it is
    ''' removed.
    ''' </summary>
    Public Shared Event SendEmail As System.EventHandler(Of SendEmailEventArgs)

    ''' <summary>
    ''' Values of the Simple MAPI return codes, recipient classes and flags. Only some of them are
    ''' read by SendMail and SetErrorText.
    ''' </summary>
    Private Const SUCCESS_SUCCESS As Integer = &H0
    Private Const MAPI_USER_ABORT As Integer = &H1
    Private Const MAPI_E_USER_ABORT As Integer = &H1
    Private Const MAPI_E_FAILURE As Integer = &H2
    Private Const MAPI_E_LOGIN_FAILURE As Integer = &H3
    Private Const MAPI_E_LOGON_FAILURE As Integer = &H3
    Private Const MAPI_E_DISK_FULL As Integer = &H4
    Private Const MAPI_E_INSUFFICIENT_MEMORY As Integer = &H5
    Private Const MAPI_E_ACCESS_DENIED As Integer = &H6
    Private Const MAPI_E_TOO_MANY_SESSIONS As Integer = &H8
    Private Const MAPI_E_TOO_MANY_FILES As Integer = &H9
    Private Const MAPI_E_TOO_MANY_RECIPIENTS As Integer = &HA
    Private Const MAPI_E_ATTACHMENT_NOT_FOUND As Integer = &HB
    Private Const MAPI_E_ATTACHMENT_OPEN_FAILURE As Integer = &HC
    Private Const MAPI_E_ATTACHMENT_WRITE_FAILURE As Integer = &HD
    Private Const MAPI_E_UNKNOWN_RECIPIENT As Integer = &HE
    Private Const MAPI_E_BAD_RECIPTYPE As Integer = &HF
    Private Const MAPI_E_NO_MESSAGES As Integer = &H10
    Private Const MAPI_E_INVALID_MESSAGE As Integer = &H11
    Private Const MAPI_E_TEXT_TOO_LARGE As Integer = &H12
    Private Const MAPI_E_INVALID_SESSION As Integer = &H13
    Private Const MAPI_E_TYPE_NOT_SUPPORTED As Integer = &H14
    Private Const MAPI_E_AMBIGUOUS_RECIPIENT As Integer = &H15
    Private Const MAPI_E_AMBIG_RECIP As Integer = &H15
    Private Const MAPI_E_MESSAGE_IN_USE As Integer = &H16
    Private Const MAPI_E_NETWORK_FAILURE As Integer = &H17
    Private Const MAPI_E_INVALID_EDITFIELDS As Integer = &H18
    Private Const MAPI_E_INVALID_RECIPS As Integer = &H19
    Private Const MAPI_E_NOT_SUPPORTED As Integer = &H1A
    Private Const MAPI_ORIG As Integer = &H0
    Private Const MAPI_TO As Integer = &H1
    Private Const MAPI_CC As Integer = &H2
    Private Const MAPI_BCC As Integer = &H3
    Private Const MAPI_LOGON_UI As Integer = &H1
    Private Const MAPI_NEW_SESSION As Integer = &H2
    Private Const MAPI_FORCE_DOWNLOAD As Integer = &H1000
    Private Const MAPI_LOGOFF_SHARED As Integer = &H1
    Private Const MAPI_LOGOFF_UI As Integer = &H2
    Private Const MAPI_DIALOG As Integer = &H8
    Private Const MAPI_UNREAD_ONLY As Integer = &H20
    Private Const MAPI_GUARANTEE_FIFO As Integer = &H100
    Private Const MAPI_ENVELOPE_ONLY As Integer = &H40
    Private Const MAPI_PEEK As Integer = &H80
    Private Const MAPI_BODY_AS_FILE As Integer = &H200
    Private Const MAPI_SUPPRESS_ATTACH As Integer = &H800
    Private Const MAPI_AB_NOMODIFY As Integer = &H400
    Private Const MAPI_OLE As Integer = &H1
    Private Const MAPI_OLE_STATIC As Integer = &H2
    Private Const MAPI_UNREAD As Integer = &H1
    Private Const MAPI_RECEIPT_REQUESTED As Integer = &H2
    Private Const MAPI_SENT As Integer = &H4
#End Region

#Region "MAPI structure"

#End Region

#Region "MAPI functions"
    ''' <summary>
    ''' The message is passed ByRef, so the structure is marshalled as a pointer, as the native
    ''' function expects.
    ''' </summary>
    <DllImportAttribute("mapi32.dll")> _
    Private Shared Function MAPISendMail(ByVal session As IntPtr, ByVal hwnd As IntPtr, ByRef message As MapiMessage, ByVal flags As Integer, ByVal reserved As Integer) As Integer
    End Function

    <DllImportAttribute("mapi32.dll")> _
    Private Shared Function MAPILogon(ByVal hwnd As IntPtr, ByVal username As String, ByVal password As String, ByVal flags As Integer, ByVal reserved As Integer, ByRef session As IntPtr) As Integer
    End Function

    <DllImportAttribute("mapi32.dll")> _
    Private Shared Function MAPILogoff(ByVal session As IntPtr, ByVal hwnd As IntPtr, ByVal flags As Integer, ByVal reserved As Integer) As Integer
    End Function
    <DllImportAttribute("mapi32.dll")> _
    Private Shared Function MAPIResolveName(ByVal session As IntPtr, ByVal UIParam As IntPtr, ByVal UserName As String, ByVal Flags As Integer, ByVal Reserved As Integer, ByRef Recipient As MapiRecipient) As Integer
    End Function
#End Region
End Class

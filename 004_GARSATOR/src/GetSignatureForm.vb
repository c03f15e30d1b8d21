''' <summary>
''' Collects a handwritten signature either from a signature pad, driven through a late-bound
''' control loaded by reflection, or from a SignaturePanel form when no pad is found or loading
''' fails. Load picks the 32- or 64-bit library, and HookUpObsanor opens the device, reads its type
''' into mType and routes the pad's hot-spot presses to Button3, Button1 or Button2. Shown clicks
''' Button1 at once, which starts capture or opens the panel. Button2 accepts a pad signature only
''' if it passes ValidSignature, and the results are left in Signature and SignatureData for the
''' caller.
''' </summary>
Public Class GetSignatureForm
    Dim mObsanor As Object
    Dim mAssembly As Reflection.Assembly
    ''' <summary>
    ''' The delegate and the event info are kept so FormClosed can remove the same handler that
    ''' HookUpObsanor added.
    ''' </summary>
    Dim mHandler As Object
    Dim mEvIn As Reflection.EventInfo
    ''' <summary>
    ''' Device type read by DeviceGetInfo; 11 and 12 select one screen layout, and every other value
    ''' selects the other.
    ''' </summary>
    Dim mType As Integer
    Dim WithEvents mPckSignature As SignaturePanel

    ''' <summary>
    ''' Public results; Button3 and Button1 reset Signature to Nothing, so a non-Nothing value means
    ''' a signature was accepted.
    ''' </summary>
    Public Signature As System.Drawing.Bitmap
    Public SignatureData As Byte()
    Private Sub GetSignatureForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Detaching the handler before closing the device stops later pad events from calling into
        ' a closed form.
        If Not mEvIn Is Nothing Then mEvIn.GetRemoveMethod.Invoke(mObsanor, New Object() {mHandler})
        If Not mObsanor Is Nothing Then mObsanor.deviceClose(0)
        If Not mPckSignature Is Nothing Then
            mPckSignature.Close()
            mPckSignature = Nothing
        End If
    End Sub

    Private Function HookUpObsanor() As Boolean
        'Sjekke at det er riktig LIB
        Dim buf As String
        Try
            ' mObsanor is typed Object, so this and every other pad call is bound at run time, and
            ' a missing member only fails when it is reached.
            mObsanor.DeviceOpen(0)
        Catch ex As Exception

            Return False
        End Try


        buf = ""
        ' DeviceGetInfo fills mType through its arguments; the empty buffer only gives the call
        ' somewhere to write.
        mObsanor.DeviceGetInfo(buf, mType, 0)


        If mType >= 11 And mType <= 12 Then
            Me.PictureBox1.Image = My.Resources.Omega
        Else
            Me.PictureBox1.Image = My.Resources.sigma
        End If
        ' The pad type is not known at compile time, so the event is found by name, and the
        ' handler is found through private instance binding; renaming
        ' AxSTPadCapt1_SensorHotSpotPressed would break this lookup.
        mEvIn = mObsanor.GetType().GetEvent("SensorHotSpotPressed")
        Dim objMethod As Reflection.MethodInfo = Me.GetType.GetMethod("AxSTPadCapt1_SensorHotSpotPressed", (Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance))
        mHandler = System.Delegate.CreateDelegate(mEvIn.EventHandlerType, Me, objMethod)
        mEvIn.GetAddMethod.Invoke(mObsanor, New Object() {mHandler})


        mObsanor.Size = New Size(320, 160)
        mObsanor.Location = New Point(109, 94)
        ' The pad control is placed on the form itself, and Label1 is then raised so status text
        ' stays visible above it.
        Me.Controls.Add(mObsanor)
        mObsanor.bringtofront()
        Label1.BringToFront()
        Return True
    End Function

    Private Sub GetSignatureForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' IntPtr.Size is 8 only in a 64-bit process, which chooses the matching library from
            ' the startup folder.
            If IntPtr.Size = 8 Then
                mAssembly = Reflection.Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, "STPadLibNet64.dll"))
            Else
                mAssembly = Reflection.Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, "STPadLibNet32.dll"))
            End If

            mObsanor = mAssembly.CreateInstance("obsanor.STPadLibNet.STPadLibControl")
            ' With no pad attached, mObsanor stays Nothing, so Button1 and Button3 take their
            ' SignaturePanel paths.
            If mObsanor.DeviceGetCount() = 0 Then
                mObsanor.dispose()
                mObsanor = Nothing
                Button2.Visible = False
            Else
                ' HookUpObsanor returns False only when DeviceOpen throws; the form then closes
                ' after telling the user.
                If HookUpObsanor() = False Then
                    mObsanor.dispose()
                    mObsanor = Nothing
                    MessageBox.Show("Signaturplaten feilet... Prøv å start på nytt eller kontakt systemansvarlig...")
                    Me.Close()

                End If
            End If
        Catch ex As Exception
            'Kaste bort i meldingsvinduet for ikke å forstyre
            Button2.Visible = False
            If Not mObsanor Is Nothing Then
                mObsanor.dispose()
                mObsanor = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Draws the button images and, unless onlyBitmap is True, also sets the sign rect and
    ''' registers three hot spots whose ids AxSTPadCapt1_SensorHotSpotPressed matches. Passing True
    ''' after a rejected signature redraws only the images and keeps the hot spots that are already
    ''' registered.
    ''' </summary>
    Private Sub InitSignature(nType As Integer, onlyBitmap As Boolean)
        Select Case nType
                'Omega
            Case 11, 12
                mObsanor.DisplaySetImage(24, 18, My.Resources.DefaultCancel_omega)
                mObsanor.DisplaySetImage(234, 18, My.Resources.DefaultRetry_omega)
                mObsanor.DisplaySetImage(444, 18, My.Resources.DefaultOK_omega)
                mObsanor.DisplaySetImage(25, 150, My.Resources.DefaultBitmap_omega)
                If onlyBitmap = False Then
                    mObsanor.SensorSetSignRect(0, 86, 0, 0)
                    mObsanor.SensorClearHotSpots()
                    ' Each hot spot uses the same origin as its image drawn above: 170 by 66 at x
                    ' 24, 234 and 444.
                    mCancelId = mObsanor.SensorAddHotSpot(24, 18, 170, 66)
                    mRetryId = mObsanor.SensorAddHotSpot(234, 18, 170, 66)
                    mConfirmId = mObsanor.SensorAddHotSpot(444, 18, 170, 66)
                End If
            Case Else
                mObsanor.DisplaySetImage(0, 0, My.Resources.DefaultBitmap_sigma)
                If onlyBitmap = False Then
                    ' The 43 here and the 86 above are the same offsets that ShowError erases.
                    mObsanor.SensorSetSignRect(0, 43, 0, 0)
                    mObsanor.SensorClearHotSpots()
                    mCancelId = mObsanor.SensorAddHotSpot(12, 9, 85, 33)
                    mRetryId = mObsanor.SensorAddHotSpot(117, 9, 85, 33)
                    mConfirmId = mObsanor.SensorAddHotSpot(222, 9, 85, 33)
                End If
        End Select

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Signature = Nothing
        If Not mObsanor Is Nothing Then
            ' While capture is running, Button1 acts as retry; otherwise it redraws the pad and
            ' starts a new capture.
            If mObsanor.SignatureState = True Then
                mObsanor.SignatureRetry()
            Else
                Label1.Visible = False
                InitSignature(mType, False)
                mObsanor.SignatureStart()
                Button2.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = False
            End If
        Else
            If mPckSignature Is Nothing Then
                mPckSignature = New SignaturePanel
                mPckSignature.Show()

                Button1.Visible = False
                Button2.Enabled = False
                Button3.Enabled = True
                Button4.Enabled = False
            End If
        End If
    End Sub
    Private Sub ShowError(ntype As Integer)
        Select Case ntype
            'Omega
            Case 11, 12
                ' The cross icon is scaled and placed for each layout: 200 by 200 at (220, 100) on
                ' types 11 and 12, and 100 by 100 at (110, 50) on the others.
                mObsanor.DisplayEraseRect(0, 86, 0, 0)
                mObsanor.DisplaySetImage(220, 100, New Bitmap(My.Resources.Remove_icon_32, 200, 200))

            Case Else
                mObsanor.DisplayEraseRect(0, 43, 0, 0)
                mObsanor.DisplaySetImage(110, 50, New Bitmap(My.Resources.Remove_icon_32, 100, 100))
        End Select

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not mObsanor Is Nothing Then
            If mObsanor.SignatureState = True Then
                ' AndAlso means SignatureConfirm runs only if the point count returned by
                ' SignatureStop already passes.
                If ValidSignature(mObsanor.SignatureStop()) = True AndAlso ValidSignature(mObsanor.SignatureConfirm) = True Then
                    Label1.Text = "Gyldig signatur skrevet"
                    Label1.Visible = True
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button4.Enabled = True

                    Signature = mObsanor.SignatureSaveAsStreamEx(300, 0, 0, 0, Drawing.Color.Black, 0)
                    SignatureData = mObsanor.SignatureGetSignData()
                Else
                    Label1.Text = "Ikke gyldig signatur"
                    Label1.Visible = True
                    ' Refresh paints the label now, because the Sleep below blocks the UI thread
                    ' for 500 ms while the error icon is shown, before capture restarts.
                    Label1.Refresh()
                    ShowError(mType)
                    System.Threading.Thread.Sleep(500)
                    InitSignature(mType, True)
                    mObsanor.SignatureStart()
                    Label1.Visible = False
                End If
            End If
        End If
    End Sub
    Private mCancelId As Integer
    Private mRetryId As Integer
    Private mConfirmId As Integer


    ''' <summary>
    ''' Invoke runs each click on the form's UI thread whatever thread raises the pad event; ids
    ''' that match none of the three are ignored.
    ''' </summary>
    Private Sub AxSTPadCapt1_SensorHotSpotPressed(sender As Object, e As Object)
        Select Case e.HotSpotId
            Case mCancelId
                Me.Invoke(New MethodInvoker(AddressOf Button3.PerformClick))
            Case mRetryId
                Me.Invoke(New MethodInvoker(AddressOf Button1.PerformClick))
            Case mConfirmId
                Me.Invoke(New MethodInvoker(AddressOf Button2.PerformClick))

            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Treats a capture as valid only if it lasts more than 0.2 s at the pad's sample rate: with
    ''' mode 0 (125 samples per second), 30 points give 0.24 and pass, while 25 points give exactly
    ''' 0.2 and fail.
    ''' </summary>
    Private Function ValidSignature(PointCount As Integer) As Boolean
        Dim sps As Short
        Select Case mObsanor.SensorGetSampleRateMode
            Case 0
                sps = 125
            Case 1
                sps = 250
            Case 2
                sps = 500
        End Select

        Dim f As Double
        f = PointCount / sps
        If f > 0.2 Then
            Return True
        End If
        Return False

    End Function
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not mObsanor Is Nothing Then
            If mObsanor.SignatureState = True Then
                mObsanor.SignatureCancel()
            End If
        Else
            If Not mPckSignature Is Nothing Then
                mPckSignature.Close()
                mPckSignature = Nothing

            End If
            Me.PictureBox1.Image = Nothing

        End If
        Button2.Enabled = False
        Button3.Enabled = False
        ' In either mode, cancelling leaves only Button4 enabled, so the user can still finish
        ' with a blank signature.
        Button4.Enabled = True
        Label1.Text = "Ingen signatur skrevet"
        Label1.Visible = True
        Signature = Nothing
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Signature Is Nothing Then
            If MessageBox.Show("Det er ikke skrevet noen signatur." & vbNewLine & "Bekreft at du ønsker å godta en blank signatur", "Bekreft blank signatur", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                ' Clearing DialogResult keeps a modal dialog open when the user refuses a blank
                ' signature.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    Private Sub mPckSignature_FormClosed(sender As Object, e As FormClosedEventArgs) Handles mPckSignature.FormClosed
        ' Runs when Button3 or the user closes the panel; showing Button1 again allows a new panel
        ' to be opened.
        mPckSignature = Nothing
        Button1.Visible = True
    End Sub

    Private Sub mPckSignature_SignatureWritten(sender As Object, e As SignatureWrittenEventArgs) Handles mPckSignature.SignatureWritten
        ' The panel's result is copied as it is; a Nothing signature is reported as no signature
        ' written.
        Signature = e.Signature
        SignatureData = e.SignatureData
        Me.PictureBox1.Image = e.Signature
        If e.Signature Is Nothing Then
            Label1.Text = "Ingen signatur skrevet"
        Else
            Label1.Text = "Gyldig signatur skrevet"
        End If
        Label1.Visible = True
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = True


    End Sub

    Private Sub GetSignatureForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Starting at once means the user never has to press Button1 to begin.
        Button1.PerformClick()
    End Sub
End Class

''' <summary>
''' Manages the access list kept on the relay server, which holds three kinds of entries: e-mail
''' addresses, license/server/database triples and named logins with generated passwords. Loading
''' the form subscribes to AccessListReceived and asks for the list, and closing it unsubscribes.
''' Each successful grant or revoke asks for the list again. The reply comes back through the event
''' and is sorted into the three grids by Redraw. The relay calls return a Boolean that is false
''' when the request could not be sent, and each failure is shown in a message box.
''' </summary>
Public Class ExternalLoginsForm

  Private Sub ExternalLoginsForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    ' Detaching here stops the shared RelayServer event from calling Redraw on a form that has
    ' already been closed and disposed.
    RemoveHandler PCKBO.RelayServer.AccessListReceived, AddressOf AccessListReceived
  End Sub

  Private Sub ExternalLoginsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' The handler is attached before GetAccessList is called, so the reply to that first request
    ' cannot arrive before anything is listening for it.
    AddHandler PCKBO.RelayServer.AccessListReceived, AddressOf AccessListReceived
    ' Tabs returned by GetServerAndDbName become commas, so the label reads as
    ' "license,server,database", the same shape Button7 asks for, and Button11 copies this text.
    Label4.Text = PCKBO.Setup.SharedLicenceNo & "," & PELLANOR.Database.GetServerAndDbName.Replace(vbTab, ",")
    ' Sets the copy button's position from the label's right edge, which only works after the
    ' label text above has been set.
    Button11.Left = Label4.Right
    PCKBO.RelayServer.GetAccessList()
  End Sub

  Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
    ' Manual refresh; the grids change only when the AccessListReceived reply arrives, not when
    ' this call returns.
    If Not PCKBO.RelayServer.GetAccessList Then
      MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Using Input As New PCKBO.InputBox
      If Input.ShowDialog("Angi e-post adresse", "E-post adresse du ønsker å gi tilgang til", False, "") = DialogResult.OK Then
        If Input.Result.Length <= 0 Then
          MessageBox.Show("E-post kan ikke være blank", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        ' The pattern is not anchored, so it succeeds if any part of the input looks like an
        ' address, and text around the address still passes.
        If Not System.Text.RegularExpressions.Regex.Match(Input.Result, "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*").Success Then
          MessageBox.Show("E-post er ugyldig", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        If Not PCKBO.RelayServer.GrantAccess(Input.Result) Then
          MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        MessageBox.Show("E-posten er gitt tilgang", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        PCKBO.RelayServer.GetAccessList()
      End If
    End Using
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' The event may be raised off the UI thread. Invoke runs Redraw synchronously on the form's
  ''' thread, and the Exit Sub stops it from being drawn a second time.
  ''' </summary>
  Private Sub AccessListReceived(sender As Object, e As PCKBO.GetAccessListEventArgs)
    If Me.InvokeRequired Then
      Me.Invoke(Sub() Redraw(e.AccessList))
      Exit Sub
    End If
    Redraw(e.AccessList)
  End Sub

  Private Sub Redraw(value As List(Of String))
    ' All three grids are cleared first because each reply carries the whole list, not just the
    ' changes.
    DataGridViewRemap1.Rows.Clear()
    DataGridViewRemap2.Rows.Clear()
    DataGridViewRemap3.Rows.Clear()
    For Each item As String In value
      If Not System.Text.RegularExpressions.Regex.Match(item, "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*").Success Then
        If item.Contains("#") Then
          DataGridViewRemap3.Rows.Add(item)
        Else
          DataGridViewRemap2.Rows.Add(item)
        End If
      Else
        DataGridViewRemap1.Rows.Add(item)
      End If
    Next
  End Sub

  Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
    ' With cells selected in grid 1, each one is revoked after its own confirmation. With nothing
    ' selected, the user is asked to type an address instead, which is checked the same way as in
    ' Button1.
    If DataGridViewRemap1.SelectedCells IsNot Nothing AndAlso DataGridViewRemap1.SelectedCells.Count > 0 Then
      For Each selectedCell As DataGridViewCell In DataGridViewRemap1.SelectedCells
        If MessageBox.Show("Ønsker du å fjerne tilgang for " & selectedCell.Value, "Bekreft fjerning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          If Not PCKBO.RelayServer.RevokeAccess(selectedCell.Value) Then
            MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Else
            MessageBox.Show(selectedCell.Value & " har fått tilgangen fjernet", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' A refresh is requested after each successful revoke, so removing several cells sends
            ' several list requests.
            PCKBO.RelayServer.GetAccessList()
          End If
        End If
      Next
    Else
      Using Input As New PCKBO.InputBox
        If Input.ShowDialog("Angi e-post adresse", "E-post adresse du ønsker å fjerne tilgang for", False, "") = DialogResult.OK Then
          If Input.Result.Length <= 0 Then
            MessageBox.Show("E-post kan ikke være blank", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
          End If
          If Not System.Text.RegularExpressions.Regex.Match(Input.Result, "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*").Success Then
            MessageBox.Show("E-post er ugyldig", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
          End If
          If Not PCKBO.RelayServer.RevokeAccess(Input.Result) Then
            MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
          End If
          MessageBox.Show("E-posten har fått tilgangen fjernet", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
          PCKBO.RelayServer.GetAccessList()
        End If
      End Using
    End If
  End Sub

  Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    Using TheForm As New OpeningHoursForm
      TheForm.ShowDialog()
    End Using
  End Sub

  Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

    Using Input As New PCKBO.InputBox
      If Input.ShowDialog("Angi lisensnr,server,database", "Lisens,server,db du ønsker å gi tilgang til", False, "") = DialogResult.OK Then
        If Input.Result.Length <= 0 Then
          MessageBox.Show("Du må angi en verdi", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        ' The input is split on commas, and each part is lower-cased and trimmed. Empty parts are
        ' caught before the count check, so "l1,,db" reports a missing value and not a wrong
        ' count. For example, "L1, Srv ,DB" becomes {"l1","srv","db"}.
        Dim verdier() As String = Input.Result.Split(","c)
        For i As Integer = 0 To verdier.Length - 1
          verdier(i) = verdier(i).ToLower.Trim
          If String.IsNullOrWhiteSpace(verdier(i)) Then
            MessageBox.Show("Alle parametere må ha en verdi", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
          End If
        Next
        If verdier.Length <> 3 Then
          MessageBox.Show("Du anga " & verdier.Length & " felter. Du må angi lisens,server,database", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If

        ' The array fills the three placeholders. The granted entry is "l1,srv,db", a tab, then
        ' "srv,db" encrypted with the license value passed as the second argument.
        If Not PCKBO.RelayServer.GrantAccess(String.Format("{0},{1},{2}", verdier) & vbTab & PELLANOR.Encrypting.Encrypt(verdier(1) & "," & verdier(2), verdier(0))) Then
          MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        MessageBox.Show(Input.Result & " er gitt tilgang", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Change tracking is turned on only after the grant has succeeded. If it fails, the user
        ' sees a warning but the grant is not undone.
        If Not PCKBO.CustomerSync.ActivateTracking Then
          MessageBox.Show("Klarte ikke å aktivere ""change tracking"" på databasen", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        PCKBO.RelayServer.GetAccessList()
      End If
    End Using
  End Sub

  Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
    ' Unlike grid 1, grids 2 and 3 need a selection, and there is no typed fallback.
    If DataGridViewRemap2.SelectedCells IsNot Nothing AndAlso DataGridViewRemap2.SelectedCells.Count > 0 Then
      For Each selectedCell As DataGridViewCell In DataGridViewRemap2.SelectedCells
        If MessageBox.Show("Ønsker du å fjerne tilgang for " & selectedCell.Value, "Bekreft fjerning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          If Not PCKBO.RelayServer.RevokeAccess(selectedCell.Value) Then
            MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Else
            MessageBox.Show(selectedCell.Value & " har fått tilgangen fjernet", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            PCKBO.RelayServer.GetAccessList()
          End If
        End If
      Next
    Else
      MessageBox.Show("Du har ikke valgt noen tilganger å fjerne", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
    Dim verdier As New List(Of String)
    ' Each item is split on tabs. The format string uses fields 0, 3 and 4, then 1 and 2 in
    ' parentheses, so every item needs at least five fields or String.Format throws.
    For Each item As String In PCKBO.CustomerSync.GetAccessList
      Dim vals() As String = item.Split(vbTab)
      verdier.Add(String.Format("{0} {3} {4} ({1}/{2})", vals))
    Next
    MessageBox.Show(Join(verdier.ToArray, vbNewLine), "Dine tilganger", MessageBoxButtons.OK, MessageBoxIcon.Information)
  End Sub

  Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
    If DataGridViewRemap3.SelectedCells IsNot Nothing AndAlso DataGridViewRemap3.SelectedCells.Count > 0 Then
      For Each selectedCell As DataGridViewCell In DataGridViewRemap3.SelectedCells
        If MessageBox.Show("Ønsker du å fjerne tilgang for " & selectedCell.Value, "Bekreft fjerning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          If Not PCKBO.RelayServer.RevokeAccess(selectedCell.Value) Then
            MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Else
            MessageBox.Show(selectedCell.Value & " har fått tilgangen fjernet", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            PCKBO.RelayServer.GetAccessList()
          End If
        End If
      Next
    Else
      MessageBox.Show("Du har ikke valgt noen tilganger å fjerne", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
  End Sub

  Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
    Using Input As New PCKBO.InputBox
      If Input.ShowDialog("Angi et loginnavn", "Angi Loginnavn du ønsker å gi tilgang til." & vbNewLine & vbNewLine & "Benytte gjerne et beskrivende navn slik at du kan fjerne tilgangen for personer som slutter i firma eller lignende i ettertid.", False, "") = DialogResult.OK Then
        If Input.Result.Length <= 0 Then
          MessageBox.Show("Du må angi en verdi", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If
        ' Builds the login name as a sortable timestamp, the shared license number, the digit 1
        ' and '#' followed by the typed name, for example "<timestamp> L1 1#Resepsjon". The '#' is
        ' what makes Redraw place it in grid 3.
        Dim s As String = String.Format("{0} {1} {2}#{3}", Now.ToString("s"), PCKBO.Setup.SharedLicenceNo, 1, Input.Result)
        ' A 10-character password is generated here. It is sent to the relay together with the
        ' name and given to the user only through the QR form.
        Dim password As String = PELLANOR.Tools.GeneratePassword(10)
        If Not PCKBO.RelayServer.GrantAccess(s & vbTab & password) Then
          MessageBox.Show("Kunne ikke sende forespørsel til RelayServer", "Feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
        End If

        Dim server As String = "gateway.example/endpoint"
        ' Name and password are Base64-encoded from UTF-8, so any ';' or spaces in them cannot
        ' break the semicolon-separated QR text built next.
        Dim code As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(s))
        Dim pwd As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(password))
        ' The QR payload has the form "server;code;pwd".
        Dim txt As String = String.Format("{0};{1};{2}", server, code, pwd)
        Using Frm As New ExternalLoginsQrForm(txt, Input.Result)
          Frm.ShowDialog()
        End Using
        PCKBO.RelayServer.GetAccessList()
      End If
    End Using
  End Sub

  Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
    ' Copies the "license,server,database" text built at load, which can be pasted into the
    ' Button7 prompt on another installation.
    Clipboard.SetText(Label4.Text)
    MessageBox.Show(Label4.Text & " er kopier til utklippstavlen.")
  End Sub
End Class

''' <summary>
''' Edits a grid-bound list of PCKLink entries (licence number, server, database), commits edits
''' with AcceptChanges and reconciles the list against an access list. Button4 matches each access
''' line to at most one existing link. Unmatched access lines become candidate additions, and
''' leftover links become candidate removals, each confirmed separately. Button5 saves, then runs a
''' customer fetch whose progress events StatusChanged writes into the status window held in st.
''' </summary>
Public Class PCKLinkForm

  Private mPCKLinks As New PELLANOR.SmartList(Of PCKBO.PCKLink)(True)

  ''' <summary>
  ''' Created in Button5 just before GetCustomers and read by StatusChanged, so progress events only
  ''' have a window to write to during that fetch.
  ''' </summary>
  Private st As GARSATOR.Status

  Private Sub PCKLinkForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    DataGridViewRemap1.AutoGenerateColumns = False
    DataGridViewRemap1.DataSource = mPCKLinks
    GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)
  End Sub

  Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
    mPCKLinks.AcceptChanges()
    Me.Close()
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    mPCKLinks.AcceptChanges()
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Me.Close()
  End Sub

  Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
    Dim l As New List(Of PCKBO.PCKLink)
    ' Working copy; matched links are removed, so afterwards it holds only links with no access
    ' line.
    Dim allPCKLinks As New List(Of PCKBO.PCKLink)(mPCKLinks)
    For Each a As String In PCKBO.CustomerSync.GetAccessList
      ' Field 0 is compared exactly; fields 1 and 2 are trimmed and compared case-insensitively.
      Dim vv As String() = a.Split(vbTab)
      Dim f As Boolean = False
      For Each p As PCKBO.PCKLink In allPCKLinks
        If p.LicenceNo = vv(0) AndAlso p.Server.ToLower.Trim = vv(1).ToLower.Trim AndAlso p.Db.ToLower.Trim = vv(2).ToLower.Trim Then
          f = True
          ' Exit For stops enumeration right after the removal; a link listed twice is matched
          ' once, so the duplicate stays and is offered for removal.
          allPCKLinks.Remove(p)
          Exit For
        End If
      Next
      If Not f Then
        Dim p As New PCKBO.PCKLink
        p.LicenceNo = vv(0)
        p.Server = vv(1)
        p.Db = vv(2)
        l.Add(p)
      End If
    Next

    If l.Count > 0 Then
      If MessageBox.Show("Vi fant " & l.Count & " nye tilganger. Ønsker du å legge de til i lista?", "Legge til?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
        For Each a As PCKBO.PCKLink In l
          mPCKLinks.Add(a)
        Next
      End If
    End If

    If allPCKLinks.Count > 0 Then
      If MessageBox.Show("Vi fant " & allPCKLinks.Count & " oppføringer som du ikke har tilgang til. Ønsker du å fjerne disse fra lista?", "Fjerne?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
        For Each a As PCKBO.PCKLink In allPCKLinks
          mPCKLinks.Remove(a)
        Next
      End If
    End If
  End Sub

  Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    ' Commits pending grid edits before fetching.
    Button2.PerformClick()
    Dim cs As New PCKBO.CustomerSync
    AddHandler cs.Status, AddressOf StatusChanged
    st = New GARSATOR.Status("Henter kunder...")
    Dim retVal As Boolean = cs.GetCustomers(False)
    st.Unload()
    If retVal = False Then
      MessageBox.Show(Join(cs.Messages.ToArray, vbCrLf), "Meldinger", MessageBoxButtons.OK, MessageBoxIcon.Information)
    Else
      MessageBox.Show("Kunder henting ferdig")
    End If
  End Sub

  Private Sub StatusChanged(sender As Object, e As PCKBO.CustomerSync.StatusEventArgs)
    ' Shows, for example, "Message (3/10)".
    st.DisplayText(e.Message & " (" & e.Current & "/" & e.Total & ")")
  End Sub

End Class

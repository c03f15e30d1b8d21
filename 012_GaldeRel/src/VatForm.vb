' Lets the user edit VAT rates in a grid and, when a rate's percentage changes, offers to
' recompute the net prices of articles that use that rate so their VAT-inclusive prices stay the
' same. Each Vat raises PercentageChanged, which is handled by PercentageChanged. That handler
' rewrites prices in memory and queues the affected articles in PendingArticles. The queued
' articles are saved only after the Vats list validates and its changes are accepted.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class VatForm

    ''' <summary>
    ''' WithEvents is needed so Vats_NewAdded can hook up rows that the user adds after load.
    ''' </summary>
    Private WithEvents Vats As New SmartList(Of Vat)(True)
    ''' <summary>
    ''' An article that matches both the Vat1 and the Vat2 selection is queued twice, so it is saved
    ''' once per entry.
    ''' </summary>
    Private PendingArticles As New List(Of Article)

    Private Sub VatForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Only the rates present at load are hooked here; rows added later are hooked in
        ' Vats_NewAdded.
        For Each v As Vat In Vats
            AddHandler v.PercentageChanged, AddressOf PercentageChanged
        Next
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = Vats
        ' Because AutoGenerateColumns is off, only the properties named in this comma-separated
        ' list get columns.
        GARSATOR.DataGridViewMaker.GenerateColumns("Name,Percentage,AccountSale,SalesAccount,ExternalVatCode", DataGridView1)
    End Sub

    ''' <summary>
    ''' This button saves and closes, Button3 saves and keeps the form open, and Button1 closes
    ''' without saving.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Vats.IsValid Then
            Vats.AcceptChanges()
            SavePendingArticles()
            Me.Close()
        Else
            MsgBox("Noe er galt med en av mvasatsene")
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If Vats.IsValid Then
            Vats.AcceptChanges()
            SavePendingArticles()
        Else
            MsgBox("Noe er galt med en av mvasatsene")
        End If
    End Sub

#Region "Vat Changes Prices"

    ''' <summary>
    ''' The new net price is the VAT-inclusive price divided by one plus the new rate. For example,
    ''' a sales price of 125 with a new rate of 25 gives 125 / 1.25 = 100, and with a rate of 15 it
    ''' gives about 108.70.
    ''' </summary>
    Private Sub PercentageChanged(Sender As Vat, OldPercentage As Decimal, NewPercentage As Decimal)
        Dim s As New Status("Sjekker varer...")
        Dim Articles As New SmartList(Of Article)(True)
        Articles.SetFilter(New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("PostingGroup.Vat1.ID", True), CStr(Sender.ID)), New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("NetPrice", True), ">0"))
        ' The status display is unloaded before the question is shown.
        s.Unload()
        ' A single question covers both passes, so the Vat2 pass runs only if the user answers Yes
        ' here.
        If Articles.Count > 0 Then
            If MessageBox.Show("Du har endret mva sats " & Sender.Name &
                               " fra " & OldPercentage & "% til " & NewPercentage & "%." &
                               vbCrLf &
                               "Vil du behold ink.mva pris på varer som benytter denne satsen?",
                               "Mva prosent endring",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                s = New Status("Oppdaterer varepriser...")
                For i As Integer = 0 To Articles.Count - 1
                    s.DisplayText("Oppdaterer salgpris på vare " & i + 1 & " av " & Articles.Count)
                    Articles(i).NetPrice = Articles(i).SalesPrice / (1 + NewPercentage / 100)
                    ' Saved only once the rates are accepted, so closing with Cancel leaves
                    ' the prices untouched.
                    PendingArticles.Add(Articles(i))
                Next
                Articles.RemoveFilter()
                Articles.SetFilter(New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("PostingGroup.Vat2.ID", True), CStr(Sender.ID)), New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("AlternativePrice2", True), ">0"))
                ' Count and indices now refer to the Vat2 selection, not the earlier Vat1 one.
                For i As Integer = 0 To Articles.Count - 1
                    s.DisplayText("Oppdaterer alternativ mva pris på vare " & i + 1 & " av " & Articles.Count)
                    Articles(i).AlternativePrice2 = Articles(i).AlternativePrice2WithVat / (1 + NewPercentage / 100)
                    PendingArticles.Add(Articles(i))
                Next
                s.Unload()
            End If
        Else
            ' No article uses this rate as Vat1, so the question is asked only if some article
            ' uses it as Vat2.
            Articles.RemoveFilter()
            Articles.SetFilter(New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("PostingGroup.Vat2.ID", True), CStr(Sender.ID)), New FilterExpression(FilterOperation.Equal, Articles.GetItemProperties(Nothing).Find("AlternativePrice2", True), ">0"))
            If Articles.Count > 0 AndAlso
               MessageBox.Show("Du har endret mva sats " & Sender.Name &
                               " fra " & OldPercentage & "% til " & NewPercentage & "%." &
                               vbCrLf &
                               "Vil du behold ink.mva pris på varer som benytter denne satsen?",
                               "Mva prosent endring",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                s = New Status("Oppdaterer varepriser...")
                For i As Integer = 0 To Articles.Count - 1
                    s.DisplayText("Oppdaterer alternativ mva pris på vare " & i + 1 & " av " & Articles.Count)
                    Articles(i).AlternativePrice2 = Articles(i).AlternativePrice2WithVat / (1 + NewPercentage / 100)
                    PendingArticles.Add(Articles(i))
                Next
                s.Unload()
            End If
        End If
    End Sub

    Private Sub SavePendingArticles()
        For Each a As Article In PendingArticles
            a.Save()
        Next
        ' The queue is cleared so that a later save does not write the same articles again.
        PendingArticles.Clear()
    End Sub

    Private Sub Vats_NewAdded(sender As System.Object, e As Object) Handles Vats.NewAdded
        ' e carries the newly added Vat and must be cast before its event can be hooked.
        AddHandler DirectCast(e, Vat).PercentageChanged, AddressOf PercentageChanged
    End Sub


#End Region

End Class

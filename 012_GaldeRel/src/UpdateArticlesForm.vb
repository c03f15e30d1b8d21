''' <summary>
''' Lets the user choose which fields to refresh on a set of articles from one or more external
''' databases, then runs that update. The caller must set Articles and ExternalDatabases before
''' showing the form; otherwise Load shows a message and closes it. Load builds one checkbox per
''' UpdatableFields value. The click handler combines the checked flags, passes the articles through
''' each database in turn, and sets ArticlesChanged for the caller to read afterwards.
''' </summary>
Public Class UpdateArticlesForm
    Public Articles As List(Of PCKBO.Article)
    ''' <summary>
    ''' Denne må oppgis
    ''' </summary>
    Public ExternalDatabases As PELLANOR.SmartList(Of PCKBO.ExternalDatabase)
    Public ArticlesChanged As Boolean
    Private Sub UpdateArticlesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ExternalDatabases Is Nothing OrElse ExternalDatabases.Count = 0 Then
            MessageBox.Show("Oppslag Ekstern database er ikke angitt")
            Me.Close()
            Exit Sub
        End If

        If Articles Is Nothing OrElse Articles.Count = 0 Then
            MessageBox.Show("Ingen varer er valgt for oppdatering")
            Me.Close()
            Exit Sub
        End If
        Me.Label3.Text = Articles.Count
        ' i is the running top position, so each checkbox is stacked directly below the previous
        ' one, starting just under Label1.
        Dim i = Me.Label1.Bottom + Me.Label1.Margin.Bottom + 3
        Dim cb = New CheckBox
        Dim tc = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PCKBO.ExternalDatabase.UpdatableFields))
        For Each o As PCKBO.ExternalDatabase.UpdatableFields In System.Enum.GetValues(GetType(PCKBO.ExternalDatabase.UpdatableFields))
            cb = New CheckBox
            cb.Text = tc.ConvertToString(o)
            cb.Left = 12
            cb.Top = i + cb.Margin.Top
            ' The enum value is kept in Tag so the click handler can combine it back into a flag
            ' set.
            cb.Tag = o
            cb.AutoSize = True
            Me.Controls.Add(cb)
            i = cb.Bottom + cb.Margin.Bottom
        Next
        cb.Margin = New Padding(3, 3, 3, 12)
        Me.CenterToParent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim uf As PCKBO.ExternalDatabase.UpdatableFields
        '*****************************************
        'Bestem hvilke felter som er valgt
        '*****************************************
        For Each ctrl As Control In Me.Controls
            Dim cb = TryCast(ctrl, CheckBox)
            If cb IsNot Nothing AndAlso cb.Checked Then
                ' uf starts at zero; checking two boxes with distinct flags yields their bitwise
                ' union.
                uf = uf Or ctrl.Tag
            End If
        Next

        If uf = PCKBO.ExternalDatabase.UpdatableFields.None Then
            MessageBox.Show("Du har ikke valgt noen felter du ønsker å oppdatere...", "Ingen felter valgt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Resetting DialogResult keeps the dialog open so the user can still pick fields.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        Dim sf = New GARSATOR.Status("Starter oppdatering...")
        '******************************************************
        'Legg til status updated event
        '******************************************************
        AddHandler PCKBO.ExternalDatabase.StatusUpdated, AddressOf sf.DisplayText
        ' A copy leaves Articles untouched. Each database receives whatever the previous call
        ' returned, e.g. 10 articles in, 3 returned, so the next database gets those 3.
        Dim unknownArticles = New List(Of PCKBO.Article)(Articles)
        '************************************************
        'Set ArticlesChanged
        '************************************************
        ArticlesChanged = False
        For Each extDb As PCKBO.ExternalDatabase In Me.ExternalDatabases
            Try
                ' Articles are matched by article number when the database has SyncByArticleNo
                ' set, otherwise by barcode.
                unknownArticles = PCKBO.ExternalDatabase.UpdateArticles(extDb, unknownArticles, If(extDb.SyncByArticleNo, PCKBO.ExternalDatabase.GetArticleValueType.ArticleNo, PCKBO.ExternalDatabase.GetArticleValueType.Barcode), uf)
            Catch ex As Exception
                RemoveHandler PCKBO.ExternalDatabase.StatusUpdated, AddressOf sf.DisplayText
                sf.Unload()
                MessageBox.Show(ex.Message, "Feilmelding", MessageBoxButtons.OK)
                Exit Sub
            End Try
            ' The full Articles list is scanned, not only the remaining ones, and the scan stops
            ' at the first changed article.
            If Not ArticlesChanged Then
                For Each article In Articles
                    If article.IsChanged Then
                        ArticlesChanged = True
                        Exit For
                    End If
                Next
            End If

        Next
        RemoveHandler PCKBO.ExternalDatabase.StatusUpdated, AddressOf sf.DisplayText
        sf.Unload()
    End Sub
End Class

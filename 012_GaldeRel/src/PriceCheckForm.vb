' Shows the customer's price and stock for an article without changing any real sale. An article
' number comes from the text box (on Enter or Button1) or from a favourite button, and Check looks
' it up on a temporary OrderLine, shows the price and logs the check. Favourite buttons can also
' carry commands: "%H" switches the favourites group or tab, and "%y"/"%yy" narrow articles down
' by main group, group 2 and group 3 before passing the chosen article back through the same path.
' The remaining handlers show or hide the favourites panel and the numpad and keep the layout in
' line with them.
Imports PCKBO
Imports Touch
Imports PELLANOR
Imports System.Linq

Public Class PriceCheckForm

    ''' <summary>
    ''' Group shown by Favourites1 when the form loads; "%H" commands can change the panel's group
    ''' later without updating this field.
    ''' </summary>
    Private mFavouritesGroupId As Integer
    ''' <summary>
    ''' Order that the temporary lookup lines are attached to: order.Clone(False) of the caller's
    ''' order, or a new Order when none is passed.
    ''' </summary>
    Private mOrder As Order
    Private mSetup As Setup

    Public Sub New(setup As Setup, order As Order, favouriteGroupId As Integer)
        InitializeComponent()

        If order Is Nothing Then
            mOrder = New Order()
        Else
            mOrder = order.Clone(False)
        End If

        mSetup = setup

        ' A negative argument means "use the setup default": -1 takes mSetup.FavoutitesGroup,
        ' while 0 is kept as group 0.
        If favouriteGroupId < 0 Then
            mFavouritesGroupId = mSetup.FavoutitesGroup
        Else
            mFavouritesGroupId = favouriteGroupId
        End If

    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Check(TextBox1.Text)
            TextBox1.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Builds a new OrderLine for each lookup. The handlers are attached before ArticleNo is set,
    ''' so any article-choice or count request raised during that assignment is answered by this
    ''' form.
    ''' </summary>
    Private Sub Check(articleNo As String)

        Dim ol As New OrderLine(mOrder)
        AddHandler ol.ChooseArticle, AddressOf _order_ChooseArticle
        AddHandler ol.CountWanted, AddressOf _OrderLine_CountWanted

        ' Any exception from setting the article number is shown to the user, and the lookup ends
        ' there without a price box or a log entry.
        Try
            ol.ArticleNo = articleNo
        Catch ex As Exception
            MessageBox.ShowBox(ex.Message, "Feil...", False)
            ol = Nothing
            Return
        End Try
        ' Count 1 makes the shown amount the price of a single unit.
        ol.Count = 1

        ' ShowExVat picks NetAmount over Amount. Stock appears only for stock-controlled articles,
        ' formatted "0.###" (2.5 shows "2.5", 3 shows "3", 1.23456 shows "1.235").
        If mSetup.ShowExVat Then
            MessageBox.ShowBox("Kundens pris eks mva på " + vbCrLf + vbCrLf +
                           ol.ArticleNo + " - " + ol.Description + vbCrLf + vbCrLf +
                           ol.NetAmount.ToString("n") + vbCrLf + vbCrLf +
                           If(ol.Article.StockControl, "Disponibelt: " + ol.AvailiableStock.ToString("0.###"), "Ikke lagerstyrt"), "Prisoppslag", False)
        Else
            MessageBox.ShowBox("Kundens pris ink mva på " + vbCrLf + vbCrLf +
                           ol.ArticleNo + " - " + ol.Description + vbCrLf + vbCrLf +
                           ol.Amount.ToString("n") + vbCrLf + vbCrLf +
                           If(ol.Article.StockControl, "Disponibelt: " + ol.AvailiableStock.ToString("0.###"), "Ikke lagerstyrt"), "Prisoppslag", False)
        End If

        ' The log always records Amount, whichever of the two amounts was shown, along with the
        ' employee's current DaysTakingGroup.
        PCKBO.Log.WriteLog(LogTypeEnum.PriceChecked,
                           My.Computer.Name,
                           My.User.Name,
                           ol.Article.ID, mOrder.Employee.ID, mOrder.Employee.Name, mOrder.Customer.ID, mOrder.Customer.CustomerNo,
                           ol.Description, ol.Amount,
                           DaysTakingGroup.GetCurrentDtg(mOrder.Employee).ID, True, Nothing)


        ol = Nothing
    End Sub

    ''' <summary>
    ''' Answers any quantity request from the lookup line with 1 and marks it as given.
    ''' </summary>
    Private Sub _OrderLine_CountWanted(sender As Object, e As CountWantedEventArgs)
        e.Count = 1
        e.CountSpecified = True
    End Sub

    ''' <summary>
    ''' Raised when an article number matches several articles. Lets the user pick one in a touch
    ''' search. If the dialog is not confirmed, e.Article is left as it was.
    ''' </summary>
    Private Sub _order_ChooseArticle(sender As Object, e As ChooseArticleEventArgs)

        Using ts As New TouchSearch(Of Article)(e.Articles)
            ' Falls back to the localized default title when the event has no message.
            If String.IsNullOrEmpty(e.Message) Then
                ts.Text = My.Resources.OrdersLocalizedStrings.ChooseArticleEvent
            Else
                ts.Text = e.Message
            End If

            ts.Controls("DataGridView1").Tag = Me.Name

            ts.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup.Name,ArticleGroup2.Name,SupplierArticleNo"

            ts.ShowDialog()

            If ts.DialogResult = DialogResult.OK Then
                e.Article = ts.SelectedItem
            End If
        End Using

    End Sub


    ''' <summary>
    ''' Hooks favourite buttons to ExecuteCommandButton, then fills the panel with the chosen group.
    ''' It calls the numpad handler directly so the favourites panel starts in the right position.
    ''' </summary>
    Private Sub PriceCheckForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler Favourites1.CommandToExecute, AddressOf ExecuteCommandButton

        Favourites1.Group = mFavouritesGroupId
        Favourites1.Fill()

        Favourites1.ControlToSetInFocus = TextBox1
        NewExNumPad1_VisibleChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Handles the text of a favourite button. Text with ";;" is refused. "%H" and "%y"/"%yy"
    ''' commands are handled here, other text with "%" is refused, and anything else is treated as
    ''' an article number.
    ''' </summary>
    Private Sub ExecuteCommandButton(sender As Object, e As CommandToExecuteEventArgs)
        If e.Text.Contains(";;") Then
            MessageBox.ShowBox("Denne favorittknappen inneholder flere kommandoer og kan derfor ikke prissjekkes...", "Kan ikke sjekke", False)
            Return
        End If

        Dim intValue1, intValue2 As Integer

        ' "%H" is matched case-sensitively. "%H3,2" gives group 3, tab 2. "%H3" leaves the tab
        ' value at 0, so tab 0 is selected. A missing or unparsable value becomes 0, because
        ' TryParse stores 0 on failure.
        If e.Text.StartsWith("%H") Then

            If e.Text.Length > 2 Then

                If e.Text.Substring(2).Contains(",") Then
                    Dim values = e.Text.Substring(2).Split(","c)

                    Integer.TryParse(values(0), intValue1)
                    Integer.TryParse(values(1), intValue2)
                Else
                    Integer.TryParse(e.Text.Substring(2), intValue1)
                End If
            End If

            ' Groups outside 0..20 are ignored entirely. The panel is refilled only when the group
            ' actually changes.
            If intValue1 >= 0 AndAlso intValue1 <= 20 Then
                If intValue1 <> Favourites1.Group Then
                    Favourites1.Group = intValue1
                    Favourites1.Fill()
                End If

                ' A negative tab value, as in "%H3,-1", switches the group but selects no tab.
                If intValue2 >= 0 Then
                    Favourites1.SelectTab(intValue2)
                    Return
                End If
            End If

        ElseIf e.Text.ToLower().StartsWith("%y") Then
            ' Comma-separated levels: main group, group 2, group 3. "*" applies no filter for that
            ' level, 0 means "no group" (is null), and a missing level is asked for. With "%yy"
            ' the numbers are matched against the groups' own number columns; with "%y" they are
            ' used as IDs. Example: "%yy,5,*" filters on MainGroupNo 5, leaves group 2 open and
            ' prompts for group 3.
            Dim values = e.Text.Split(","c)

            Dim ugNumber, ug2Number, ug3Number As Integer
            Dim tempart As Article = New Article()

            Dim where As New List(Of String)

            Dim searchText As String

            If values.Length > 1 Then
                If values(1) <> "*" Then
                    Integer.TryParse(values(1), ugNumber)
                    If values(0).ToLower().EndsWith("yy") Then
                        If ugNumber = 0 Then
                            where.Add("MaingroupId is null")
                        Else
                            where.Add("MainGroupId in (select MainGroupId from MainGroups where MainGroupNo=" & ugNumber & ")")
                        End If
                    Else
                        If ugNumber = 0 Then
                            where.Add("MainGroupID is null")
                        Else
                            where.Add("MainGroupID=" & ugNumber)
                        End If
                    End If
                End If
            Else
                ' Offers only main groups that some article uses, plus "(Ingen)" first when an
                ' article without a main group exists. A single candidate is taken without asking.
                ' Cancelling ends the command with no lookup.
                Dim ug As SmartList(Of MainGroup) = New SmartList(Of MainGroup)("MainGroupID in (select distinct MainGroupID from Articles)")
                If tempart.Fetch("MaingroupId is null") Then ug.Insert(0, New MainGroup("(Ingen)"))
                If ug.Count = 1 Then
                    ugNumber = ug(0).ID
                Else
                    Using ts = New GARSATOR.ButtonSelectForm(Of MainGroup)(ug, 100, 40, "Avbryt")
                        ts.Text = "Velg varegruppe"
                        ts.ShowDialog()
                        If ts.SelectedItem Is Nothing Then Return

                        ugNumber = ts.SelectedItem.ID
                    End Using
                End If

                ' The chosen ID of 0 turns into an "is null" filter rather than "=0".
                If ugNumber = 0 Then
                    where.Add("MainGroupID is null")
                Else
                    where.Add("MainGroupID=" & ugNumber)
                End If
            End If

            If values.Length > 2 Then
                If values(2) <> "*" Then
                    Integer.TryParse(values(2), ug2Number)
                    If values(0).ToLower().EndsWith("yy") Then
                        If ug2Number = 0 Then
                            where.Add("ArticleGroup2ID is null")
                        Else
                            where.Add("ArticleGroup2ID in (select ArticleGroup2ID from ArticleGroup2s where ArticleGroup2No=" & ug2Number & ")")
                        End If
                    Else
                        If ug2Number = 0 Then
                            where.Add("ArticleGroup2ID is null")
                        Else
                            where.Add("ArticleGroup2ID=" & ug2Number)
                        End If
                    End If
                End If
            Else
                ' The group 2 choices are limited to articles matching the filters so far. With
                ' where = {"MainGroupID=4"}, searchText becomes " where MainGroupID=4" and
                ' altWhere becomes "MainGroupID=4 and ".
                searchText = String.Empty
                Dim altWhere As String = String.Empty
                If where.Count > 0 Then
                    searchText = " where " & Join(where.ToArray, " and ")
                    altWhere = Join(where.ToArray, " and ") & " and "
                End If

                Dim ug As SmartList(Of ArticleGroup2) = New SmartList(Of ArticleGroup2)("ArticleGroup2ID in (select distinct ArticleGroup2ID from Articles" & searchText & ")")
                If tempart.Fetch(altWhere & "ArticleGroup2ID is null") Then ug.Insert(0, New ArticleGroup2("(Ingen)"))
                If ug.Count = 1 Then
                    ug2Number = ug(0).ID
                Else
                    Using ts = New GARSATOR.ButtonSelectForm(Of ArticleGroup2)(ug, 100, 40, "Avbryt")
                        ts.Text = "Velg varegruppe 2"
                        ts.ShowDialog()
                        If ts.SelectedItem Is Nothing Then Return

                        ug2Number = ts.SelectedItem.ID
                    End Using
                End If

                If ug2Number = 0 Then
                    where.Add("ArticleGroup2ID is null")
                Else
                    where.Add("ArticleGroup2ID=" & ug2Number)
                End If
            End If

            If values.Length > 3 Then
                If values(3) <> "*" Then
                    Integer.TryParse(values(3), ug3Number)
                    If values(0).ToLower().EndsWith("yy") Then
                        If ug3Number = 0 Then
                            where.Add("ArticleGroup3ID is null")
                        Else
                            where.Add("ArticleGroup3ID in (select ArticleGroup3ID from ArticleGroup3s where ArticleGroup3No=" & ug3Number & ")")
                        End If
                    Else
                        If ug3Number = 0 Then
                            where.Add("ArticleGroup3ID is null")
                        Else
                            where.Add("ArticleGroup3ID=" & ug3Number)
                        End If
                    End If
                End If
            Else
                ' Same selection as for group 2, now also filtered by the group 2 condition.
                searchText = String.Empty
                Dim altWhere As String = String.Empty
                If where.Count > 0 Then
                    searchText = " where " & Join(where.ToArray, " and ")
                    altWhere = Join(where.ToArray, " and ") & " and "
                End If

                Dim ug As SmartList(Of ArticleGroup3) = New SmartList(Of ArticleGroup3)("ArticleGroup3ID in (select distinct ArticleGroup3ID from Articles" & searchText & ")")
                If tempart.Fetch(altWhere & "ArticleGroup3ID is null") Then ug.Insert(0, New ArticleGroup3("(Ingen)"))
                If ug.Count = 1 Then
                    ug3Number = ug(0).ID
                Else
                    Using ts = New GARSATOR.ButtonSelectForm(Of ArticleGroup3)(ug, 100, 40, "Avbryt")
                        ts.Text = "Velg varegruppe 3"
                        ts.ShowDialog()
                        If ts.SelectedItem Is Nothing Then Return

                        ug3Number = ts.SelectedItem.ID
                    End Using
                End If

                If ug3Number = 0 Then
                    where.Add("ArticleGroup3ID is null")
                Else
                    where.Add("ArticleGroup3ID=" & ug3Number)
                End If
            End If

            ' All collected conditions are combined with "and" into one article query.
            Dim lstSelection = New SmartList(Of Article)(Join(where.ToArray, " and "))

            If lstSelection.Count = 1 Then
                ' A single match goes back through this method as plain article text, so it ends
                ' in Check like a normal favourite.
                ExecuteCommandButton(Nothing, New CommandToExecuteEventArgs(lstSelection(0).ArticleNo))
                Return
            Else
                ' With several matches, or none, the user picks from a touch search. Only a
                ' confirmed choice is checked.
                Using ts = New TouchSearch(Of Article)(lstSelection)
                    ts.Controls("DataGridView1").Tag = Me.Name

                    ts.StandardColumns = "ArticleNo,Name,SalesPrice,Stock,OfferPrice,AlternativePrice,MainGroup.Name,ArticleGroup2.Name,SupplierArticleNo"

                    ts.ShowDialog()

                    If ts.DialogResult = DialogResult.OK Then
                        ExecuteCommandButton(Nothing, New CommandToExecuteEventArgs(ts.SelectedItem.ArticleNo))
                    End If
                End Using
            End If


        Else
            ' Any other command text with "%" cannot be price-checked.
            If e.Text.Contains("%") Then
                MessageBox.ShowBox("Denne favorittknappen inneholder spesialkommandoer og kan derfor ikke prissjekkes...", "Kan ikke sjekke", False)
                Return
            End If

            ' The text box is cleared and refocused so the next number can be entered right away.
            Check(e.Text)
            TextBox1.Clear()
            TextBox1.Select()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Check(TextBox1.Text)
        TextBox1.Clear()
        TextBox1.Select()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Favourites1.Visible = True
    End Sub

    ''' <summary>
    ''' Button3 (show) and Button4 (hide) mirror the panel's visibility, so exactly one of them is
    ''' visible.
    ''' </summary>
    Private Sub Favourites1_VisibleChanged(sender As Object, e As EventArgs) Handles Favourites1.VisibleChanged
        Button4.Visible = Favourites1.Visible
        Button3.Visible = Not Favourites1.Visible
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Favourites1.Visible = False
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        NewExNumPad1.Visible = True
    End Sub

    ''' <summary>
    ''' Skipped while the form is hidden. Otherwise moves the favourites panel and Button4 below the
    ''' numpad when it shows, or just below Button1 when it hides.
    ''' </summary>
    Private Sub NewExNumPad1_VisibleChanged(sender As Object, e As EventArgs) Handles NewExNumPad1.VisibleChanged
        If Not Me.Visible Then Return

        If NewExNumPad1.Visible Then
            Favourites1.Top = NewExNumPad1.Bottom + 12
            Button4.Top = NewExNumPad1.Bottom + 12
        Else
            Favourites1.Top = Button1.Bottom + 6
            Button4.Top = Button1.Bottom + 6
        End If
    End Sub


    ''' <summary>
    ''' Recentres the form over its parent after every size change.
    ''' </summary>
    Private Sub PriceCheckForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        CenterToParent()
    End Sub
End Class

' Shows and edits one order line: on load it binds text boxes, a checkbox, a picture and a
' serial-number grid to the assigned OrderLine and to its article, department, project, location
' and account object. The OrderLine property must be set before the form loads, because the Load
' handler dereferences it and its sub-objects directly. The picker buttons write only the chosen
' ID into the existing related object, and the display boxes for those objects are bound
' read-only. Serial-number edits are checked against a list that is rebuilt whenever the grid
' finishes binding.
Imports System.Collections.Generic
Imports PELLANOR
Imports PCKBO

Public Class OrderlineInfo

    Private mOrderLine As OrderLine
    ''' <summary>
    ''' When True, Load puts the caret in TextBox9 instead of TextBox11, so set it before showing
    ''' the form.
    ''' </summary>
    Public FocusOnPlInfo As Boolean
    Public Property OrderLine() As OrderLine
        Get
            Return mOrderLine
        End Get
        Set(ByVal value As OrderLine)
            mOrderLine = value
        End Set
    End Property

    ''' <summary>
    ''' Handles the formatted Info and PLInfo bindings. On a failed parse or format it shows the
    ''' binding's error text, then ReadValue copies the source value back into the control, which
    ''' discards the rejected input.
    ''' </summary>
    Private Sub BindingComplete(ByVal sender As Object, ByVal e As BindingCompleteEventArgs)
        If e.BindingCompleteState <> BindingCompleteState.Success Then
            Touch.MessageBox.ShowBox(e.ErrorText, My.Resources.LocalizedStrings.IllegalValue, False)
            e.Binding.ReadValue()
        End If
    End Sub
    
    Private Sub OrderlineInfo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' These bindings use the default update mode, so user edits are written back to the order
        ' line when the control validates.
        TextBox1.DataBindings.Add("Text", mOrderLine, "ArticleNo")
        TextBox2.DataBindings.Add("Text", mOrderLine, "Description")
        TextBox3.DataBindings.Add("Text", mOrderLine.Article, "Description")
        ' The "Employee.name" path goes through the Employee sub-object, and Never keeps the box
        ' display-only.
        TextBox8.DataBindings.Add("Text", mOrderLine, "Employee.name", False, DataSourceUpdateMode.Never)

        ' The next purchase is looked up for the line's size/colour; a Count of zero hides both
        ' the label and the quantity box.
        Dim NextPurchaseInfo = Me.mOrderLine.Article.GetNextPurchaseInfo(Me.mOrderLine.SizeColor.ID)
        If NextPurchaseInfo.Count > 0 Then
            ' The label starts with one of two fixed words chosen by Confirmed, followed by the
            ' short date if one is known and nothing otherwise.
            Label5.Text = If(NextPurchaseInfo.Confirmed, "Bekreftet", "Forventet") & " inn på lager " & If(NextPurchaseInfo.DateTime.HasValue, NextPurchaseInfo.DateTime.Value.ToString("d"), String.Empty)
            ' "0.###" prints up to three decimals without trailing zeros, so 2.5 shows as "2.5"
            ' and 3 as "3".
            TextBox12.Text = NextPurchaseInfo.Count.ToString("0.###")
        Else
            Label5.Visible = False
            TextBox12.Visible = False
        End If

        ' Formatting enabled (True) is what makes the binding report parse failures through
        ' BindingComplete; the handler is attached to the Binding that Add returns.
        AddHandler TextBox11.DataBindings.Add("Text", mOrderLine, "Info", True).BindingComplete, AddressOf BindingComplete
        CheckBox1.DataBindings.Add("Checked", mOrderLine, "Gift")
        ' A null stock value is shown as 0, and other values use the same "0.###" format as the
        ' quantity above.
        TextBox4.DataBindings.Add("text", mOrderLine, "AvailiableStock", True, DataSourceUpdateMode.Never, 0, "0.###")
        PictureBox1.DataBindings.Add("Image", mOrderLine, "Article.Image", True, DataSourceUpdateMode.Never)

        ' Without this, the grid would create a column for every property of the serial-number
        ' items; only the one added below is shown.
        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            With .Item(.Add("SerialNumber", "SerieNr"))
                .DataPropertyName = "SerialNumber"
            End With
            ' A cleared cell writes an empty string back to the item instead of a null.
            .Item("SerialNumber").DefaultCellStyle.DataSourceNullValue = String.Empty
        End With
        DataGridView1.DataSource = mOrderLine.SerialNumbers
        TextBox5.DataBindings.Add("Text", mOrderLine.Department, "Name", False, DataSourceUpdateMode.Never)
        TextBox6.DataBindings.Add("Text", mOrderLine.Project, "Name", False, DataSourceUpdateMode.Never)
        TextBox7.DataBindings.Add("Text", mOrderLine.Location, "Name", False, DataSourceUpdateMode.Never)
        TextBox10.DataBindings.Add("Text", mOrderLine.AcObject, "Name", False, DataSourceUpdateMode.Never)
        If OrderLine.SubOrderLines.Count > 0 Then
            Button8.Visible = True
        Else
            Button8.Visible = False
        End If
        ' The picking-list comment is shown and bound only when this setup flag is on, and
        ' TextBox11 is shrunk to 94 pixels to make room for it.
        If Setup.ShowPickingListCommentCurrentValue Then
            Label4.Visible = True
            TextBox9.Visible = True
            TextBox11.Height = 94
            AddHandler TextBox9.DataBindings.Add("text", Me.mOrderLine, "PLInfo", True).BindingComplete, AddressOf BindingComplete
        End If
        If mOrderLine.Article.ExternalLink <> String.Empty Then
            Button12.Visible = True
        Else
            Button12.Visible = False
        End If

        If FocusOnPlInfo Then
            ' Select gives the box focus, and Select(length, 0) then puts the caret after the
            ' existing text without highlighting it.
            TextBox9.Select()
            TextBox9.Select(TextBox9.Text.Length, 0)
        Else
            TextBox11.Select()
            TextBox11.Select(TextBox11.Text.Length, 0)
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Close()
    End Sub


    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Using frm As New SelectEmployee()
            frm.CancelText = "Avbryt"
            frm.ShowDialog(Me)
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Only the ID of the existing Employee object is changed, so the bindings still
                ' point at the same instance.
                mOrderLine.Employee.ID = frm.Employee.ID
            End If
        End Using
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using frm As New ArticleStatisticsForm()
            frm.ArticleID = mOrderLine.Article.ID
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Holds serial numbers already on the line, used to reject duplicate entries in the grid.
    ''' </summary>
    Private Unique As List(Of String)
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        ' Only a cell that has been edited is checked, so leaving an unchanged cell does not match
        ' its own value. Cancel keeps the user in the cell until the value is changed.
        If DataGridView1.IsCurrentCellDirty Then
            If Unique.Contains(CType(e.FormattedValue, String)) Then
                e.Cancel = True
                MsgBox("Dette serienr er allerede i lista")
            End If
        End If
    End Sub

    Private Sub DataGridView1_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        ' The list is rebuilt from scratch on each binding pass; repeated serial numbers in the
        ' source are stored once.
        Unique = New List(Of String)
        For Each sn In mOrderLine.SerialNumbers
            If Not Unique.Contains(sn.SerialNumber) Then
                Unique.Add(sn.SerialNumber)
            End If
        Next
    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        Using frm As New StockDetailsForm
            frm.Article = mOrderLine.Article
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim Departments As New SmartList(Of PCKBO.Department)(True)

        ' With no departments, the ID is cleared to 0 without showing a dialog. Otherwise,
        ' choosing the "none" entry (SelectedItem is Nothing) also sets 0, and cancelling leaves
        ' the ID unchanged.
        If Departments.Count = 0 Then
            mOrderLine.Department.ID = 0
            Exit Sub
        Else
            Using frm As New GARSATOR.ButtonSelectForm(Of Department)(Departments, 128, 64, My.Resources.LocalizedStrings.Combobox_None)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If Not frm.SelectedItem Is Nothing Then
                        mOrderLine.Department.ID = frm.SelectedItem.ID
                    Else
                        mOrderLine.Department.ID = 0
                    End If
                End If
            End Using
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim Locations As New SmartList(Of PCKBO.Location)(True)

        If Locations.Count = 0 Then
            mOrderLine.Location.ID = 0
            Exit Sub
        Else
            ' This is the same flow as departments, but the empty choice uses the Combobox_Default
            ' caption; it still stores 0.
            Using frm As New GARSATOR.ButtonSelectForm(Of PCKBO.Location)(Locations, 128, 64, My.Resources.LocalizedStrings.Combobox_Default)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If Not frm.SelectedItem Is Nothing Then
                        mOrderLine.Location.ID = frm.SelectedItem.ID
                    Else
                        mOrderLine.Location.ID = 0
                    End If
                End If
            End Using
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Using frm As New Touch.TouchSearch(Of PCKBO.Project)()
            frm.Controls("DataGridView1").Tag = Me.Name

            frm.StandardColumns = "ProjectNo,Name,Description,Description2,Description3"

            ' Passes ProjectFormTouch as the form type the search dialog uses for new items.
            frm.NewItemForm = GetType(ProjectFormTouch)
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                mOrderLine.Project.ID = frm.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If OrderLine.SubOrderLines.Count > 0 Then
            Using frm As New SubOrderLinesForm()
                frm.SubOrderLines = OrderLine.SubOrderLines
                frm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' The filter selects serial numbers of this article whose OutID is null or 0. The chosen
        ' number is written into the grid's current cell, so a cell must be current.
        Dim sl = New SmartList(Of SerialNumber)("ArticleID=" & mOrderLine.Article.ID & " and isnull(OutID,0)=0")
        Using frm As New Touch.TouchSearch(Of SerialNumber)(sl)
            frm.StandardColumns = "SerialNumber"
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                DataGridView1.CurrentCell.Value = frm.SelectedItem.SerialNumber
            End If
        End Using
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Using frm As New ProjectFormTouch
            frm.Project = mOrderLine.Project
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim AcObjects As New SmartList(Of PCKBO.AcObject)(True)

        If AcObjects.Count = 0 Then
            mOrderLine.AcObject.ID = 0
            Exit Sub
        ElseIf AcObjects.Count < 20 Then
            Using frm As New GARSATOR.ButtonSelectForm(Of PCKBO.AcObject)(AcObjects, 128, 64, My.Resources.LocalizedStrings.Combobox_None)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If Not frm.SelectedItem Is Nothing Then
                        mOrderLine.AcObject.ID = frm.SelectedItem.ID
                    Else
                        mOrderLine.AcObject.ID = 0
                    End If
                End If
            End Using
        Else
            Using frm As New Touch.TouchSearch(Of AcObject)(AcObjects)
                frm.Controls("DataGridView1").Tag = Me.Name
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    mOrderLine.AcObject.ID = frm.SelectedItem.ID
                End If
            End Using
        End If
    End Sub
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        Try
            ' Hands the link to the shell to open. Any failure, such as a malformed link, is shown
            ' as a message instead of being thrown.
            System.Diagnostics.Process.Start(mOrderLine.Article.ExternalLink)
        Catch ex As Exception
            Touch.MessageBox.ShowBox(ex.Message, My.Resources.LocalizedStrings.IllegalValue, False)
        End Try

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        NewExNumPad1.Visible = True
    End Sub

    Private Sub OrderlineInfo_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Re-centres the form over its owner every time its size changes.
        CenterToParent()
    End Sub

    Private Sub TextBox11_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox11.KeyDown, TextBox9.KeyDown
        ' Ctrl+A selects all text in either comment box. SuppressKeyPress stops the keystroke from
        ' also reaching the TextBox.
        If e.KeyData = (Keys.Control Or Keys.A) Then
            DirectCast(sender, TextBox).SelectAll()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub
End Class

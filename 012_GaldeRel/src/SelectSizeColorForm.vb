''' <summary>
''' Shows a size/color picker and reports the user's choice through read-only properties after the
''' form hides itself. On load it may drop discontinued, out-of-stock entries, then builds buttons
''' in either a square-ish grid or one column per color, depending on a setup flag. A click on an
''' entry button stores that entry; "(Alle)" stores Nothing; "(Liste)" swaps to a grid where several
''' entries get counts, and its OK button turns the non-zero rows into SizeColor, Count and
''' SizeColorCounts. SelectAllButton and ShowListButton are read only while the buttons are built,
''' so callers must set them before the form loads.
''' </summary>
Public Class SelectSizeColorForm
    ''' <summary>
    ''' Set only through the constructor; applied once in the Load handler.
    ''' </summary>
    Private mHideDiscontinued As Boolean
    Private mSizeColor As PCKBO.SizeColor
    Private mSizeColors As PELLANOR.SmartList(Of PCKBO.SizeColor)
    Private mSelectAllButton As Boolean
    Private mCount As Decimal
    ''' <summary>
    ''' Built lazily on the first "(Liste)" click and reused afterwards, so counts typed into the
    ''' grid survive switching back and forth.
    ''' </summary>
    Private mList As PELLANOR.SmartList(Of PCKBO.SizeColorCount)
    ''' <summary>
    ''' Filled only when OK leaves two or more counted rows; it holds every row after the first.
    ''' </summary>
    Private mSizeColorCounts As List(Of PCKBO.SizeColorCount)

    Public Sub New(ByVal SizeColors As PELLANOR.SmartList(Of PCKBO.SizeColor), ByVal HideDiscontinued As Boolean)
        InitializeComponent()
        mSizeColors = SizeColors
        mHideDiscontinued = HideDiscontinued
    End Sub

    Public Property SizeColors() As PELLANOR.SmartList(Of PCKBO.SizeColor)
        Get
            Return mSizeColors
        End Get
        Set(ByVal Value As PELLANOR.SmartList(Of PCKBO.SizeColor))
            mSizeColors = Value
        End Set
    End Property

    Public Property SelectAllButton() As Boolean
        Get
            Return mSelectAllButton
        End Get
        Set(ByVal Value As Boolean)
            mSelectAllButton = Value
        End Set
    End Property

    Public Property ShowListButton As Boolean

    Public ReadOnly Property SizeColor() As PCKBO.SizeColor
        Get
            Return mSizeColor
        End Get
    End Property

    Public ReadOnly Property Count As Decimal
        Get
            Return mCount
        End Get
    End Property

    Public ReadOnly Property SizeColorCounts As List(Of PCKBO.SizeColorCount)
        Get
            Return mSizeColorCounts
        End Get
    End Property

    Private Sub SelectSizeColorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Right and bottom padding the size of the scroll bars keeps the last button column and
        ' row from sitting under a scroll bar.
        Panel1.Padding = New Padding(0, 0, SystemInformation.VerticalScrollBarWidth, SystemInformation.HorizontalScrollBarHeight)
        If mSizeColors Is Nothing Then
            mSizeColors = New PELLANOR.SmartList(Of PCKBO.SizeColor)
        End If
        If mHideDiscontinued Then
            ' Indices are collected from the end downwards, so removing them in that order never
            ' shifts an index still waiting in the list.
            Dim lRemove As New List(Of Integer)
            For i As Integer = mSizeColors.Count - 1 To 0 Step -1
                If mSizeColors(i).Discontinued AndAlso mSizeColors(i).AvailableStock <= 0 Then
                    lRemove.Add(i)
                End If
            Next
            ' The filter is skipped entirely when it would empty the list; with 3 entries all
            ' discontinued and out of stock, lRemove has 3 items, 3 < 3 fails, and all 3 stay.
            If lRemove.Count < mSizeColors.Count Then
                For Each t As Integer In lRemove
                    mSizeColors.RemoveAt(t)
                Next
            End If
        End If
        If mSizeColors.Count = 0 Then
            Me.Close()
        End If

        If PCKBO.SetupUI.GetShowSCMatrix Then
            MakeMatrix()
        Else
            MakeButtons()
        End If
    End Sub

    Private Sub MakeButtons()
        Dim i As Integer
        Dim lButton As Button

        Me.SuspendLayout()

        ' Column count is the square root of the entry count rounded up, clamped to 3..7: 20
        ' entries give 4.47 and so 5 columns, 2 entries give 3, and 60 entries give 8, capped at
        ' 7.
        Dim lColumns As Object = Math.Ceiling(Math.Sqrt(mSizeColors.Count))
        If lColumns < 3 Then
            lColumns = 3
        End If

        If lColumns > 7 Then
            lColumns = 7
        End If

        Dim x As Integer = 3
        Dim y As Integer = 30

        For i = 0 To mSizeColors.Count - 1
            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = mSizeColors(i).Color.Name & If(PCKBO.SetupUI.GetShowColorCode, " - " & mSizeColors(i).Color.Code, String.Empty) & Chr(13) & Chr(10) & mSizeColors(i).Size.Name & Chr(13) & Chr(10) & "(" & mSizeColors(i).AvailableStock.ToString("0.###") & ")"
                .DialogResult = DialogResult.OK
                .Tag = i
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                AddHandler lButton.Click, AddressOf Button_Click
            End With
            Panel1.Controls.Add(lButton)
            ' Steps of 134 and 70 are the 128 by 64 button size plus a 6-pixel gap.
            x += 134
            ' A new row starts after every lColumns-th button, counting from one.
            If (i + 1) Mod lColumns = 0 Then
                y += 70
                x = 3
            End If
        Next
        ' "(Alle)" leaves Tag unset and uses SelectAll_Click, so Button_Click never reads an index
        ' from it.
        If mSelectAllButton Then
            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = "(Alle)"
                .DialogResult = DialogResult.OK
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                x += 134
                ' Uses Count + 1 because this button is the next position after the last entry.
                If (mSizeColors.Count + 1) Mod lColumns = 0 Then
                    y += 70
                    x = 3
                End If
                AddHandler lButton.Click, AddressOf SelectAll_Click

            End With
            Panel1.Controls.Add(lButton)
        End If

        If ShowListButton Then
            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = "(Liste)"
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                AddHandler lButton.Click, AddressOf List_Click
            End With
            Panel1.Controls.Add(lButton)
        End If
        ' The form is widened to fit every column only once the layout has grown past 800 pixels
        ' down.
        If (y > 800) Then Me.Width = (SystemInformation.FrameBorderSize.Width * 2) + (lColumns * 134) + SystemInformation.VerticalScrollBarWidth


        Me.ResumeLayout()
        Me.CenterToParent()
    End Sub

    Private Sub MakeMatrix()
        Dim lButton As Button

        Me.SuspendLayout()
        ' Starting at -131 means the first color change moves x to 3, the same left margin
        ' MakeButtons uses.
        Dim x As Integer = -131
        Dim y As Integer = 30
        Dim i As Integer

        Dim LastColorId As Integer = -1
        For i = 0 To mSizeColors.Count - 1
            ' Each new color ID opens a fresh column, so entries are grouped only when the list
            ' keeps equal colors next to each other; a color that appears again later gets another
            ' column.
            If mSizeColors(i).Color.ID <> LastColorId Then
                x += 134
                y = 30
                LastColorId = mSizeColors(i).Color.ID
            Else
                y += 70
                ' A single color's sizes wrap into an extra column once they pass 600 pixels down.
                If y > 600 Then
                    x += 134
                    y = 30
                End If
            End If

            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = mSizeColors(i).Color.Name & If(PCKBO.SetupUI.GetShowColorCode, " - " & mSizeColors(i).Color.Code, String.Empty) & Chr(13) & Chr(10) & mSizeColors(i).Size.Name & Chr(13) & Chr(10) & "(" & mSizeColors(i).AvailableStock.ToString("0.###") & ")"
                .DialogResult = DialogResult.OK
                .Tag = i
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                AddHandler lButton.Click, AddressOf Button_Click
            End With
            Panel1.Controls.Add(lButton)
        Next
        ' "(Alle)" and "(Liste)" go in their own column to the right of the last color.
        x += 134
        y = 30
        If mSelectAllButton Then
            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = "(Alle)"
                .DialogResult = DialogResult.OK
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                y += 70
                AddHandler lButton.Click, AddressOf SelectAll_Click
            End With
            Panel1.Controls.Add(lButton)
        End If

        If ShowListButton Then
            lButton = New Button
            With lButton
                .Width = 128
                .Height = 64
                .Text = "(Liste)"
                .BackColor = SystemColors.ButtonFace
                .Top = y
                .Left = x
                AddHandler lButton.Click, AddressOf List_Click
            End With
            Panel1.Controls.Add(lButton)
        End If

        Me.ResumeLayout()
        Me.CenterToParent()
    End Sub

    Private Sub SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Nothing in SizeColor is the "all" answer; the button's DialogResult still reports OK.
        mSizeColor = Nothing
        ' Hiding instead of closing keeps the form and its result properties readable by the
        ' caller.
        Me.Hide()
    End Sub

    Private Sub List_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mList Is Nothing Then
            mList = New PELLANOR.SmartList(Of PCKBO.SizeColorCount)

            For i As Integer = 0 To mSizeColors.Count - 1
                mList.Add(New PCKBO.SizeColorCount(mSizeColors(i)))
            Next
            Dim gridSizeColors As New GARSATOR.DataGridViewRemap
            With gridSizeColors
                .AutoGenerateColumns = False
                .ScrollBars = ScrollBars.Vertical
                .DataSource = mList
                ' Subtracting the current scroll offsets places the grid at 30/12 in visible
                ' coordinates, even if the panel view is scrolled.
                .Top = 30 - Me.VerticalScroll.Value
                .Left = 12 - Me.HorizontalScroll.Value
                .MaximumSize = New Size(850, 600)
                .AutoSize = True
                Me.Controls.Add(gridSizeColors)
            End With
            If PCKBO.SetupUI.GetShowColorCode Then
                GARSATOR.DataGridViewMaker.GenerateColumns("SizeColor.Color.Name,SizeColor.Color.Code,SizeColor.Size.Name,AvailableStock,Count", gridSizeColors)
            Else
                GARSATOR.DataGridViewMaker.GenerateColumns("SizeColor.Color.Name,SizeColor.Size.Name,AvailableStock,Count", gridSizeColors)
            End If
            Dim dgCommands As New GARSATOR.DataGridViewCommands
            gridSizeColors.ContextMenuStrip = dgCommands

            Dim btnOK As New Button
            With btnOK
                .Text = "OK"
                AddHandler btnOK.Click, AddressOf OK_Click
                .DialogResult = DialogResult.OK
                .Top = 30
                ' Tag -2 marks these as list-view buttons, which cannot be confused with entry
                ' indices starting at 0.
                .Tag = -2
                .Left = gridSizeColors.Right + 10
                Me.Controls.Add(btnOK)
            End With

            Dim btnNormalView As New Button
            With btnNormalView
                AddHandler btnNormalView.Click, AddressOf NormalView_Click
                .Text = "Tilbake"
                .Tag = -2
                .Top = 30 + .Height + 6
                .Left = gridSizeColors.Right + 10
                Me.Controls.Add(btnNormalView)
            End With

            ' When a "Count" column exists, the cursor starts in its first row and the remap
            ' column stop is limited to it.
            Dim lColumn As DataGridViewColumn = gridSizeColors.Columns("Count")
            If lColumn IsNot Nothing Then
                gridSizeColors.CurrentCell = gridSizeColors.Rows(0).Cells(lColumn.Index)
                gridSizeColors.ColumnStops.Add(New GARSATOR.DataGridViewRemap.DataGridViewRemapColumnStop("Count"))
            End If
        End If

        ' Swaps views: panels holding the entry buttons are hidden, everything else is shown, and
        ' the grid gets focus.
        For Each lControl As Control In Me.Controls
            If TypeOf lControl Is Panel Then
                lControl.Visible = False
            Else
                lControl.Visible = True
            End If
            If TypeOf lControl Is DataGridView Then lControl.Select()
        Next
        Me.CenterToParent()
    End Sub

    Private Sub NormalView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each lControl As Control In Me.Controls
            ' Restores the button view: panels and labels are shown, while the grid and its OK and
            ' Tilbake buttons are hidden.
            If TypeOf lControl Is Panel OrElse TypeOf lControl Is Label Then
                lControl.Visible = True
            Else
                lControl.Visible = False
            End If
        Next
        Me.CenterToParent()
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tag holds the entry's index in mSizeColors, set while the buttons were built.
        mSizeColor = mSizeColors(CInt(DirectCast(sender, Button).Tag))
        Me.Hide()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rows with a zero count are removed from the end so indices stay valid; this also changes
        ' mList, which the grid is bound to.
        For i As Integer = mList.Count - 1 To 0 Step -1
            If mList(i).Count = 0 Then mList.RemoveAt(i)
        Next
        ' With counts 0, 2, 0, 5 the list becomes [2, 5]: SizeColor and Count take the row with 2,
        ' and SizeColorCounts holds the row with 5.
        If mList.Count > 1 Then
            mSizeColor = mList(0).SizeColor
            mCount = mList(0).Count
            mSizeColorCounts = New List(Of PCKBO.SizeColorCount)
            For i As Integer = 1 To mList.Count - 1
                If mList(i).Count <> 0 Then
                    mSizeColorCounts.Add(mList(i))
                End If
            Next
        ElseIf mList.Count = 1 Then
            mSizeColor = mList(0).SizeColor
            mCount = mList(0).Count
        Else
            ' With no counted rows, the OK result set by the button is replaced by Cancel.
            DialogResult = DialogResult.Cancel
        End If
        Me.Hide()
    End Sub

    Private Sub SelectSizeColorForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' A single entry is chosen automatically as soon as the form appears, and the dialog ends
        ' with OK.
        If mSizeColors.Count = 1 Then
            mSizeColor = mSizeColors(0)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub

End Class

' Shows a dialog with one button per item of a SmartList and records the item the user clicks.
' Each constructor calls InitMe, which only stores the list, the button size and the optional
' no-item caption. The Load handler then builds the buttons, sizes the panel and resolves the
' alternate-name property. Button_Click maps the clicked button's Tag back to an index into
' mItems, or to Nothing for the no-item button, and closes with OK. F2 switches the captions
' between ToString and the alternate property's value. Tags are positions in mItems, so the list
' must keep its order while the form is open.
Partial Public Class ButtonSelectForm(Of T)

    Private mSelectedItem As T
    Private mItems As PELLANOR.SmartList(Of T)
    Private mWidth As Integer
    Private mHeight As Integer
    Private mNoItemName As String
    Private mCurrentItem As T
    Private mAlternateNameProperty As System.ComponentModel.PropertyDescriptor
    ''' <summary>
    ''' Tells which caption set the buttons carry. It starts False because Load always writes
    ''' ToString captions, so the first F2 switches to the alternate values.
    ''' </summary>
    Private mAlternateNameShowing As Boolean = False

    Public Sub New(Items As PELLANOR.SmartList(Of T))
        InitializeComponent()
        ' Buttons default to 64 by 64. An empty no-item name means Load adds no "none" button.
        InitMe(Items, 64, 64, String.Empty)
    End Sub

    Public Sub New(Items As PELLANOR.SmartList(Of T), Width As Integer)
        InitializeComponent()
        InitMe(Items, Width, 64, String.Empty)
    End Sub

    Public Sub New(Items As PELLANOR.SmartList(Of T), Width As Integer, Height As Integer)
        InitializeComponent()
        InitMe(Items, Width, Height, String.Empty)
    End Sub

    Public Sub New(Items As PELLANOR.SmartList(Of T), Width As Integer, Height As Integer, NoItemName As String)
        InitializeComponent()
        InitMe(Items, Width, Height, NoItemName)
    End Sub

    Private Sub InitMe(Items As PELLANOR.SmartList(Of T), Width As Integer, Height As Integer, NoItemName As String)
        mItems = Items
        mWidth = Width
        mHeight = Height
        mNoItemName = NoItemName
    End Sub

    Public Property AlternateNameProperty As String

    Public Property ItemBackColor As System.Collections.Generic.Dictionary(Of T, Color)
    Public Property ItemForeColor As System.Collections.Generic.Dictionary(Of T, Color)

    Public Property CurrentItem As T
        Get
            Return mCurrentItem
        End Get
        Set(value As T)
            mCurrentItem = value
        End Set
    End Property

    Public Property Items As PELLANOR.SmartList(Of T)
        Get
            Return mItems
        End Get
        Set(value As PELLANOR.SmartList(Of T))
            mItems = value
        End Set
    End Property

    Public ReadOnly Property SelectedItem As T
        Get
            Return mSelectedItem
        End Get
    End Property

    Private Sub ButtonSelectForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 does nothing unless Load found a property descriptor. That needs a non-empty
        ' AlternateNameProperty that names a real item property.
        If e.KeyCode = Keys.F2 AndAlso mAlternateNameProperty IsNot Nothing Then
            If mAlternateNameShowing Then
                For Each c As Control In Me.FlowLayoutPanel1.Controls
                    Dim b As Button

                    b = TryCast(c, Button)
                    If b IsNot Nothing Then
                        ' Tag -1 marks the no-item button, so its caption is left unchanged in
                        ' both directions.
                        If b.Tag >= 0 Then
                            Dim Item As T
                            Item = mItems(b.Tag)
                            b.Text = Item.ToString
                        End If
                    End If
                Next
                mAlternateNameShowing = False
            Else
                For Each c As Control In Me.FlowLayoutPanel1.Controls
                    Dim b As Button

                    b = TryCast(c, Button)
                    If b IsNot Nothing Then
                        If b.Tag >= 0 Then
                            ' GetValue returns Object, and the late-bound assignment converts it
                            ' to the button's text.
                            b.Text = mAlternateNameProperty.GetValue(mItems(b.Tag))
                        End If
                    End If
                Next
                mAlternateNameShowing = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes one button per item (Tag = the item's index) and, when a no-item name is given, a
    ''' first button for no item (Tag -1). The current item's button gets the focus. The panel is
    ''' sized to a near-square grid of buttons that fits on the screen.
    ''' </summary>
    Private Sub ButtonSelectForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.Controls.Clear()
        If Not String.IsNullOrEmpty(AlternateNameProperty) AndAlso mItems IsNot Nothing Then
            ' Find is called with ignoreCase True, so the name matches in any letter case. If no
            ' property matches, mAlternateNameProperty stays Nothing and F2 stays inactive.
            mAlternateNameProperty = mItems.GetItemProperties(Nothing).Find(AlternateNameProperty, True)
        End If
        Dim Focused As Button = Nothing
        If Not String.IsNullOrEmpty(mNoItemName) Then
            ' The no-item button is added first, so it sits top-left. It keeps the focus only if
            ' no item below matches CurrentItem.
            Focused = AddButton(mNoItemName, -1)
        End If
        If mItems IsNot Nothing Then
            For i As Integer = 0 To mItems.Count - 1
                Dim Item As T = mItems(i)
                Dim b As Button = AddButton(If(Item Is Nothing, String.Empty, Item.ToString), i)
                If ItemBackColor IsNot Nothing AndAlso Item IsNot Nothing AndAlso ItemBackColor.ContainsKey(Item) Then b.BackColor = ItemBackColor(Item)
                If ItemForeColor IsNot Nothing AndAlso Item IsNot Nothing AndAlso ItemForeColor.ContainsKey(Item) Then b.ForeColor = ItemForeColor(Item)
                ' Matching uses Object.Equals. If several items equal CurrentItem, the last one's
                ' button takes the focus.
                If mCurrentItem IsNot Nothing AndAlso Object.Equals(Item, mCurrentItem) Then Focused = b
            Next
        End If
        ' The Max with 1 keeps Columns at least 1 when there are no buttons, so the Rows division
        ' never divides by zero.
        Dim Count As Integer = Math.Max(1, Me.FlowLayoutPanel1.Controls.Count)
        ' The extra 6 pixels cover the 3-pixel Margin AddButton gives each side of a button.
        Dim CellWidth As Integer = mWidth + 6, CellHeight As Integer = mHeight + 6
        Dim MaxColumns As Integer = Math.Max(1, (Screen.FromControl(Me).WorkingArea.Width - 40) \ CellWidth)
        ' Columns form a near-square grid capped by the screen width. Example: 10 buttons of 64
        ' pixels give cells of 70; on a 1920-wide working area MaxColumns is 1880 \ 70 = 26,
        ' Columns is Ceiling(Sqrt(10)) = 4 and Rows is 3, so the panel is 280 by 210.
        Dim Columns As Integer = Math.Min(MaxColumns, CInt(Math.Ceiling(Math.Sqrt(Count))))
        Dim Rows As Integer = CInt(Math.Ceiling(Count / Columns))
        ' The height is capped at the working area minus 60. When the rows are taller than that,
        ' AutoScroll is switched on.
        Me.FlowLayoutPanel1.Size = New Size(Columns * CellWidth, Math.Min(Rows * CellHeight, Screen.FromControl(Me).WorkingArea.Height - 60))
        Me.FlowLayoutPanel1.AutoScroll = Rows * CellHeight > Me.FlowLayoutPanel1.Height
        Me.FlowLayoutPanel1.ResumeLayout()
        If Focused IsNot Nothing Then Me.ActiveControl = Focused
    End Sub

    Private Function AddButton(Text As String, Index As Integer) As Button
        ' Tag holds the item's index, or -1 for the no-item button. Button_Click and the F2
        ' handler read it back.
        Dim b As New Button With {.Text = Text, .Tag = Index, .Size = New Size(mWidth, mHeight), .Margin = New Padding(3), .UseVisualStyleBackColor = True}
        AddHandler b.Click, AddressOf Button_Click
        Me.FlowLayoutPanel1.Controls.Add(b)
        Return b
    End Function

    Private Sub Button_Click(sender As Object, e As System.EventArgs)
        Dim b As Button

        b = sender
        ' Tag is an Object and is compared late-bound against -1.
        If b.Tag = -1 Then
            mSelectedItem = Nothing
        Else
            mSelectedItem = mItems(b.Tag)
        End If
        ' Callers check for OK and read SelectedItem after the form closes.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class

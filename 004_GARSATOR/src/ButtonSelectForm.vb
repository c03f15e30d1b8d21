Partial Public Class ButtonSelectForm(Of T)

    ''' <summary>
    ''' Stays at the default of T until a button is clicked, so closing the form any other way
    ''' leaves SelectedItem as Nothing or zero.
    ''' </summary>
    Private mSelectedItem As T
    Private mItems As PELLANOR.SmartList(Of T)
    Private mWidth As Integer
    Private mHeight As Integer
    Private mNoItemName As String
    Private mCurrentItem As T
    Private mAlternateNameProperty As System.ComponentModel.PropertyDescriptor
    Private mAlternateNameShowing As Boolean = False

    Public Sub New(Items As PELLANOR.SmartList(Of T))
        InitializeComponent()
        ' Default button size is 64 by 64 with an empty caption for the no-item button.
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

    ''' <summary>
    ''' KeyPreview is set in the designer so F2 reaches the form even while a button has focus. The
    ''' toggle only runs when an alternate-name property is present.
    ''' </summary>
    Private Sub ButtonSelectForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 AndAlso mAlternateNameProperty IsNot Nothing Then
            If mAlternateNameShowing Then
                For Each c As Control In Me.FlowLayoutPanel1.Controls
                    Dim b As Button

                    b = TryCast(c, Button)
                    If b IsNot Nothing Then
                        ' Tag holds the item's index in mItems. Negative tags, such as the no-item
                        ' button, have no item and keep their caption.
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
                            ' Reads the alternate name through the property descriptor instead of
                            ' ToString.
                            b.Text = mAlternateNameProperty.GetValue(mItems(b.Tag))
                        End If
                    End If
                Next
                mAlternateNameShowing = True
            End If
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As System.EventArgs)
        Dim b As Button

        b = sender
        ' Tag -1 marks the no-item button and yields the default of T.
        If b.Tag = -1 Then
            mSelectedItem = Nothing
        Else
            mSelectedItem = mItems(b.Tag)
        End If
        ' Callers read SelectedItem after the form closes.
        Me.Close()
    End Sub

End Class

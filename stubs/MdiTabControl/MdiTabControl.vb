' Stand-in for the third-party MdiTabControl library that MainFormNew uses for its tabs.
' No registry serves it; only the members MainFormNew calls are here: TabPages.Add(form) shows the form
' inside the control under a new tab, a tab can be selected, the close button (or the form's own Close)
' closes the form and its tab goes away with it.

''' <summary>
''' One tab: a form shown in the tab control's page area.
''' </summary>
Public Class TabPage
    Private ReadOnly mOwner As TabControl
    Private ReadOnly mForm As Form
    Friend ReadOnly Header As Button

    Friend Sub New(owner As TabControl, form As Form)
        mOwner = owner
        mForm = form
        Header = New Button With {.AutoSize = True, .Text = form.Text, .FlatStyle = FlatStyle.Flat, .Margin = New Padding(1, 2, 1, 0)}
        AddHandler Header.Click, Sub() [Select]()
        AddHandler form.TextChanged, Sub() Header.Text = form.Text
    End Sub

    Public ReadOnly Property Form As Form
        Get
            Return mForm
        End Get
    End Property

    Public Sub [Select]()
        mOwner.SelectPage(Me)
    End Sub
End Class

Public Class TabPageCollection
    Implements IEnumerable

    Private ReadOnly mOwner As TabControl
    Friend ReadOnly Items As New List(Of TabPage)

    Friend Sub New(owner As TabControl)
        mOwner = owner
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As TabPage
        Get
            Return Items(index)
        End Get
    End Property

    ''' <summary>
    ''' The tab showing the form, or Nothing when the form has no tab (any more).
    ''' </summary>
    Default Public ReadOnly Property Item(form As Form) As TabPage
        Get
            Return Items.Find(Function(p) p.Form Is form)
        End Get
    End Property

    Public Function Add(form As Form) As TabPage
        Return mOwner.AddPage(form)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.ToArray.GetEnumerator
    End Function
End Class

Public Class TabControl
    Inherits UserControl

    Private ReadOnly mStrip As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
    Private ReadOnly mCloseButton As New Button With {.Text = "X", .Width = 24, .Height = 22, .Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat}
    Private ReadOnly mHeader As New Panel With {.Dock = DockStyle.Top, .Height = 28}
    Private ReadOnly mPageArea As New Panel With {.Dock = DockStyle.Fill}
    Private mSelected As TabPage

    Public ReadOnly Property TabPages As TabPageCollection

    Public Property CloseButtonVisible As Boolean
        Get
            Return mCloseButton.Visible
        End Get
        Set(value As Boolean)
            mCloseButton.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' These four properties are only stored, and this stub never reads them: its tabs are plain
    ''' buttons and its close button is a text "X". The library itself uses them for its tab menu
    ''' and its close-button images, so setting them changes nothing here.
    ''' </summary>
    Public Property MenuRenderer As ToolStripRenderer
    Public Property TabCloseButtonImage As Image
    Public Property TabCloseButtonImageDisabled As Image
    Public Property TabCloseButtonImageHot As Image

    Public Sub New()
        TabPages = New TabPageCollection(Me)
        mStrip.Dock = DockStyle.Fill
        mHeader.Controls.Add(mStrip)
        mHeader.Controls.Add(mCloseButton)
        Controls.Add(mPageArea)
        Controls.Add(mHeader)
        AddHandler mCloseButton.Click, Sub() If mSelected IsNot Nothing Then mSelected.Form.Close()
    End Sub

    Friend Function AddPage(form As Form) As TabPage
        Dim page As New TabPage(Me, form)
        form.TopLevel = False
        form.FormBorderStyle = FormBorderStyle.None
        form.Dock = DockStyle.Fill
        mPageArea.Controls.Add(form)
        mStrip.Controls.Add(page.Header)
        TabPages.Items.Add(page)
        AddHandler form.FormClosed, Sub() RemovePage(page)
        form.Show()
        SelectPage(page)
        Return page
    End Function

    Friend Sub SelectPage(page As TabPage)
        mSelected = page
        For Each p In TabPages.Items
            p.Header.BackColor = If(p Is page, SystemColors.Window, SystemColors.Control)
            p.Header.Font = New Font(Font, If(p Is page, FontStyle.Bold, FontStyle.Regular))
        Next
        page.Form.BringToFront()
        page.Form.Focus()
    End Sub

    Private Sub RemovePage(page As TabPage)
        Dim index = TabPages.Items.IndexOf(page)
        If index < 0 Then Return
        TabPages.Items.RemoveAt(index)
        mStrip.Controls.Remove(page.Header)
        mPageArea.Controls.Remove(page.Form)
        If mSelected Is page Then
            mSelected = Nothing
            If TabPages.Items.Count > 0 Then SelectPage(TabPages.Items(Math.Min(index, TabPages.Items.Count - 1)))
        End If
    End Sub
End Class

' Lets the user build a list of filter expressions over the item properties of a
' DataGridViewRemap's data source. On load those properties become a tree, with dotted names split
' into nested nodes, and a grid is bound to an internal BindingList of FilterExpression rows.
' Double-clicking a node or pressing Button3 appends an expression for that node's property,
' Button4 removes the current row, and CheckBox1 shows or hides the logical-operation column.
' GetFilters hands the finished list to the caller.
Imports System.ComponentModel
Imports PELLANOR

Public Class FilterForm
    ''' <summary>
    ''' Set once by the constructor; its DataSource and DataMember decide which properties the tree
    ''' offers.
    ''' </summary>
    Private mDataGridView As DataGridViewRemap
    ''' <summary>
    ''' Bound directly to DataGridView1, so a row index in that grid is an index into this list,
    ''' which Button4 relies on.
    ''' </summary>
    Private mFilters As New BindingList(Of FilterExpression)
    Public Sub New(ByVal DataGridView As DataGridViewRemap)
        Me.InitializeComponent()
        mDataGridView = DataGridView
    End Sub

    Private Sub FilterForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AddNodes(Me.TreeView1.Nodes, ListBindingHelper.GetListItemProperties(mDataGridView.DataSource, mDataGridView.DataMember, Nothing))
        TreeView1.Sort()

        DataGridView1.AutoGenerateColumns = False
        With DataGridView1.Columns
            Dim col As DataGridViewComboBoxColumn
            col = New DataGridViewComboBoxColumn
            col.DataSource = [Enum].GetValues(GetType(FilterOperation))
            col.Width = 50
            col.Name = "AndOr"
            col.DataPropertyName = "Operation"
            col.HeaderText = "Logisk"
            col.Visible = False
            .Add(col)
            ' Add returns the new column's index, so the column is created and bound in one
            ' statement; its text comes from GlobalizedName and cannot be edited.
            .Item(.Add("Field", "Felt")).DataPropertyName = "GlobalizedName"
            .Item("Field").ReadOnly = True
            .Item(.Add("Exp", "Uttrykk")).DataPropertyName = "Expression"
            .Item("Exp").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        DataGridView1.DataSource = mFilters
        ' Two-way binding on the column's Visible flag: ticking the box reveals the hidden AndOr
        ' column at once, because updates fire on each property change.
        Me.CheckBox1.DataBindings.Add("Checked", DataGridView1.Columns("AndOr"), "Visible", True, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub AddNodes(ByVal Nodes As TreeNodeCollection, ByVal Props As PropertyDescriptorCollection)
        Dim node As New TreeNode
        Dim attr As PCKAttribute
        For Each prop As PropertyDescriptor In Props
            attr = prop.Attributes(GetType(PCKAttribute))
            ' Properties marked UpdateOnly are left out of the tree entirely.
            If attr Is Nothing OrElse attr.PropertyType <> PropertyType.UpdateOnly Then

                Dim Nodex As TreeNodeCollection = Nodes
                ' A name such as "Order.Date" reuses or creates the node keyed "Order", then
                ' "Date" beneath it, so properties sharing a prefix share a parent; each newly
                ' created node, parent ones included, is tagged with the property that created it.
                For Each tok As String In Split(prop.Name, ".")
                    Dim index As Integer = Nodex.IndexOfKey(tok)
                    If index = -1 Then
                        If attr IsNot Nothing Then
                            node = Nodex.Add(tok, attr.Name)
                        Else
                            node = Nodex.Add(tok, tok)
                        End If
                        node.Tag = prop
                        Nodex = node.Nodes
                    Else
                        Nodex = Nodex(index).Nodes
                    End If
                Next
            End If
        Next
    End Sub
    Public Function GetFilters() As FilterExpression()
        ' An upper bound of Count - 1 gives exactly Count slots; with no filters it is -1, which
        ' yields an empty array rather than Nothing.
        Dim result(mFilters.Count - 1) As FilterExpression
        mFilters.CopyTo(result, 0)
        Return result
    End Function

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        Dim attr As PCKAttribute = CType(e.Node.Tag, PropertyDescriptor).Attributes(GetType(PCKAttribute))
        ' ReadOnly properties stay visible in the tree but cannot become filters; a new filter
        ' starts as Add with an empty expression.
        If attr Is Nothing OrElse attr.PropertyType <> PropertyType.ReadOnly Then
            mFilters.Add(New FilterExpression(FilterOperation.Add, CType(e.Node.Tag, PropertyDescriptor), String.Empty))
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub
        Dim attr As PCKAttribute = CType(Me.TreeView1.SelectedNode.Tag, PropertyDescriptor).Attributes(GetType(PCKAttribute))
        If attr Is Nothing OrElse attr.PropertyType <> PropertyType.ReadOnly Then
            mFilters.Add(New FilterExpression(FilterOperation.Add, CType(Me.TreeView1.SelectedNode.Tag, PropertyDescriptor), String.Empty))
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            mFilters.RemoveAt(DataGridView1.CurrentRow.Index)
        End If
    End Sub
End Class

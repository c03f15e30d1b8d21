''' <summary>
''' Lets the user choose and order the columns of a DataGridViewRemap from the properties of its
''' bound item type. On load, GetNodes and AddSubNodes turn the dotted property names into a tree
''' sorted by display text. The grid's visible columns are then mapped back onto that tree to fill
''' mColumns, the ordered list shown in ListBox1. The tree, the buttons and the list events add,
''' remove and reorder entries in mColumns. Button1 passes the PropertyDescriptor stored in each
''' entry's Tag to DataGridViewMaker.GenerateColumns, and can store or remove the column layout in
''' My.Settings.FieldDef.
''' </summary>
Public Class SelectFields
    Private mDataGridView As DataGridViewRemap
    ''' <summary>
    ''' Ordered column choice shown by ListBox1. It holds references to the tree's own nodes, so the
    ''' same node can appear more than once.
    ''' </summary>
    Private mColumns As New ComponentModel.BindingList(Of TreeNode)

    ''' <summary>
    ''' Node used only while building the tree. SubNodes stays Nothing until a dotted name passes
    ''' through the node, which marks it as having children.
    ''' </summary>
    Private Class TNode
        Property Node As New TreeNode
        Property SubNodes As Dictionary(Of String, TNode)
    End Class

    Public Sub New(ByVal DataGridView As DataGridViewRemap)
        InitializeComponent()
        mDataGridView = DataGridView
    End Sub

    Private Sub SelectFields_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim wNodes() As TreeNode = GetNodes(ListBindingHelper.GetListItemProperties(mDataGridView.DataSource, mDataGridView.DataMember, Nothing))
        TreeView1.Nodes.AddRange(wNodes)

        'Set from defined columns
        Dim wColumn As DataGridViewColumn = mDataGridView.Columns.FirstColumn(DataGridViewElementStates.Visible)
        While wColumn IsNot Nothing
            ' Walks the tree one dot segment at a time, matching each segment against node Name,
            ' since IndexOfKey looks up Name and not Text. For "Customer.Address", Customer is
            ' found at top level and Address among its children. If a later segment is not found,
            ' the deepest node matched so far is added; if the first segment is not found, the
            ' column is skipped.
            Dim wSplit() As String = Split(wColumn.Name, ".")
            Dim wNodesC As TreeNodeCollection = TreeView1.Nodes
            Dim wNodesF As TreeNode = Nothing
            Dim wIndex As Integer
            For Each wStr In wSplit
                wIndex = wNodesC.IndexOfKey(wStr)
                If wIndex = -1 Then
                    Exit For
                End If
                wNodesF = wNodesC.Item(wIndex)
                wNodesC = wNodesF.Nodes
            Next
            If wNodesF IsNot Nothing Then mColumns.Add(wNodesF)
            wColumn = mDataGridView.Columns.NextColumn(wColumn, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
        End While

        ListBox1.DataSource = mColumns
        ListBox1.DisplayMember = "Text"

    End Sub

    Private Function GetNodes(props As ComponentModel.PropertyDescriptorCollection) As TreeNode()
        'Setup nodes
        Dim wNodes As New Dictionary(Of String, TNode)
        ' Each property name is split on dots, and each segment creates or reuses a node at its
        ' level, so "A", "A.B" and "A.C" give A with children B and C. A new node's Tag is the
        ' property that created it, so a parent first created by "A.B" carries the "A.B"
        ' descriptor.
        For Each wProp As ComponentModel.PropertyDescriptor In props            'Split according to dots and set nodes accordingly
            Dim wX As PELLANOR.PCKAttribute = wProp.Attributes(GetType(PELLANOR.PCKAttribute))
            Dim wNodeL As Dictionary(Of String, TNode) = wNodes
            Dim wSpl() As String = Split(wProp.Name, ".")
            For i As Integer = 0 To wSpl.Count - 1
                Dim wNode As TNode
                If wNodeL IsNot Nothing AndAlso wNodeL.TryGetValue(wSpl(i), wNode) Then
                    If wNode.SubNodes Is Nothing Then
                        wNode.SubNodes = New Dictionary(Of String, TNode)
                    End If
                    wNodeL = wNode.SubNodes
                Else
                    wNode = New TNode
                    wNode.Node.Name = wSpl(i)
                    wNode.Node.Tag = wProp
                    ' Display text is the PCKAttribute Name, with a "+" prefix for the Link type,
                    ' or else the raw segment. Every node a property creates gets that property's
                    ' attribute text.
                    If wX IsNot Nothing Then
                        If wX.PropertyType = PELLANOR.PropertyType.Link Then
                            wNode.Node.Text = "+" & wX.Name
                        Else
                            wNode.Node.Text = wX.Name
                        End If
                    Else
                        wNode.Node.Text = wSpl(i)
                    End If

                    wNodeL.Add(wSpl(i), wNode)
                    If i < wSpl.Count - 1 AndAlso wNode.SubNodes Is Nothing Then
                        wNode.SubNodes = New Dictionary(Of String, TNode)
                    End If
                    wNodeL = wNode.SubNodes
                End If
            Next
        Next

        'Convert recursively'
        Dim wResult As New List(Of TreeNode)
        ' Each level is sorted by the displayed Text, not by Name.
        For Each w As TNode In From x In wNodes.Values Order By x.Node.Text
            If w.SubNodes IsNot Nothing Then
                AddSubNodes(w.Node, w.SubNodes)
            End If
            wResult.Add(w.Node)
        Next
        Return wResult.ToArray()

    End Function

    ''' <summary>
    ''' Recursively attaches children depth-first, sorted by Text at each level, in the same way
    ''' GetNodes handles the top level.
    ''' </summary>
    Private Sub AddSubNodes(ByVal node As TreeNode, ByVal subNodes As Dictionary(Of String, TNode))
        Dim result As New List(Of TreeNode)
        For Each item In From x In subNodes.Values Order By x.Node.Text
            If item.SubNodes IsNot Nothing Then
                AddSubNodes(item.Node, item.SubNodes)
            End If
            result.Add(item.Node)
        Next
        node.Nodes.AddRange(result.ToArray)
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' Appends the double-clicked node, even if it is already listed.
        mColumns.Add(e.Node)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim wName As String = ListBindingHelper.GetListItemType(mDataGridView.DataSource, mDataGridView.DataMember).Name
        ' Returns right after removing the first entry that matches, so the grid is not
        ' regenerated on that path. If no entry matches, the chosen columns are applied as usual.
        If CheckBox2.Checked Then 'Sjekk om det skal fjernes
            If My.Settings.FieldDef IsNot Nothing Then
                For i As Integer = 0 To My.Settings.FieldDef.Count - 1
                    ' Settings entries have the form key;col1,col2, where key is the grid Tag, the
                    ' parent control name and the item type name joined together.
                    If Split(My.Settings.FieldDef(i), ";")(0) = mDataGridView.Tag & mDataGridView.Parent.Name & wName Then
                        My.Settings.FieldDef.RemoveAt(i)
                        My.Settings.Save()
                        Exit Sub 'Fjernet eventuelle valg og setter standard'
                    End If
                Next
            End If
        End If

        Dim wCol As New List(Of ComponentModel.PropertyDescriptor)
        For i As Integer = 0 To mColumns.Count - 1
            ' Tag holds the PropertyDescriptor set in GetNodes; the list order becomes the column
            ' order.
            wCol.Add(mColumns(i).Tag)
        Next
        DataGridViewMaker.GenerateColumns(mDataGridView, wCol)

        If CheckBox1.Checked Then 'Sjekk om det skal lagres
            Dim wSetting As String = mDataGridView.Tag & mDataGridView.Parent.Name & wName & ";"
            ' Saves the column names as they stand in the grid after GenerateColumns, each
            ' followed by a comma, so columns Name and Age under key K give "K;Name,Age,".
            For Each col As DataGridViewColumn In mDataGridView.Columns
                wSetting &= col.Name & ","
            Next
            If My.Settings.FieldDef Is Nothing Then My.Settings.FieldDef = New Collections.Specialized.StringCollection
            ' Replaces an existing entry with the same key; otherwise a new entry is appended.
            For i As Integer = 0 To My.Settings.FieldDef.Count - 1
                If Split(My.Settings.FieldDef(i), ";")(0) = mDataGridView.Tag & mDataGridView.Parent.Name & wName Then
                    My.Settings.FieldDef(i) = wSetting
                    My.Settings.Save()
                    Exit Sub
                End If
            Next
            My.Settings.FieldDef.Add(wSetting)
            My.Settings.Save()
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            mColumns.Add(TreeView1.SelectedNode)
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If ListBox1.SelectedIndex >= 0 Then
            mColumns.RemoveAt(ListBox1.SelectedIndex)
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Moves the selected entry down by swapping it with the next one. Assigning into the
        ' BindingList raises change notices so ListBox1 refreshes, and the selection follows the
        ' moved entry.
        If ListBox1.SelectedIndex < mColumns.Count - 1 Then
            Dim wColumn As TreeNode = mColumns(ListBox1.SelectedIndex)
            mColumns(ListBox1.SelectedIndex) = mColumns(ListBox1.SelectedIndex + 1)
            mColumns(ListBox1.SelectedIndex + 1) = wColumn
            ListBox1.SelectedIndex += 1
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Same swap in the upward direction; the entry at index 0 cannot move up.
        If ListBox1.SelectedIndex > 0 Then
            Dim wColumn As TreeNode = mColumns(ListBox1.SelectedIndex)
            mColumns(ListBox1.SelectedIndex) = mColumns(ListBox1.SelectedIndex - 1)
            mColumns(ListBox1.SelectedIndex - 1) = wColumn
            ListBox1.SelectedIndex -= 1
        End If
    End Sub

    Private Sub ListBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyDown
        If e.KeyCode = Keys.Delete Then
            If ListBox1.SelectedIndex >= 0 Then
                mColumns.RemoveAt(ListBox1.SelectedIndex)
            End If
        End If
    End Sub

    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseDoubleClick
        ' Removes the entry under the cursor, which need not be the selected one; IndexFromPoint
        ' gives -1 when no item is there.
        Dim index As Integer = Me.ListBox1.IndexFromPoint(e.Location)
        If index >= 0 Then
            mColumns.RemoveAt(index)
        End If
    End Sub

End Class

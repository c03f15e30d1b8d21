' Lets the user pick one property of a given type from a tree and returns it as a
' PropertyDescriptor. The constructor stores the type and a mode flag, which the Load handler
' reads to fill the tree with either list properties or non-list properties. Dotted property names
' become nested nodes, and each newly created node carries a descriptor in its Tag.
' Double-clicking a node or pressing the button closes the dialog with OK, and SelectedField then
' holds the chosen Tag.
Imports PELLANOR

Public Class SelectField
    Private mObjectType As Type
    Private mOnlyLists As Boolean
    Private mSelectedField As System.ComponentModel.PropertyDescriptor

    Public Sub New(ByVal ObjectType As Type, ByVal OnlyLists As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mObjectType = ObjectType
        ' The Load handler reads these values, so they must be set before the form is shown.
        mOnlyLists = OnlyLists
    End Sub
    Public ReadOnly Property SelectedField() As System.ComponentModel.PropertyDescriptor
      Get
         ' This is Nothing until a node is chosen.
         Return mSelectedField
      End Get
   End Property
    Private Sub SelectFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TreeView1.BeginUpdate()
        If mOnlyLists Then
            ' List mode reads descriptors straight from TypeDescriptor, while field mode goes
            ' through ObjectBase.GetItemProperties.
            AddLists(TreeView1.Nodes, System.ComponentModel.TypeDescriptor.GetProperties(mObjectType))
        Else
            AddFields(TreeView1.Nodes, ObjectBase.GetItemProperties(mObjectType))
        End If
        TreeView1.EndUpdate()
        ' Sorting runs after the tree is filled and orders sibling nodes by their displayed text.
        TreeView1.Sort()
    End Sub

    ''' <summary>
    ''' Locates and adds the PCKLists
    ''' </summary>
    ''' <param name="Nodes"></param>
    ''' <param name="Props"></param>
    ''' <remarks></remarks>
    Private Sub AddLists(ByVal Nodes As TreeNodeCollection, ByVal Props As System.ComponentModel.PropertyDescriptorCollection)
        Dim Node As New System.Windows.Forms.TreeNode()
        Dim PCK As PCKAttribute

        For Each p As System.ComponentModel.PropertyDescriptor In Props
            ' This returns the attribute if the property has one, or Nothing otherwise.
            PCK = p.Attributes(GetType(PCKAttribute))
            If Not PCK Is Nothing AndAlso PCK.PropertyType = PELLANOR.PropertyType.List Then
                Dim NC As TreeNodeCollection = Nodes
                ' For a property named "A.B", a node keyed "A" is found or created, and "B" is
                ' added beneath it. A node created here takes this property's Tag, so if "A.B" is
                ' seen before "A", node A holds the descriptor of A.B.
                For Each part As String In Split(p.Name, ".")
                    Dim i As Integer = NC.IndexOfKey(part)
                    If i = -1 Then
                        If Not PCK Is Nothing Then
                            Node = NC.Add(part, PCK.Name)
                        Else
                            Node = NC.Add(part, part)
                        End If
                        Node.Tag = p
                        NC = Node.Nodes
                    Else
                        NC = NC.Item(i).Nodes
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Locates and adds the list fields
    ''' </summary>
    ''' <param name="Nodes"></param>
    ''' <param name="Props"></param>
    ''' <remarks></remarks>
    Private Sub AddFields(ByVal Nodes As TreeNodeCollection, ByVal Props As System.ComponentModel.PropertyDescriptorCollection)
        Dim Node As New System.Windows.Forms.TreeNode()
        Dim PCK As PCKAttribute

        For Each p As System.ComponentModel.PropertyDescriptor In Props
            PCK = p.Attributes(GetType(PCKAttribute))
            ' This is the complement of the AddLists filter, so properties with no PCKAttribute
            ' are also included.
            If PCK Is Nothing OrElse PCK.PropertyType <> PELLANOR.PropertyType.List Then
                Dim NC As TreeNodeCollection = Nodes
                For Each part As String In Split(p.Name, ".")
                    Dim i As Integer = NC.IndexOfKey(part)
                    If i = -1 Then
                        If Not PCK Is Nothing Then
                            Node = NC.Add(part, PCK.Name)
                        Else
                            Node = NC.Add(part, part)
                        End If
                        Node.Tag = p
                        NC = Node.Nodes
                    Else
                        NC = NC.Item(i).Nodes
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' The Tag of whichever node was double-clicked is taken, including an intermediate path
        ' node.
        mSelectedField = e.Node.Tag
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With no node selected, the earlier value is kept, yet the dialog still returns OK.
        If TreeView1.SelectedNode IsNot Nothing Then
            mSelectedField = TreeView1.SelectedNode.Tag
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class

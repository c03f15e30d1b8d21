' Shows every order line and order belonging to one project in two grids on separate tabs, and
' lets the user switch project, print the visible grid or preview an order. The project ID is set
' through ProjectID before the form loads, and Load copies it into mProject. Any change to
' mProject.ID, whether at load or after a search, goes through the IdChanged handler, which
' refills both lists. The grids are bound to those lists, so refilling them updates the display.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class ProjectStatisticsForm

#Region " Properties & Fields "
    ''' <summary>
    ''' WithEvents is needed so that mProject_IdChanged receives the IdChanged event and reloads the
    ''' grids.
    ''' </summary>
    Private WithEvents mProject As Project
    Private mOrderLines As New SmartList(Of OrderLine)
    Private mOrders As New SmartList(Of Order)
    ''' <summary>
    ''' Read only in Load, so a value set after the form has loaded has no effect.
    ''' </summary>
    Private mProjectID As Integer
    Private mSetup As Setup
    Public Property ProjectID() As Integer
        Get
            Return mProjectID
        End Get
        Set(ByVal value As Integer)
            mProjectID = value
        End Set
    End Property
#End Region

#Region " Startup "
    Private Sub CustomerStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mProject = New Project
        mProject.SetDenyCreate(True)
        ' Assigning the ID here fills both grids through the IdChanged handler, so the binding and
        ' column setup that follow run against the loaded project.
        mProject.ID = mProjectID
        TextBox1.DataBindings.Add("Text", mProject, "ProjectNo")
        TextBox2.DataBindings.Add("Text", mProject, "Name")
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mOrderLines
        DataGridViewMaker.GenerateColumns("Order.OrderDate,Order.ID,ArticleNo,Description,Count,Price,Discount,Amount", DataGridView1)
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrders
        DataGridViewMaker.GenerateColumns("ID,OrderDate,Customer.Name,Employee.Name,NetAmount,Amount,InvoiceNo,InvoiceDate,YourRef,Reference,OrderLines", DataGridViewRemap1)

        TextBox1.Select()
    End Sub

    Private Sub mProject_IdChanged(ByVal sender As Object, ByVal e As PELLANOR.IdChangedEventArgs) Handles mProject.IdChanged
        ' The filter is built by concatenation. For example, ID 17 fills both lists with
        ' "ProjectID=17".
        mOrderLines.Fill("ProjectID=" & mProject.ID)
        mOrders.Fill("ProjectID=" & mProject.ID)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#End Region

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            SearchProject()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter pushes the typed project number into mProject straight away instead of waiting
            ' for the binding to update when focus leaves the box.
            TextBox1.DataBindings.Item("Text").WriteValue()
        End If
    End Sub

    Private Sub SearchProject()
        Using s As New SmartSearch(Of Project)
            s.Controls("DataGridView1").Tag = Me.Name
            s.ShowDialog()
            If s.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Setting the ID reloads both grids through IdChanged. A cancelled search leaves
                ' the current project unchanged.
                mProject.ID = s.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchProject()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim pdg As New PrintDataGridView
        Using dialoge As New PrintDialog
            dialoge.UseEXDialog = True
            dialoge.Document = pdg.PrintDocument
            If dialoge.ShowDialog = Windows.Forms.DialogResult.OK Then
                pdg.PrintDocument.DocumentName = "Prosjektstatistikk - " & mProject.Name
                ' Tab 0 prints the order-line grid, and any other tab prints the orders grid.
                If TabControl1.SelectedIndex = 0 Then
                    pdg.DataGridView = DataGridView1
                Else
                    pdg.DataGridView = DataGridViewRemap1
                End If
                Try
                    pdg.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kunne ikke skrive ut", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub DataGridViewRemap1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap1.CellContentDoubleClick
        ' A row index of -1 means the header was double-clicked, so no order is previewed.
        If e.RowIndex >= 0 Then
            PreviewOrder(mOrders.Item(e.RowIndex))
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim o As Order = Nothing
        If TabControl1.SelectedIndex = 0 Then
            If DataGridView1.CurrentRow IsNot Nothing Then
                ' The current row's index is used directly as the index into the bound list. The
                ' preview shows the whole order that owns that line.
                o = mOrderLines.Item(DataGridView1.CurrentRow.Index).Order
            End If

        Else
            If DataGridViewRemap1.CurrentRow IsNot Nothing Then
                o = mOrders.Item(DataGridViewRemap1.CurrentRow.Index)
            End If
        End If
        If o IsNot Nothing Then
            PreviewOrder(o)
        End If
    End Sub

    Public Sub PreviewOrder(ByVal o As Order)
        ' The Setup is created on the first preview and reused for every later one.
        If mSetup Is Nothing Then
            mSetup = New Setup
        End If
        Dim od As New OrderDocument With {.Name = "Ordrevisning", .PrintComponentLines = True, .PrintLineinfo = True,
            .PrintOrderInfo = True, .PrintPlInfo = True, .PrintPrices = True, .Raster = True, .SendAsEmail = True}
        Dim po As New PrintOrderDocument(o, mSetup, True, od)
    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        If e.RowIndex >= 0 Then
            PreviewOrder(mOrderLines.Item(e.RowIndex).Order)
        End If
    End Sub
End Class

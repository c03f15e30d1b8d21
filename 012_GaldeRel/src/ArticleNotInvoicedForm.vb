''' <summary>
''' Shows uninvoiced orders (OrderType 0 or 2, no invoice number) that contain one article, in two
''' master/detail grid pairs: orders whose template affects availability or that have no template,
''' and orders whose template does not. Load creates both lists and binds the article text boxes,
''' and the article's IdChanged handler refills both lists. Double-clicking an order in the first
''' grid opens it in the order form. If no order form is open, one is started on its own STA thread;
''' otherwise the ID is passed to the existing form through Invoke.
''' </summary>
Public Class ArticleNotInvoicedForm
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Property ArticleID As Integer
    Private WithEvents mArticle As PCKBO.Article
    Private mOrders As PELLANOR.SmartList(Of PCKBO.Order)
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchArticle()
    End Sub

    Private Sub SearchArticle()
        Using f As New GARSATOR.SmartSearch(Of PCKBO.Article)
            f.Controls("DataGridView1").Tag = Name
            f.ShowDialog()
            If f.DialogResult = DialogResult.OK Then
                ' Only the article ID is assigned here; the order lists are reloaded in
                ' mArticle_IdChanged.
                mArticle.ID = f.SelectedItem.ID
            End If
        End Using
    End Sub

    Private Sub ArticleNotInvoicedForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        mOrders = New PELLANOR.SmartList(Of PCKBO.Order)
        ' Both lists must exist before the article ID is assigned below, since the IdChanged
        ' handler fills both of them.
        mOrders2 = New PELLANOR.SmartList(Of PCKBO.Order)
        mArticle = New PCKBO.Article
        mArticle.ID = ArticleID
        TextBox1.DataBindings.Add("Text", mArticle, "ArticleNo")
        TextBox2.DataBindings.Add("Text", mArticle, "Name")
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrders
        GARSATOR.DataGridViewMaker.GenerateColumns("OrderTemplate,ID,OrderDate,Customer.Name,Employee.Name,NetAmount,Amount,DeliveryDate", DataGridViewRemap1)

        DataGridViewRemap2.AutoGenerateColumns = False
        DataGridViewRemap2.DataSource = mOrders
        ' Same list as the master grid plus a DataMember, so this grid shows the OrderLines of the
        ' master's current row.
        DataGridViewRemap2.DataMember = "OrderLines"
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)

        DataGridViewRemap3.AutoGenerateColumns = False
        DataGridViewRemap3.DataSource = mOrders2
        GARSATOR.DataGridViewMaker.GenerateColumns("OrderTemplate,ID,OrderDate,Customer.Name,Employee.Name,NetAmount,Amount,DeliveryDate", DataGridViewRemap3)

        DataGridViewRemap4.AutoGenerateColumns = False
        DataGridViewRemap4.DataSource = mOrders2
        DataGridViewRemap4.DataMember = "OrderLines"
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap4)
    End Sub

    Private Sub mArticle_IdChanged(sender As Object, e As PELLANOR.IdChangedEventArgs) Handles mArticle.IdChanged
        ' For article 42 the subquery reads "articleid=42". Orders with no template land here, as
        ' do templates where AffectsAvailability is null or 1.
        mOrders.Fill("OrderId in (Select distinct orderid from orderlines where articleid=" & mArticle.ID & ") and OrderType in (0,2) and (InvoiceNo is null or invoiceno=0) and (OrderTemplateId is null or OrderTemplateId in (Select OrderTemplateId from OrderTemplates where AffectsAvailability is null or AffectsAvailability=1))")
        ' Holds only templates with AffectsAvailability=0, so no order appears in both lists.
        mOrders2.Fill("OrderId in (Select distinct orderid from orderlines where articleid=" & mArticle.ID & ") and OrderType in (0,2) and (InvoiceNo is null or invoiceno=0) and OrderTemplateId in (Select OrderTemplateId from OrderTemplates where AffectsAvailability=0)")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Written on the UI thread before the new thread starts, then read by orderform_Shown on that
    ''' thread.
    ''' </summary>
    Private mOrderIdToOpen As Integer
    Private Sub OpenOrderForm()
        Dim f As New GaldeRel.orderform
        AddHandler f.Shown, AddressOf orderform_Shown
        ' Runs a separate message loop, so the form belongs to this thread and later calls from
        ' the UI thread must go through Invoke.
        Application.Run(f)
    End Sub
    Private Sub orderform_Shown(sender As Object, e As EventArgs)
        ' The order ID is applied only after the form has been shown.
        CType(sender, GaldeRel.orderform).SetOrderId(mOrderIdToOpen)
    End Sub

    Private Delegate Sub SetOrderIdDelegate(Value As Integer)
    ''' <summary>
    ''' Matches the WindowState setter, so the setter can run through Invoke.
    ''' </summary>
    Private Delegate Sub WindowStatePropertySetter(newValue As FormWindowState)

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewRemap1.CellDoubleClick

        ' Negative indices come from header clicks and are ignored.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim c = CType(CType(sender, GARSATOR.DataGridViewRemap).DataSource, PELLANOR.SmartList(Of PCKBO.Order))
            ' The order form is looked up by the name "orderform".
            Dim f As GaldeRel.orderform = My.Application.OpenForms.Item("orderform")
            If f Is Nothing Then
                Dim t As New System.Threading.Thread(AddressOf OpenOrderForm)
                ' WinForms needs a single-threaded apartment on the thread that runs the form.
                t.SetApartmentState(System.Threading.ApartmentState.STA)
                t.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                t.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                mOrderIdToOpen = c(e.RowIndex).ID
                t.Start()
            Else
                ' An open form with lines and unsaved changes is left as it is: a warning is shown
                ' and it is neither updated nor brought to front.
                If f.mOrder.OrderLines.Count > 0 AndAlso f.mOrder.IsChanged Then
                    MessageBox.Show("Det er ulagrede endringer i kassebildet.")
                    Exit Sub
                Else
                    If f.InvokeRequired Then
                        f.Invoke(New SetOrderIdDelegate(AddressOf f.SetOrderId), {c(e.RowIndex).ID})
                    Else
                        f.SetOrderId(c(e.RowIndex).ID)
                    End If
                    If f.WindowState = FormWindowState.Minimized Then
                        If f.InvokeRequired Then
                            ' The setter is bound as a delegate so that the change runs on the
                            ' form's own thread.
                            Dim pp As System.Reflection.PropertyInfo = f.GetType.GetProperty("WindowState")
                            Dim setMethod As System.Reflection.MethodInfo = pp.GetSetMethod
                            f.Invoke([Delegate].CreateDelegate(GetType(WindowStatePropertySetter), f, setMethod), New Object() {FormWindowState.Normal})
                        Else
                            f.WindowState = FormWindowState.Normal
                        End If
                    End If
                End If
                If f.InvokeRequired Then
                    f.Invoke(New MethodInvoker(AddressOf f.BringMeToFront))
                Else
                    f.BringMeToFront()
                End If
            End If

        End If
    End Sub

    Private mOrders2 As PELLANOR.SmartList(Of PCKBO.Order)
End Class

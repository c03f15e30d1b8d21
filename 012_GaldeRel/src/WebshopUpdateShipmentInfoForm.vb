''' <summary>
''' Lets the user edit the shipping details of one order shipment and send them to the webshop. The
''' caller must set mOrderShipment before the form loads. Load data-binds the lines grid, the
''' employee, package and message boxes, a transporter combo box and read-only delivery labels to
''' that object, so edits go straight into it. Button1 validates the shipment and sends it to the
''' webshop, and only a successful send accepts the changes and closes the form. Button2 closes
''' without accepting them.
''' </summary>
Public Class WebshopUpdateShipmentInfoForm
    ''' <summary>
    ''' Must be assigned before Load runs, because every binding set up there points at this
    ''' instance and its Employee, Transporter and Order objects; replacing it afterwards leaves the
    ''' controls bound to the old objects.
    ''' </summary>
    Public mOrderShipment As New PCKBO.OrderShipment

    Private Sub WebshopUpdateShipmentInfoForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mOrderShipment.OrderShipmentLines
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap1)

        TextBox2.DataBindings.Add("Text", mOrderShipment.Employee, "ID")
        TextBox4.DataBindings.Add("Text", mOrderShipment.Employee, "Name")
        TextBox3.DataBindings.Add("Text", mOrderShipment, "PackageNo")
        TextBox5.DataBindings.Add("Text", mOrderShipment, "Message")

        '-- Vis en liste med transportører
        ComboBox1.DisplayMember = "Name"
        ComboBox1.ValueMember = "ID"
        Dim list As New PELLANOR.SmartList(Of PCKBO.Transporter)(True)
        list.Add(New PCKBO.Transporter("(Ikke valgt)"))
        list.ApplySort(list.GetItemProperties(Nothing).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)
        ' DataSource, DisplayMember and ValueMember are set before the SelectedValue binding is
        ' added below, so the transporter's ID can be matched against the list items' ID values.
        ComboBox1.DataSource = list

        '-- Sett valgt transportør
        ComboBox1.DataBindings.Add("SelectedValue", mOrderShipment.Transporter, "ID")

        '-- Leveringsinfo
        Label1.DataBindings.Add("Text", mOrderShipment.Order, "ExternalRef", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        ' DataSourceUpdateMode.Never makes these labels show the order's delivery data without
        ' ever writing back to it.
        Label6.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryName", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        Label7.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryAddress1", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        Label8.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryAddress2", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        Label9.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryZip", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        Label10.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryCity", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        Label11.DataBindings.Add("Text", mOrderShipment.Order, "DeliveryPhone", False, System.Windows.Forms.DataSourceUpdateMode.Never)
        ' Formatting is on, with the "g" format (short date plus short time), and Never means
        ' edits in this box don't change DateTime.
        TextBox1.DataBindings.Add("Text", mOrderShipment, "DateTime", True, System.Windows.Forms.DataSourceUpdateMode.Never, String.Empty, "g")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mOrderShipment.IsValid Then
            ' An empty string means success; any other text is the webshop's error message and is
            ' shown to the user.
            Dim Result As String = PCKBO.WebShop.UpdatePackageInfo(mOrderShipment)
            If Result <> String.Empty Then
                MessageBox.Show("Kunne ikke oppdatere" & vbCrLf & vbCrLf & "Melding fra webshop:" & vbCrLf & Result, "Kunne ikke oppdatere", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Changes are accepted only after the webshop update succeeds, so a failed attempt
                ' leaves them pending.
                mOrderShipment.AcceptChanges()
                Me.Close()
            End If
        Else
            ' The form stays open so the user can correct the fields listed in Error.
            MessageBox.Show("Leveringen er ikke gyldig:" & vbCrLf & mOrderShipment.Error, "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class

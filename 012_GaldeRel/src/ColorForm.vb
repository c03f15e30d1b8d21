''' <summary>
''' Edits a SmartList of PCKColor records in DataGridView1, and the constructor takes the window
''' title from PCKBO.Setup.SharedColorName. The list and the grid binding are created only in the
''' load handler, so the buttons rely on Load having run first. Button1 and Button2 call
''' AcceptChanges only when IsValid is true and otherwise show an error message. Button1 then closes
''' the form, while Button3 closes it without accepting.
''' </summary>
Public Class ColorForm
    Private mColors As PELLANOR.SmartList(Of PCKBO.PCKColor)
    Private mSetup As PCKBO.Setup

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = PCKBO.Setup.SharedColorName

    End Sub

    Private Sub DepartmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mSetup = New PCKBO.Setup()
        mColors = New PELLANOR.SmartList(Of PCKBO.PCKColor)(True)
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mColors
        GARSATOR.DataGridViewMaker.GenerateColumns("", DataGridView1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mColors.IsValid Then
            mColors.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mColors.IsValid Then
            mColors.AcceptChanges()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Edits the shared size list in a grid bound to a list created on load. The first button saves
''' valid changes and closes, the second saves and stays open, and the third closes without saving;
''' invalid rows block saving and show a message.
''' </summary>
Public Class SizeForm

    Private mSizes As PELLANOR.SmartList(Of PCKBO.Size)
    Private mSetup As PCKBO.Setup

    Public Sub New()
        InitializeComponent()

        ' The window title comes from the shared setup value.
        Me.Text = PCKBO.Setup.SharedSizeName
    End Sub

    Private Sub DepartmentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mSetup = New PCKBO.Setup
        mSizes = New PELLANOR.SmartList(Of PCKBO.Size)(True)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = mSizes
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, Me.DataGridView1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If mSizes.IsValid Then
            mSizes.AcceptChanges()
            Me.Close()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If mSizes.IsValid Then
            mSizes.AcceptChanges()
        Else
            MsgBox("En av linjene har en feil")
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class

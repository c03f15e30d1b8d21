Imports System.ComponentModel
Imports PELLANOR

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module UI
    Private mReady As Boolean

    ''' <summary>The last error raised on the UI thread (an event handler's exception).</summary>
    Public LastError As Exception

    ''' <summary>
    ''' Errors in event handlers are kept in LastError instead of opening Mono's modal error dialog
    ''' (which would hang the test run).
    ''' </summary>
    Public Sub Prepare()
        LastError = Nothing
        If mReady Then Return
        mReady = True
        AddHandler Application.ThreadException, Sub(s, e) LastError = e.Exception
    End Sub

    Public Sub Pump(Optional times As Integer = 5)
        For i As Integer = 1 To times
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Types text into a grid cell the way the user does: begin edit, type, end edit.</summary>
    Public Sub TypeInCell(dgv As DataGridView, row As Integer, column As String, text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    ''' <summary>Right-clicks the control where the mouse pointer is (the window gets WM_CONTEXTMENU).</summary>
    Public Sub RightClick(c As Control)
        Dim p = Cursor.Position
        Dim m = Message.Create(c.Handle, &H7B, c.Handle, New IntPtr((p.Y << 16) Or (p.X And &HFFFF)))
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {m})
        Pump()
    End Sub

    ''' <summary>Deletes a row the way the user does: select it and press Delete.</summary>
    Public Sub DeleteRow(dgv As DataGridView, row As Integer)
        dgv.CurrentCell = dgv.Rows(row).Cells(0)
        dgv.ClearSelection()
        dgv.Rows(row).Selected = True
        Dim m = GetType(DataGridView).GetMethod("ProcessDeleteKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(dgv, New Object() {Keys.Delete})
    End Sub

    ''' <summary>Runs action once the next modal dialog is shown (after the call that shows it starts).</summary>
    Public Sub WhenShown(Of TForm As Form)(action As Action(Of TForm))
        Dim t As New Timer With {.Interval = 50}
        Dim seen As Integer = 0
        ' acts on the second tick that finds the form shown, once its modal loop runs
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(x) x.Visible)
                               If f IsNot Nothing Then seen += 1
                               If seen >= 2 Then
                                   t.Stop()
                                   t.Dispose()
                                   action(f)
                               End If
                           End Sub
        t.Start()
    End Sub
End Module

Imports PELLANOR
Imports PCKBO

''' <summary>
''' Hode-/linjeskjermbilder (linjene i et rutenett eller en tekstboks med DataMember gjennom listen)
''' åpnet med tom liste, slik brukeren gjør: brukeren går inn i ny-raden og ut igjen, legger til en
''' rad og lagrer; åpnes skjermbildet igjen, står den der. Ingen feil underveis.
''' </summary>
Public Class GridTests

    Private Shared mLastError As Exception

    Private Shared Sub KeepError(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        mLastError = e.Exception
    End Sub

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As DataGridView
        Return CType(f.Controls.Find(name, True).Single, DataGridView)
    End Function

    Private Shared Function Rows(ByVal f As Form, ByVal name As String, ByVal column As String) As String()
        Return Grid(f, name).Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(column).FormattedValue)).ToArray
    End Function

    ''' <summary>Skriver i en celle slik brukeren gjør: begynn redigering, skriv, avslutt.</summary>
    Private Shared Sub Type(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        dgv.EditingControl.Text = text
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    Private Shared Sub Type(ByVal f As Form, ByVal box As String, ByVal text As String)
        Dim tb = f.Controls.Find(box, True).Single
        tb.Text = text
        tb.DataBindings("Text").WriteValue()
    End Sub

    ''' <summary>
    ''' Åpner skjermbildet i en tom database, går inn i ny-raden i rutenettet grid og ut til
    ''' linjerutenettet lines, skriver raden "Alfa" i kolonnen column, gjør edit og lagrer med save;
    ''' check får skjermbildet åpnet igjen.
    ''' </summary>
    Private Shared Sub AddRow(Of TForm As {Form, New})(ByVal grid As String, ByVal lines As String, ByVal save As String, ByVal column As String, ByVal edit As Action(Of TForm), ByVal check As Action(Of TForm))
        NewDatabase()
        mLastError = Nothing
        AddHandler Application.ThreadException, AddressOf KeepError
        Try
            Using f As New TForm
                f.Show()
                Pump()
                Dim g = GridTests.Grid(f, grid)
                g.CurrentCell = g.Rows(g.NewRowIndex).Cells(column)
                GridTests.Grid(f, lines).Focus()
                Pump()
                Type(g, g.NewRowIndex, column, "Alfa")
                edit(f)
                CType(f.Controls.Find(save, True).Single, Button).PerformClick()
                Pump()
            End Using
            Using f As New TForm
                f.Show()
                Pump()
                Assert.Equal({"Alfa"}, Rows(f, grid, column))
                check(f)
            End Using
            Assert.Null(mLastError)
        Finally
            RemoveHandler Application.ThreadException, AddressOf KeepError
        End Try
    End Sub

    ''' <summary>
    ''' Eksterne databaser: en database med server; brukeren går inn i linjenes ny-rad og ut igjen
    ''' uten å velge noe, og ingen tom linje lagres.
    ''' </summary>
    <Fact>
    Public Sub An_external_database_is_kept_with_its_server()
        AddRow(Of GaldeRel.ExternalDatabaseForm)("DataGridViewRemap1", "DataGridView1", "Button3", "Name",
                                                 Sub(f)
                                                     Type(f, "TextBox1", "127.0.0.1")
                                                     Dim lines = Grid(f, "DataGridView1")
                                                     lines.Focus()
                                                     lines.CurrentCell = lines.Rows(lines.NewRowIndex).Cells(0)
                                                     Grid(f, "DataGridViewRemap1").Focus()
                                                 End Sub,
                                                 Sub(f)
                                                     Assert.Equal("127.0.0.1", f.Controls.Find("TextBox1", True).Single.Text)
                                                     Assert.Empty(Rows(f, "DataGridView1", "PostingGroup"))
                                                 End Sub)
    End Sub

    ''' <summary>Ordremaler: en mal med et dokument og dokumentets tekst.</summary>
    <Fact>
    Public Sub An_order_template_is_kept_with_its_document_and_text()
        AddRow(Of GaldeRel.OrderTemplatesForm)("DataGridView1", "DataGridView2", "Button2", "Name",
                                               Sub(f)
                                                   Dim lines = Grid(f, "DataGridView2")
                                                   Type(lines, lines.NewRowIndex, "Name", "Følgeseddel")
                                                   Type(f, "TextBox1", "Takk for handelen")
                                               End Sub,
                                               Sub(f)
                                                   Assert.Equal({"Følgeseddel"}, Rows(f, "DataGridView2", "Name"))
                                                   Assert.Equal("Takk for handelen", f.Controls("TextBox1").Text)
                                               End Sub)
    End Sub
End Class

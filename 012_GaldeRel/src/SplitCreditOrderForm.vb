Imports PCKBO

''' <summary>
''' Deler en kredittordre: antallet som settes i "Flytt" på hver linje går over til en ny ordre med
''' samme hode; resten blir stående på ordren. En linje som flyttes helt, flyttes som den er; en
''' linje med negativt antall kan bare flyttes helt.
''' </summary>
Public Class SplitCreditOrderForm

    <PELLANOR.PCKClass("OrderLine.ArticleNo,OrderLine.Description,Count,MoveCount", "", "Linje", "Linjer")>
    Public Class SplitLine
        ''' <summary>
        ''' A MoveCount of 0 means the line stays on the original order.
        ''' </summary>
        Private mMoveCount As Decimal
        Public Sub New(ByVal ol As OrderLine)
            OrderLine = ol
        End Sub
        <PELLANOR.PCK(PELLANOR.PropertyType.tString, "", 100, "Ordrelinje", True)>
        Public ReadOnly Property OrderLine As OrderLine
        <PELLANOR.PCK(PELLANOR.PropertyType.tDecimal, "0.###", 70, "Antall", True)>
        Public ReadOnly Property Count As Decimal
            Get
                Return OrderLine.Count
            End Get
        End Property
        <PELLANOR.PCK(PELLANOR.PropertyType.tDecimal, "0.###", 70, "Flytt")>
        Public Property MoveCount As Decimal
            Get
                Return mMoveCount
            End Get
            Set(ByVal value As Decimal)
                ' On a negative line, any nonzero value becomes the whole count: with Count -2,
                ' setting 1 stores -2. On a positive line the value must lie between 0 and Count.
                ' Otherwise the setter throws and the stored value stays as it was.
                If Count < 0 Then
                    If value <> 0 Then value = Count
                ElseIf value < 0 Then
                    Throw New ArgumentOutOfRangeException("MoveCount", "Kan ikke flytte negativt antall")
                ElseIf value > Count Then
                    Throw New ArgumentOutOfRangeException("MoveCount", "Kan ikke flytte mer enn antallet på linjen")
                End If
                mMoveCount = value
            End Set
        End Property
    End Class

    Private mOrder As Order
    Private ReadOnly mLines As New PELLANOR.SmartList(Of SplitLine)

    Public Property Order As Order
        Get
            Return mOrder
        End Get
        Set(ByVal value As Order)
            ' Setting Order rebuilds every SplitLine and resets all move counts to 0. Load reads
            ' mOrder, so Order must be set before the form is shown.
            mOrder = value
            mLines.Clear()
            For Each ol As OrderLine In mOrder.OrderLines
                mLines.Add(New SplitLine(ol))
            Next
        End Set
    End Property

    Public ReadOnly Property Lines As IList(Of SplitLine)
        Get
            Return mLines
        End Get
    End Property

    ''' <summary>
    ''' Den nye ordren etter delingen, ellers Nothing.
    ''' </summary>
    Public ReadOnly Property NewOrder As Order

    Private Sub SplitCreditOrderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Ordre " & mOrder.ID & " - " & mOrder.Customer.Name
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mLines
        GARSATOR.DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)
    End Sub

    ''' <summary>
    ''' Flytter antallene til en ny ordre og lagrer begge. Gir feilmeldingen når ordren ikke kan
    ''' deles, ellers tom tekst.
    ''' </summary>
    Public Function Split() As String
        ' Splitting is refused when nothing moves. It is also refused when every line moves
        ' completely, because that would leave the original order empty.
        If Not mLines.Any(Function(l) l.MoveCount <> 0) Then Return "Ingen linjer er valgt for flytting"
        If mLines.All(Function(l) l.MoveCount = l.Count) Then Return "Alle linjene flyttes; da er det ingenting å dele"
        Dim o = mOrder.Clone(False)
        ' For order 12 whose copied Info is "x", the new Info is "Delt fra ordre 12", a line
        ' break, then "x". With empty Info it is only the first part.
        o.Info = "Delt fra ordre " & mOrder.ID & If(String.IsNullOrEmpty(o.Info), String.Empty, vbCrLf & o.Info)
        For Each l In mLines
            If l.MoveCount = 0 Then Continue For
            If l.MoveCount = l.Count Then
                ' On a full move the line is taken out of the old order without being recorded as
                ' deleted, then re-parented. The same line therefore moves to the new order
                ' instead of being deleted and recreated.
                mOrder.OrderLines.DeleteItemWithoutAddingToDeletedItems(mOrder.OrderLines.IndexOf(l.OrderLine), True)
                l.OrderLine.SetParent(o)
                o.OrderLines.Add(l.OrderLine)
            Else
                ' On a partial move a copy carries the moved amount. For example, Count 5 and
                ' MoveCount 2 leave 3 on the old line and put 2 on the new one.
                Dim nl = l.OrderLine.Clone
                nl.Count = l.MoveCount
                nl.SetParent(o)
                o.OrderLines.Add(nl)
                l.OrderLine.Count -= l.MoveCount
            End If
        Next
        ' Both orders are validated before anything is saved. If either is invalid, its error text
        ' is returned and neither order is saved.
        If Not mOrder.IsValid Then Return mOrder.Error
        If Not o.IsValid Then Return o.Error
        ' NewOrder is set only after both saves have run, so it stays Nothing whenever an error
        ' text is returned.
        o.Save()
        mOrder.Save()
        _NewOrder = o
        Return String.Empty
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' EndEdit commits the cell being edited so its value reaches the MoveCount setter before
        ' Split reads it.
        DataGridView1.EndEdit()
        Dim err = Split()
        If err <> String.Empty Then
            MessageBox.Show(err, "Kan ikke dele ordren", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' NewOrder.ID is read after Split has saved the new order.
        MessageBox.Show("Ordre " & mOrder.ID & " er delt. De flyttede linjene ligger på ordre nr " & NewOrder.ID, "Ordre delt", MessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PELLANOR

''' <summary>
''' Felles for kasse-, faktura- og webjournalen: journalnummeret, bilagene, utskrift, e-post til
''' regnskapsfører og eksport til regnskapet.
''' </summary>
Public MustInherit Class Journal
    Public Event StatusChanged(ByVal Text As String)

    ''' <summary>
    ''' Provides the company name for the heading and, for Email and GenerateElectronicVouchers, the
    ''' printer, the addresses and the export settings.
    ''' </summary>
    Protected ReadOnly mSetup As New Setup
    Private mVats As List(Of Vat)

    Public ReadOnly Property Vouchers As New Vouchers
    Public Property JournalNo As Integer
    Public Property Message As String = String.Empty
    Public Property MessageIcon As MessageBoxIcon = MessageBoxIcon.Information
    Public Property HelpUrl As String = String.Empty

    Protected MustOverride ReadOnly Property Title As String

    Protected Sub OnStatus(ByVal Text As String)
        RaiseEvent StatusChanged(Text)
    End Sub

    ''' <summary>
    ''' Salget på linjene, uten mva kreditert salgskontoen for mva-satsen og mva kreditert
    ''' mva-kontoen.
    ''' </summary>
    Protected Sub AddSales(ByVal VoucherNo As Integer, ByVal VoucherDate As Date, ByVal Text As String, ByVal Lines As IEnumerable(Of OrderLine), ByVal Compact As Boolean)
        ' The VAT rates are loaded once per journal, on the first AddSales call, and reused after
        ' that, so a rate changed later is not seen by this instance.
        If mVats Is Nothing Then mVats = New SmartList(Of Vat)(True).ToList
        ' Lines are grouped by VAT percentage, and each group posts two negated vouchers: the net
        ' total, then the VAT total. For example, 100 + 25 at 25 % and 200 + 30 at 15 % give −100,
        ' −25, −200 and −30.
        For Each g In Lines.GroupBy(Function(l) l.VatPercentage)
            ' A percentage with no matching Vat row is posted to account 0 and does not fail.
            Dim v = mVats.FirstOrDefault(Function(x) x.Percentage = g.Key)
            ' With Compact, every group gets the same text. Otherwise the rate is appended, so
            ' "Salg" at 25 becomes "Salg 25 % mva".
            Dim t = If(Compact, Text, Text & " " & g.Key.ToString("0.##") & " % mva")
            Vouchers.Add(VoucherNo, VoucherDate, If(v Is Nothing, 0, v.SalesAccount), t, -g.Sum(Function(l) l.NetAmount))
            Vouchers.Add(VoucherNo, VoucherDate, If(v Is Nothing, 0, v.AccountSale), t, -g.Sum(Function(l) l.VatAmount))
        Next
    End Sub

    ''' <summary>
    ''' Builds a document named after the journal, with the company name and the journal heading on
    ''' top. Callers own it and dispose it with Using.
    ''' </summary>
    Friend Function NewDoc() As PrintLines
        Dim doc As New PrintLines(Title & " " & JournalNo)
        doc.Columns = {0, 0.12, 0.26, 0.38, -1}
        doc.AddText(mSetup.Name, True, 1.2)
        doc.AddText(Title & " nr " & JournalNo, True, 1.4)
        Return doc
    End Function

    ''' <summary>
    ''' Writes one row per voucher, then a sum row whose last column is Debit minus Credit, then one
    ''' total per account from Vouchers.ByAccount. Call it after NewDoc.
    ''' </summary>
    Friend Sub AddVouchers(ByVal doc As PrintLines)
        doc.AddBoldRow("Bilag", "Dato", "Konto", "Tekst", "Beløp")
        For Each l In Vouchers
            doc.AddRow(l.VoucherNo.ToString, l.VoucherDate.ToShortDateString, l.Account.ToString, l.Text, l.Amount.ToString("n2"))
        Next
        doc.AddRule()
        doc.AddBoldRow("Sum", Nothing, Nothing, "Debet " & Vouchers.Debit.ToString("n2") & "  Kredit " & Vouchers.Credit.ToString("n2"), (Vouchers.Debit - Vouchers.Credit).ToString("n2"))
        doc.AddText(String.Empty)
        doc.AddBoldRow("Konto", Nothing, Nothing, Nothing, "Sum")
        For Each a In Vouchers.ByAccount
            doc.AddRow(a.Key.ToString, Nothing, Nothing, Nothing, a.Value.ToString("n2"))
        Next
    End Sub

    ''' <summary>
    ''' Bilagene på A4: forhåndsvist når Preview er satt, ellers skrevet ut (tom Printer gir
    ''' standardskriveren i oppsettet).
    ''' </summary>
    Public Sub PrintVouchersA4(ByVal Printer As String, ByVal Preview As Boolean)
        Using doc = NewDoc()
            AddVouchers(doc)
            Output(doc, Printer, Preview)
        End Using
    End Sub

    Friend Sub Output(ByVal doc As PrintLines, ByVal Printer As String, ByVal Preview As Boolean)
        ' An empty printer name falls back to the printer in Setup, for both preview and print.
        If Printer = String.Empty Then Printer = mSetup.Printer
        If Preview Then doc.Preview(Printer) Else doc.Print(Printer)
    End Sub

    ''' <summary>
    ''' Sender journalen på e-post til regnskapsføreren (Setup.AccountantEmail).
    ''' </summary>
    Public Sub Email()
        ' Without an accountant address, the user is warned and nothing is built or sent.
        If mSetup.AccountantEmail = String.Empty Then
            MessageBox.Show("Det er ikke angitt noen e-postadresse til regnskapsfører i oppsettet", Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Using doc = NewDoc()
            AddVouchers(doc)
            ' The same document as the printout is sent as plain text. A non-blank return value is
            ' taken as the error text to show.
            Dim result = PELLANOR.Email.SendEmail(False, mSetup.LicenceNo, mSetup.DefaultEmail, mSetup.Name, mSetup.AccountantEmail, String.Empty, String.Empty, Title & " nr " & JournalNo & " fra " & mSetup.Name, doc.ToText)
            If Not String.IsNullOrWhiteSpace(result) Then MessageBox.Show(result, "Kunne ikke sende e-post", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using
    End Sub

    ''' <summary>
    ''' Eksporterer bilagene til regnskapet (UniMicro). Uten regnskapssystem lagres de som semikolonseparert
    ''' fil på journalkatalogen. True når Message skal vises.
    ''' </summary>
    Public Function GenerateElectronicVouchers() As Boolean
        ' Every path through this method sets Message and MessageIcon and returns True.
        If mSetup.AccountingJournalType = AccountingJournalTypeEnum.UniMicro Then
            Try
                ' A failure while connecting or saving becomes an error Message and does not
                ' propagate. On success, the returned voucher numbers are listed, e.g. "(bilag
                ' 101, 102)".
                Dim um As New ElectronicVouchers.UniMicro
                um.Connect(mSetup.AccountingJournalUsername)
                Dim numbers = um.SaveJournalEntries(Title & " nr " & JournalNo, Vouchers)
                Message = Title & " nr " & JournalNo & " er ført i UniMicro (bilag " & String.Join(", ", numbers) & ")"
                MessageIcon = MessageBoxIcon.Information
            Catch ex As Exception
                Message = "Eksport til UniMicro feilet: " & ex.Message
                MessageIcon = MessageBoxIcon.Error
            End Try
            Return True
        ElseIf mSetup.AccountingJournalType <> AccountingJournalTypeEnum.None Then
            ' Other configured systems are reported as unavailable. Only None falls through to the
            ' file export.
            Message = "Eksport til " & mSetup.AccountingJournalType.ToString & " er ikke tilgjengelig fra denne maskinen"
            MessageIcon = MessageBoxIcon.Error
            Return True
        End If
        ' The folder is the configured journal path, then the default journal path, then the temp
        ' folder. For example, a Title of "Kasse journal" with JournalNo 12 gives
        ' Kassejournal_12.csv.
        Dim path = If(mSetup.AccountingJournalPath <> String.Empty, mSetup.AccountingJournalPath, mSetup.DefaultAccountingJournalPath)
        If path = String.Empty Then path = IO.Path.GetTempPath
        Dim file = IO.Path.Combine(path, Title.Replace(" ", String.Empty) & "_" & JournalNo & ".csv")
        Try
            IO.Directory.CreateDirectory(path)
            ' One line per voucher: number;yyyy-MM-dd;account;text;amount. The amount uses
            ' invariant culture, so the decimal separator is always a point. An existing file is
            ' overwritten.
            IO.File.WriteAllLines(file, Vouchers.Select(Function(l) String.Join(";", l.VoucherNo, l.VoucherDate.ToString("yyyy-MM-dd"), l.Account, l.Text, l.Amount.ToString(Globalization.CultureInfo.InvariantCulture))))
            Message = Title & " nr " & JournalNo & " er lagret i " & file
            MessageIcon = MessageBoxIcon.Information
        Catch ex As Exception
            Message = "Kunne ikke lagre " & file & ": " & ex.Message
            MessageIcon = MessageBoxIcon.Error
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Kjører en spørring som gir en kolonne med ID-er.
    ''' </summary>
    Protected Shared Function IDs(ByVal Sql As String, ByVal ParamArray Values As Object()) As List(Of Integer)
        ' Values bind to @p0, @p1 and so on, in order, so the SQL must use those names. Each row's
        ' first column must be a non-null int, or GetInt32 throws.
        Dim l As New List(Of Integer)
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            Using cmd As New SqlCommand(Sql, dbc)
                For i = 0 To Values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, Values(i))
                Next
                Using r = cmd.ExecuteReader
                    While r.Read
                        l.Add(r.GetInt32(0))
                    End While
                End Using
            End Using
        End Using
        Return l
    End Function

    ''' <summary>
    ''' Uses the same p0, p1 naming as IDs. Each call opens its own connection, so separate calls
    ''' share no transaction.
    ''' </summary>
    Protected Shared Sub Execute(ByVal Sql As String, ByVal ParamArray Values As Object())
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            Using cmd As New SqlCommand(Sql, dbc)
                For i = 0 To Values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, Values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class

Imports PCKBO
Imports PELLANOR
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class PCKLink

    ''' <summary>
    ''' Raised with the same text that is stored in mAutoImportLastStatus: at the start, after every
    ''' line read, before favourites are written and at the end. When the import runs through
    ''' ImportVersion2Async, it is raised on the worker's pool thread, so a UI handler has to
    ''' marshal to its own thread.
    ''' </summary>
    Public Shared Event StatusChanged(Status As String)


    ''' <summary>
    ''' True from a call to ImportVersion2Async until the completed handlers of all started
    ''' workers have run. Calling ImportVersion2 directly does not set it.
    ''' </summary>
    Private Shared mAutoImportRunning As Boolean
    ''' <summary>
    ''' Number of workers started by ImportVersion2Async whose completed handler has not yet run. It
    ''' is only changed through Interlocked, and each decrement also recomputes mAutoImportRunning,
    ''' so the flag stays True while any worker is still pending.
    ''' </summary>
    Private Shared mAutoImportCount As Integer
    ''' <summary>
    ''' Denne returnerer sann hvis importen fører kjøre
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property AutoImportRunning As Boolean
        Get
            Return mAutoImportRunning
        End Get
    End Property

    ''' <summary>
    ''' Last status text set by ImportVersion2. If no import file is found, it keeps "Starter
    ''' import..." because the function returns before any other status is set.
    ''' </summary>
    Private Shared mAutoImportLastStatus As String
    ''' <summary>
    ''' Her returneres siste status for import
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property AutoImportLastStatus As String
        Get
            Return mAutoImportLastStatus
        End Get
    End Property

    ''' <summary>
    ''' Starts ImportVersion2 on a BackgroundWorker and returns at once. The running flag is set
    ''' before the start and cleared in the last completed handler, or here if the start throws.
    ''' The flag is not checked, so a second call starts another worker, which imports only if it
    ''' gets the lock in bw_DoWork.
    ''' </summary>
    Public Shared Sub ImportVersion2Async()

        ' A new worker is created on each call, while the handlers are shared subs. All workers
        ' therefore report into the same counter and the same status field.
        Dim bw As New BackgroundWorker
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
        ' The counter is raised before RunWorkerAsync so that the decrement in
        ' bw_RunWorkerCompleted, or in the Catch below, always has a matching increment. Two quick
        ' calls give a count of 2, and the flag stays True until both handlers have run.
        Threading.Interlocked.Increment(mAutoImportCount)
        mAutoImportRunning = True
        Try
            bw.RunWorkerAsync()
        Catch ex As Exception
            ' Reverses the increment above when the worker could not be started, and keeps the
            ' flag True only if other workers are still counted. The exception is then rethrown to
            ' the caller.
            mAutoImportRunning = Threading.Interlocked.Decrement(mAutoImportCount) > 0
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a pool thread. Whatever it stores in e.Result, or whatever it throws, reaches
    ''' bw_RunWorkerCompleted as e.Result or e.Error.
    ''' </summary>
    Private Shared Sub bw_DoWork(sender As Object, e As DoWorkEventArgs)
        ' Using disposes the lock object when the import returns or throws. The arguments name the
        ' SystemData object type, id 0, the current Windows user and 60.
        Using l As New PELLANOR.Lock(PELLANOR.LockObjectType.SystemData, 0, My.User.Name, 60)
            ' When the lock is not obtained, the worker ends without setting e.Result. The
            ' completed handler then receives Nothing and sends no mail, so a second concurrent
            ' import ends silently.
            If l.Lock <> PELLANOR.LockResult.Success Then Exit Sub
            ' The warning list from the import becomes the worker's result. Exceptions are not
            ' caught here, so the worker passes them to the completed handler as e.Error.
            e.Result = ImportVersion2()
        End Using
    End Sub

    ''' <summary>
    ''' Runs on the thread that called RunWorkerAsync when that thread has a synchronization
    ''' context, otherwise on a pool thread. An exception from ImportVersion2, including the
    ''' WarningException raised for FTP failures, arrives here as e.Error and is mailed and
    ''' reported. A warning list is mailed only when it has entries. The Finally clears the running
    ''' flag once no other started worker is pending, even if sending mail throws.
    ''' </summary>
    Private Shared Sub bw_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            ' CancelAsync is never called in this class, so this returns early only if
            ' cancellation is reported. Even then, the Finally block still lowers the counter.
            If e.Cancelled Then Exit Sub
            If e.Error IsNot Nothing Then
                ' Only the exception's Message goes into the mail body. The full exception is then
                ' passed to Licence.ReportError.
                SetupUI.SendAdminEmail($"PCKLink feilet for {Setup.SharedLicenceNo} {Setup.SharedName}", $"Import av varer med PCKlink returnerte {e.Error.Message}")
                Licence.ReportError(e.Error)
            Else
                ' e.Result is Nothing when the lock was not obtained or when ImportVersion2 found
                ' no file. Both cases fall through without mail because of the test below.
                Dim Warnings As List(Of String) = e.Result
                If Warnings IsNot Nothing AndAlso Warnings.Count > 0 Then
                    SetupUI.SendAdminEmail($"PCKLink advarsler for {Setup.SharedLicenceNo} {Setup.SharedName}", $"Import av varer med PCKlink returnerte følgende meldinger{vbCrLf}{vbCrLf}{String.Join(vbCrLf, Warnings.ToArray)}")
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Runs after any mail is sent, and also when sending fails and the exception is
            ' rethrown, so the counter cannot stay raised for a completed worker.
            mAutoImportRunning = Threading.Interlocked.Decrement(mAutoImportCount) > 0
        End Try
    End Sub

    ''' <summary>
    ''' Denne rutinen importerer data fra en tekstfil på formatet som lages av PCKWin
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ImportVersion2() As List(Of String)

        ' Status texts are stored in a shared field before each event is raised, so
        ' AutoImportLastStatus can be polled instead of handling the event.
        mAutoImportLastStatus = "Starter import..."
        RaiseEvent StatusChanged(mAutoImportLastStatus)
        'Opprett logg for varer uten varenr
        Dim mImportErrors As New List(Of String)

        ' Supplies every setting the import reads: the Ftp switch, Server (a host or a folder
        ' path), UserName, Password, FileName, ImportOptions, SkipFields and IncludeFavorites.
        Dim clientSetup As New SetupClient
        ' Rules checked through GetRule for every article line. They decide whether sale price,
        ' purchase price and freight are taken from the file.
        Dim mClientRules As New SmartList(Of ClientRules)(True)

        Dim FTP As New Ftp

        ' Stays Nothing when no import file exists. That ends the function right after this block
        ' and leaves nothing to clean up.
        Dim sr As IO.StreamReader = Nothing
        ' On FTP, the directory listing is read as one text and the file names are searched for in
        ' it, case-insensitively, as substrings.
        If clientSetup.Ftp Then
            FTP.Server = clientSetup.Server
            FTP.User = clientSetup.UserName
            FTP.Password = clientSetup.Password
            Try
                ' ListDirectory is called with an empty path, so the listing is of the directory
                ' the connection starts in.
                Dim files As String = FTP.ListDirectory("")
                ' The name with this computer's suffix is checked first. A file already claimed by
                ' this computer, for example "vare.txt.KASSE1", is therefore read again before any
                ' new "vare.txt" is touched.
                If files.ToLower.Contains((clientSetup.FileName & "." & My.Computer.Name).ToLower) Then
                    ' Code page 1252 is used for the whole file. The base64 fields decoded later
                    ' use the same encoding.
                    sr = New System.IO.StreamReader(FTP.DownloadFile(clientSetup.FileName & "." & My.Computer.Name), System.Text.Encoding.GetEncoding(1252))
                ElseIf files.ToLower.Contains(clientSetup.FileName.ToLower) Then
                    ' Renaming claims the file before reading it, so that "vare.txt" becomes
                    ' "vare.txt.KASSE1" on a computer named KASSE1. The same suffixed name is the
                    ' one deleted after the loop.
                    FTP.RenameFile(clientSetup.FileName, clientSetup.FileName & "." & My.Computer.Name)
                    sr = New System.IO.StreamReader(FTP.DownloadFile(clientSetup.FileName & "." & My.Computer.Name), System.Text.Encoding.GetEncoding(1252))
                End If
            Catch ex As Exception
                ' Any failure in listing, renaming or downloading closes the FTP stream and raises
                ' a WarningException that carries the original message. No line is processed, and
                ' the async path mails that message.
                FTP.CloseStream()
                Throw New WarningException("Noe gikk galt ved oppkobling til FTP" & vbCrLf & vbCrLf & ex.Message)
            End Try
        Else
            ' Without FTP, Server is used as a folder path, and the same claim-by-suffix order
            ' applies: an existing suffixed file first, otherwise the plain name.
            If System.IO.File.Exists(IO.Path.Combine(clientSetup.Server, clientSetup.FileName & "." & My.Computer.Name)) Then
                sr = New System.IO.StreamReader(IO.Path.Combine(clientSetup.Server, clientSetup.FileName & "." & My.Computer.Name), System.Text.Encoding.GetEncoding(1252))
            ElseIf System.IO.File.Exists(IO.Path.Combine(clientSetup.Server, clientSetup.FileName)) Then
                ' File.Move renames inside the same folder. If another computer moves the plain
                ' file first, the exception escapes this function, because this branch has no Try.
                IO.File.Move(IO.Path.Combine(clientSetup.Server, clientSetup.FileName), IO.Path.Combine(clientSetup.Server, clientSetup.FileName & "." & My.Computer.Name))
                sr = New System.IO.StreamReader(IO.Path.Combine(clientSetup.Server, clientSetup.FileName & "." & My.Computer.Name), System.Text.Encoding.GetEncoding(1252))
            End If
        End If

        ' Exit Function returns Nothing as the list. Callers and bw_RunWorkerCompleted treat that
        ' the same as no warnings.
        If sr Is Nothing Then Exit Function

        Dim Article As New Article
        ' These three hold the object made by the last "9", "12" and "4" line respectively. Lines
        ' "10", "13" and "11" add to them, and each is reset to Nothing when its creating line
        ' fails.
        Dim ArticleAddition As ArticleAddition = Nothing
        Dim ComboDiscount As ComboDiscount = Nothing
        Dim SizeColor As SizeColor = Nothing

        Dim EanNo As New EanNo

        ' The loop reads ahead: s is the current line, and the next ReadLine happens after
        ' JumpBNext. The loop ends when ReadLine returns Nothing at the end of the file.
        Dim s As String = sr.ReadLine
        ' Assigning Nothing to an Integer gives 0. The counter counts every line read, including
        ' ones that failed or matched no record type.
        Dim linjeteller As Integer = Nothing

        ' Favourite rows are only collected here. They reach the database after the file is
        ' closed, and only if at least one was collected.
        Dim Favourites As New List(Of HqSetup.Favourite)

        'Sett opp ordbøker:
        Dim Artgr1 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        ' These dictionaries map the code in field 1 of a reference line to the database ID of the
        ' record it matched or created. Each starts with 0 mapped to ID 0, so a reference field of
        ' "0" clears the link. The string fields are converted to Integer keys, so a non-numeric
        ' code throws. A code with no entry makes Item throw KeyNotFoundException, which the
        ' per-line Catch records as a warning without saving that line.
        Dim Orderlinerule As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Artgr2 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Vat As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Postinggroup As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Supplier As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Artgr3 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Unit As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Manufacturer As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Productline As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Department As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Project As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim AcObject As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory1 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory2 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory3 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory4 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory5 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory6 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory7 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory8 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory9 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory10 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory11 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory12 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim ArticleCategory13 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Webartgr1 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Webartgr2 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        Dim Webartgr3 As New Dictionary(Of Integer, Integer) From {{0, 0}}
        ' Size and colour are keyed by their names rather than by numeric codes. The empty string
        ' maps to ID 0, so a variant line with no size or no colour links to ID 0.
        Dim Sizes As New Dictionary(Of String, Integer) From {{String.Empty, 0}}
        Dim Colours As New Dictionary(Of String, Integer) From {{String.Empty, 0}}
        Dim Currency As New Dictionary(Of Integer, Integer) From {{0, 0}}

        ' Article number of the last article that received an addition on a "9" line. It is used
        ' only in the warnings written for the "10" lines that follow.
        Dim Articlenos As String = String.Empty
        ' The main group from the last "A" line. "B" lines add alternatives to it, and it stays
        ' Nothing until the first "A" line, which makes earlier "B" lines do nothing.
        Dim ag1 As MainGroup = Nothing

        Do Until s Is Nothing

            ' Fields are split on tabs and trimmed. Field numbers below are zero-based positions
            ' in tegn, field 0 being the record type. A blank line splits into one empty field and
            ' matches no Case.
            Dim tegn() As String = Split(s, vbTab)
            For i As Integer = 0 To tegn.Length - 1
                tegn(i) = tegn(i).Trim
            Next
            ' Each line has its own Try. A conversion error, a missing dictionary key or a
            ' too-short row on one line is recorded and the next line is still read.
            Try
                'Sjekk om det er vanlige områdenavn:

                Select Case tegn(0)

                    ' Starting a new section drops favourites collected so far. When the
                    ' combo-discount option is on, every existing combo discount is deleted, so
                    ' the "12"/"13" lines that follow rebuild the full set.
                    Case "START"
                        Favourites.Clear()
                        If clientSetup.ImportOptions.HasFlag(SetupClient.Options.ComboDiscount) Then
                            ComboDiscount.DeleteAllComboDiscounts()
                        End If
                    ' Version-one favourite rows carry no group id, so they are stored with group
                    ' 0. They are collected only when any favourites flag is set, because
                    ' IncludeFavorites is compared with 0.
                    Case "X" 'Favoritter
                        If clientSetup.IncludeFavorites > 0 Then
                            If tegn.Length > 10 Then
                                Dim opacity As Decimal
                                ' A missing or non-numeric value in field 10 falls back to 9. The
                                ' same fallback is used in the "XX" case.
                                If Not Decimal.TryParse(tegn(10), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, opacity) Then opacity = 9
                                If String.IsNullOrEmpty(tegn(7)) Then
                                    Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Nothing, tegn(8), tegn(9), opacity, 0))
                                Else
                                    ' Field 7 holds the picture as base64. An empty field passes
                                    ' Nothing, and the insert later writes that as DBNull.
                                    Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Convert.FromBase64String(tegn(7)), tegn(8), tegn(9), opacity, 0))
                                End If
                            ElseIf tegn.Length > 7 AndAlso Not String.IsNullOrEmpty(tegn(7)) Then
                                ' Rows of 8 to 10 fields get 1, 1 and 9 for the three trailing
                                ' values, as do shorter rows below. A row shorter than 7 fields
                                ' throws on tegn(6) and is logged.
                                Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Convert.FromBase64String(tegn(7)), 1, 1, 9, 0))
                            Else
                                Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Nothing, 1, 1, 9, 0))
                            End If
                        End If
                    ' Version two requires at least 12 fields, because field 11 holds the group
                    ' id. Shorter rows are skipped without a warning.
                    Case "XX" 'Favoritter V2, med gruppeid
                        If clientSetup.IncludeFavorites > 0 AndAlso tegn.Length > 11 Then
                            Dim opacity As Decimal
                            If Not Decimal.TryParse(tegn(10), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, opacity) Then opacity = 9
                            If String.IsNullOrEmpty(tegn(7)) Then
                                Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Nothing, tegn(8), tegn(9), opacity, tegn(11)))
                            Else
                                Favourites.Add(New HqSetup.Favourite(tegn(1), tegn(2), tegn(3), tegn(4), tegn(5), tegn(6), Convert.FromBase64String(tegn(7)), tegn(8), tegn(9), opacity, tegn(11)))
                            End If
                        End If
                    ' Main groups are matched by name. Field 3, when present, sets MainGroupNo on
                    ' both new and existing groups, so an existing group's number is updated from
                    ' the file.
                    Case "A" 'Varegruppe1

                        ag1 = New MainGroup
                        ' Single quotes are doubled for the SQL literal, so a name like O'Neil is
                        ' looked up as 'O''Neil'. The same escaping is used by every name-based
                        ' lookup below.
                        If Not ag1.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then
                            ag1.Name = tegn(2)
                            If tegn.Length > 3 Then ag1.MainGroupNo = tegn(3)
                        Else
                            If tegn.Length > 3 Then ag1.MainGroupNo = tegn(3)
                        End If
                        ' The group's existing alternatives are marked deleted before it is saved.
                        ' The "B" lines that follow then set or re-create alternatives by name.
                        ag1.Alternatives.MarkItemsDeleted()
                        Try
                            ag1.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre varegruppe1: {0}\n-({1})", ag1.Name, ex.Message).Replace("\n", vbCrLf))
                        End Try
                        ' The first line with a given code wins, and later duplicates are ignored.
                        ' Because 0 is preset, code 0 always maps to ID 0 rather than to the
                        ' group.
                        If Not Artgr1.ContainsKey(tegn(1)) Then Artgr1.Add(tegn(1), ag1.ID)

                    ' Alternative for the main group from the last "A" line. A name already in
                    ' ag1.Alternatives gets its price change updated in place; otherwise a new
                    ' alternative is created.
                    Case "B" 'Varegruppe1-Alternativ
                        If ag1 IsNot Nothing Then
                            For Each ag1a As ArticleGroupAlternative In ag1.Alternatives
                                If ag1a.Alternative = tegn(1) Then
                                    ' With NumberStyles.Any and the invariant culture, a dot is
                                    ' the decimal separator and a comma is a thousands separator,
                                    ' so "12.50" gives 12.50. If parsing fails, TryParse writes 0
                                    ' and VB copies it back into the property.
                                    Decimal.TryParse(tegn(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, ag1a.PriceChange)
                                    ag1a.Save()
                                    ' The update is saved directly, and the jump skips creating a
                                    ' duplicate. JumpBNext is outside the Try, so the line is
                                    ' still counted.
                                    GoTo JumpBNext
                                End If
                            Next

                            Dim ag1a1 As New ArticleGroupAlternative(ag1)
                            ag1a1.Alternative = tegn(1)
                            Decimal.TryParse(tegn(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, ag1a1.PriceChange)
                            Try
                                ag1a1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varegruppe-alternativet {0} for gruppe {1}" & "\n-({2})", ag1a1.Alternative, ag1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                    ' Order line rules are matched by name. Only a new rule gets its flags and
                    ' sort order from the file; an existing rule is left as it is.
                    Case "C" 'Ordrelinjeregel
                        Dim orlr As New OrderLineRule
                        If Not orlr.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then
                            orlr.Name = tegn(2)
                            orlr.CheckValidity = tegn(3)
                            orlr.ReducedVat = tegn(4)
                            orlr.UseAlternativePrice = tegn(5)
                            If tegn.Length > 6 Then Integer.TryParse(tegn(6), orlr.SortOrder)
                            Try
                                orlr.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre ordrelinjeregel {0}" & "\n-({1})", orlr.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try

                        End If
                        ' Unlike the other reference types, this Add has no ContainsKey test. A
                        ' repeated code therefore raises ArgumentException, and that line is
                        ' logged instead of mapped.
                        Orderlinerule.Add(tegn(1), orlr.ID)

                    ' The group's order line rule is resolved from field 3 through the "C" codes
                    ' read earlier. The rule and the group number are set for both new and
                    ' existing groups.
                    Case "D" 'Varegruppe2
                        Dim ag2 As New ArticleGroup2
                        If Not ag2.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then
                            ag2.Name = tegn(2)
                            ag2.OrderLineRule.ID = Orderlinerule.Item(tegn(3))
                            If tegn.Length > 4 Then ag2.ArticleGroup2No = tegn(4)
                        Else
                            ag2.OrderLineRule.ID = Orderlinerule.Item(tegn(3))
                            If tegn.Length > 4 Then ag2.ArticleGroup2No = tegn(4)
                        End If

                        Try
                            ag2.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre varegruppe2 {0}" & "\n-({1})", ag2.Name, ex.Message).Replace("\n", vbCrLf))
                        End Try
                        If Not Artgr2.ContainsKey(tegn(1)) Then Artgr2.Add(tegn(1), ag2.ID)

                    ' VAT rates are matched by percentage, not by name. Field 3 is read once for
                    ' the lookup and once for a new record's Percentage.
                    Case "E" 'Momssatser
                        Dim vat1 As New Vat
                        Dim vatPercentage As Decimal
                        ' For the lookup, commas are turned into dots first, so "25,00" is looked
                        ' up as 25.00. The number is written back with the invariant culture so
                        ' the SQL literal uses a dot.
                        Decimal.TryParse(Replace(tegn(3), ",", "."), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, vatPercentage)
                        If Not vat1.Fetch("Percentage=" & vatPercentage.ToString(Globalization.CultureInfo.InvariantCulture)) Then
                            vat1.Name = tegn(2)
                            Decimal.TryParse(tegn(3), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, vat1.Percentage)
                            ' New VAT records get this fixed sales account. Existing records are
                            ' not changed.
                            vat1.AccountSale = 2700
                            Try
                                vat1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre momssats {0}" & "\n-({1})", vat1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        ' When the save fails, vat1.ID is whatever the unsaved object holds, and
                        ' that value is still mapped.
                        If Not Vat.ContainsKey(tegn(1)) Then Vat.Add(tegn(1), vat1.ID)
                    ' Posting groups are matched by name. A new group takes its two VAT links from
                    ' fields 4 and 5 through the "E" codes, so the VAT lines must come first.
                    Case "F"
                        Dim pg As New PostingGroup
                        If Not pg.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then
                            'hvis id-en ikke eksisterer, opprett ny:
                            pg.Name = tegn(2)
                            pg.VatTax = tegn(3)
                            pg.Vat1.ID = Vat.Item(tegn(4))
                            pg.Vat2.ID = Vat.Item(tegn(5))
                            pg.Account = tegn(6)
                            pg.Account2 = tegn(7)
                            pg.FreeAccount = tegn(8)

                            Try
                                pg.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre hovedgruppe {0}" & "\n-({1})", pg.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try

                        End If
                        ' Posting group codes are later used in field 14 of article lines.
                        If Not Postinggroup.ContainsKey(tegn(1)) Then Postinggroup.Add(tegn(1), pg.ID)
                    ' Currencies are matched by ISO code in field 9 rather than by name. The
                    ' exchange rate and smallest denomination are parsed with the invariant number
                    ' format.
                    Case "G" 'Valuta
                        Dim iCurrency As New Currency
                        If Not iCurrency.Fetch("ISO='" & tegn(9).Replace("'", "''") & "'") Then
                            iCurrency.Name = tegn(2)
                            iCurrency.Account = tegn(3)
                            iCurrency.AccountingCurrencyCode = tegn(4)
                            iCurrency.BIC = tegn(5)
                            Decimal.TryParse(tegn(6), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, iCurrency.ExchangeRate)
                            iCurrency.ExchangeUnit = tegn(7)
                            iCurrency.IBAN = tegn(8)
                            iCurrency.ISO = tegn(9)
                            Decimal.TryParse(tegn(10), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, iCurrency.SmallestDenomination)
                            Try
                                iCurrency.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre valutaen {0}" & "\n-({1})", iCurrency.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Currency.ContainsKey(tegn(1)) Then Currency.Add(tegn(1), iCurrency.ID)
                    ' Suppliers are looked up by company number in field 6 when it is not empty,
                    ' and otherwise, or when that fails, by name. A record is created only when
                    ' both lookups fail.
                    Case "H" 'Leverandør

                        Dim Supp As New Supplier
                        If tegn(6).Trim = String.Empty OrElse Not Supp.Fetch("CompanyNo='" & tegn(6).Replace("'", "''") & "'") Then
                            If Not Supp.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then


                                Supp.Name = tegn(2)
                                Supp.MailingAddress = tegn(3)
                                Supp.MailingZip = tegn(4)
                                Supp.MailingCity = tegn(5)
                                Supp.CompanyNo = tegn(6)
                                Supp.Telephone = tegn(7)
                                Supp.Telefax = tegn(8)
                                Supp.Email = tegn(9)
                                ' New suppliers get a generated supplier number, because the file
                                ' gives none.
                                Supp.AutoNewNo = True
                                Try
                                    Supp.Save()
                                Catch ex As Exception
                                    mImportErrors.Add(String.Format("Kunne ikke lagre leverandøren {0}" & "\n-({1})", Supp.Name, ex.Message).Replace("\n", vbCrLf))
                                End Try
                            End If
                        End If
                        ' The code mapped here is what field 41 of long article rows refers to.
                        If Not Supplier.ContainsKey(tegn(1)) Then
                            Supplier.Add(tegn(1), Supp.ID)
                        End If

                    ' Group 3 is matched by lowercase "name", and field 3 updates ArticleGroup3No
                    ' on both new and existing groups before saving.
                    Case "I" 'Varegruppe3
                        Dim ag3 As New ArticleGroup3
                        If Not ag3.Fetch("name='" & tegn(2).Replace("'", "''") & "'") Then
                            ag3.Name = tegn(2)
                            ag3.ArticleGroup3No = tegn(3)
                        Else
                            ag3.ArticleGroup3No = tegn(3)
                        End If

                        Try
                            ag3.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre varegeuppe3 {0}" & "\n-({1})", ag3.Name, ex.Message).Replace("\n", vbCrLf))
                        End Try
                        If Not Artgr3.ContainsKey(tegn(1)) Then
                            Artgr3.Add(tegn(1), ag3.ID)

                        End If
                    ' Units, manufacturers and product lines below follow one pattern: match by
                    ' name, and when nothing matches, create with the number in field 3. An
                    ' existing record keeps its own number.
                    Case "J"
                        Dim un1 As New Unit
                        If Not un1.Fetch("name='" & tegn(2).Replace("'", "''") & "'") Then
                            un1.Name = tegn(2)
                            un1.UnitNo = tegn(3)
                            Try
                                un1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre enheten {0}" & "\n-({1})", un1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Unit.ContainsKey(tegn(1)) Then
                            Unit.Add(tegn(1), un1.ID)

                        End If

                    Case "K"
                        Dim mf1 As New Manufacturer
                        If Not mf1.Fetch("name='" & tegn(2).Replace("'", "''") & "'") Then
                            mf1.Name = tegn(2)
                            mf1.ManufacturerNo = tegn(3)
                            Try
                                mf1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre produsenten {0}" & "\n-({1})", mf1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Manufacturer.ContainsKey(tegn(1)) Then
                            Manufacturer.Add(tegn(1), mf1.ID)

                        End If
                    Case "L"
                        Dim pline As New ProductLine
                        If Not pline.Fetch("name='" & tegn(2).Replace("'", "''") & "'") Then
                            pline.Name = tegn(2)
                            pline.ProductLineNo = tegn(3)
                            Try
                                pline.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre produktserien {0}" & "\n-({1})", pline.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Productline.ContainsKey(tegn(1)) Then
                            Productline.Add(tegn(1), pline.ID)

                        End If
                    ' Departments, projects and objects are matched by the number in field 3
                    ' instead of the name. An existing record keeps its name even if the file has
                    ' another.
                    Case "M"
                        Dim Dept As New Department
                        If Not Dept.Fetch("DepartmentNo='" & tegn(3).Replace("'", "''") & "'") Then
                            Dept.Name = tegn(2)
                            Dept.DepartmentNo = tegn(3)
                            Try
                                Dept.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre avdelingen {0}" & "\n-({1})", Dept.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Department.ContainsKey(tegn(1)) Then
                            Department.Add(tegn(1), Dept.ID)

                        End If
                    Case "N"
                        Dim Proj As New Project
                        If Not Proj.Fetch("ProjectNo='" & tegn(3).Replace("'", "''") & "'") Then
                            Proj.Name = tegn(2)
                            Proj.ProjectNo = tegn(3)
                            Try
                                Proj.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre prosjektet {0}" & "\n-({1})", Proj.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Project.ContainsKey(tegn(1)) Then
                            Project.Add(tegn(1), Proj.ID)

                        End If
                    Case "O"
                        Dim AcObj As New AcObject
                        If Not AcObj.Fetch("AcObjectNo='" & tegn(3).Replace("'", "''") & "'") Then
                            AcObj.Name = tegn(2)
                            AcObj.AcObjectNo = tegn(3)
                            Try
                                AcObj.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre objektet {0}" & "\n-({1})", AcObj.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not AcObject.ContainsKey(tegn(1)) Then
                            AcObject.Add(tegn(1), AcObj.ID)

                        End If

                    ' Category names arrive base64-encoded as code-page-1252 bytes, so tabs and
                    ' other special characters in a name cannot break the line. Q2 to Q13 repeat
                    ' this pattern, each feeding its own dictionary for fields 59 to 71 of article
                    ' lines.
                    Case "Q1" 'Varekategori1
                        Dim varekat As New ArticleCategory1
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori1 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory1.ContainsKey(tegn(1)) Then ArticleCategory1.Add(tegn(1), varekat.ID)
                    Case "Q2" 'Varekategori2
                        Dim varekat As New ArticleCategory2
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori2 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory2.ContainsKey(tegn(1)) Then ArticleCategory2.Add(tegn(1), varekat.ID)
                    Case "Q3" 'Varekategori3
                        Dim varekat As New ArticleCategory3
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori3 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory3.ContainsKey(tegn(1)) Then ArticleCategory3.Add(tegn(1), varekat.ID)
                    Case "Q4" 'Varekategori4
                        Dim varekat As New ArticleCategory4
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori4 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory4.ContainsKey(tegn(1)) Then ArticleCategory4.Add(tegn(1), varekat.ID)
                    Case "Q5" 'Varekategori5
                        Dim varekat As New ArticleCategory5
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori5 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory5.ContainsKey(tegn(1)) Then ArticleCategory5.Add(tegn(1), varekat.ID)
                    Case "Q6" 'Varekategori6
                        Dim varekat As New ArticleCategory6
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori6 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory6.ContainsKey(tegn(1)) Then ArticleCategory6.Add(tegn(1), varekat.ID)
                    Case "Q7" 'Varekategori7
                        Dim varekat As New ArticleCategory7
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori7 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory7.ContainsKey(tegn(1)) Then ArticleCategory7.Add(tegn(1), varekat.ID)
                    Case "Q8" 'Varekategori8
                        Dim varekat As New ArticleCategory8
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori8 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory8.ContainsKey(tegn(1)) Then ArticleCategory8.Add(tegn(1), varekat.ID)
                    Case "Q9" 'Varekategori9
                        Dim varekat As New ArticleCategory9
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori9 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory9.ContainsKey(tegn(1)) Then ArticleCategory9.Add(tegn(1), varekat.ID)
                    Case "Q10" 'Varekategori10
                        Dim varekat As New ArticleCategory10
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori10 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory10.ContainsKey(tegn(1)) Then ArticleCategory10.Add(tegn(1), varekat.ID)
                    Case "Q11" 'Varekategori11
                        Dim varekat As New ArticleCategory11
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori11 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory11.ContainsKey(tegn(1)) Then ArticleCategory11.Add(tegn(1), varekat.ID)
                    Case "Q12" 'Varekategori12
                        Dim varekat As New ArticleCategory12
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori12 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory12.ContainsKey(tegn(1)) Then ArticleCategory12.Add(tegn(1), varekat.ID)
                    Case "Q13" 'Varekategori13
                        Dim varekat As New ArticleCategory13
                        Dim VarekatNavn As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not varekat.Fetch("Name='" & VarekatNavn.Replace("'", "''") & "'") Then
                            varekat.Name = VarekatNavn
                            Try
                                varekat.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre varekategori13 {0}" & "\n-({1})", varekat.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not ArticleCategory13.ContainsKey(tegn(1)) Then ArticleCategory13.Add(tegn(1), varekat.ID)
                    ' Web groups use the same base64 name pattern. R1, R2 and R3 feed the
                    ' dictionaries read from fields 100, 101 and 102 of article lines.
                    Case "R1" 'WebArtikkelgruppe1
                        Dim webgr1 As New WebArticleGroup1
                        Dim wbg1Name As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not webgr1.Fetch("Name='" & wbg1Name.Replace("'", "''") & "'") Then
                            webgr1.Name = wbg1Name
                            Try
                                webgr1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre webgruppe1 {0}" & "\n-({1})", webgr1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Webartgr1.ContainsKey(tegn(1)) Then Webartgr1.Add(tegn(1), webgr1.ID)
                    Case "R2" 'WebArtikkelgruppe2
                        Dim webgr1 As New WebArticleGroup2
                        Dim wbg1Name As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not webgr1.Fetch("Name='" & wbg1Name.Replace("'", "''") & "'") Then
                            webgr1.Name = wbg1Name
                            Try
                                webgr1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre webgruppe1 {0}" & "\n-({1})", webgr1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Webartgr2.ContainsKey(tegn(1)) Then Webartgr2.Add(tegn(1), webgr1.ID)
                    Case "R3" 'WebArtikkelgruppe3
                        Dim webgr1 As New WebArticleGroup3
                        Dim wbg1Name As String = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        If Not webgr1.Fetch("Name='" & wbg1Name.Replace("'", "''") & "'") Then
                            webgr1.Name = wbg1Name
                            Try
                                webgr1.Save()
                            Catch ex As Exception
                                mImportErrors.Add(String.Format("Kunne ikke lagre webgruppe1 {0}" & "\n-({1})", webgr1.Name, ex.Message).Replace("\n", vbCrLf))
                            End Try
                        End If
                        If Not Webartgr3.ContainsKey(tegn(1)) Then Webartgr3.Add(tegn(1), webgr1.ID)

                    ' Field 1 is the article number. The shared Article is pointed at it, and its
                    ' ID is checked right after, to tell a known number from an unknown one.
                    Case "1"
                        Article.ArticleNo = tegn(1)
                        ' For an unknown number, the article owning the EAN in field 31 is fetched
                        ' instead. If it is found, SetNewArticleNo tries to give it the file's
                        ' number, and when that returns False the number is assigned directly.
                        If Article.ID <= 0 Then


                            'hvis ID-en ikke eksisterer, forsøk å hente:
                            If Article.Fetch("ArticleID=(Select top 1 ArticleID from EanNos where EanNo='" & tegn(31).Replace("'", "''") & "')") Then
                                'forsøk å redde vareno
                                If Not Article.SetNewArticleNo(tegn(1)) Then
                                    Article.ArticleNo = tegn(1)
                                End If
                            End If
                        End If
                        ' Name, description, info texts, price unit and second name are base64 in
                        ' code page 1252. A malformed value throws and skips the save of the whole
                        ' line.
                        Article.Name = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(2)))
                        ' Field 3 must be a code from an earlier "A" line or 0; otherwise Item
                        ' throws and the article is not saved.
                        Article.MainGroup.ID = Artgr1.Item(tegn(3))

                        ' The first client rule that applies to this article decides below whether
                        ' net price, purchase price and freight are overwritten. With no rule, all
                        ' three are imported.
                        Dim clientRule As ClientRules = GetRule(Article, mClientRules)
                        If clientRule Is Nothing OrElse Not clientRule.DoNotImportPrice Then
                            Decimal.TryParse(tegn(4), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.NetPrice)
                        End If
                        If clientRule Is Nothing OrElse Not clientRule.DoNotImportPurchasePrice Then
                            Try
                                Decimal.TryParse(tegn(5), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.PurchasePrice)
                            Catch ex As Exception
                            End Try
                        End If
                        ' This and other direct assignments from string fields rely on implicit
                        ' conversion, so a non-numeric or non-boolean value throws and the line is
                        ' logged unsaved.
                        Article.PackingCount = tegn(6)
                        Decimal.TryParse(tegn(7), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.PurchaseCount)

                        Article.NobbNo = tegn(8)
                        Article.Supplier.SupplierNo = tegn(9)
                        Article.SupplierArticleNo = tegn(10)
                        Decimal.TryParse(tegn(11), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.OfferPrice)
                        ' Offer dates are parsed with the invariant culture; a value that fails to
                        ' parse sets the date to its default.
                        Date.TryParse(tegn(12), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Article.StartOfferPrice)
                        Date.TryParse(tegn(13), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Article.StopOfferPrice)
                        ' The posting group comes from the "F" codes. Field 16 is not read
                        ' anywhere in this case.
                        Article.PostingGroup.ID = Postinggroup.Item(tegn(14))
                        If clientRule Is Nothing OrElse Not clientRule.DoNotImportPurchasePrice Then
                            Decimal.TryParse(tegn(15), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Freight)
                        End If
                        Article.SerialNumbers = tegn(17)
                        Article.ProducerArticleNo = tegn(18)
                        Article.StockControl = tegn(19)
                        Article.UpdateOutPrice = tegn(20)
                        Article.DoNotAskForPrice = tegn(21)
                        ' The extra article is set by article number. A "7" line can change it
                        ' again for any existing article.
                        Article.ExtraArticle.ArticleNo = tegn(22)
                        Article.Description = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(23)))
                        Decimal.TryParse(tegn(24), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.WebStockLimit)
                        ' SkipFields lets a client keep its own web visibility, size/colour switch
                        ' and stock limits. When the flag is set, the field in the file is
                        ' ignored.
                        If Not clientSetup.SkipFields.HasFlag(SetupClient.FieldToSkip.ShowOnWeb) Then
                            Article.VisibleOnWeb = tegn(25)
                        End If
                        Article.SellAsComponents = tegn(26)
                        Article.ArticleGroup2.ID = Artgr2.Item(tegn(27))
                        Article.PickingListPrinterType = tegn(28)
                        Decimal.TryParse(tegn(29), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.AlternativePrice)
                        Article.NoDiscount = tegn(30)
                        ' The EAN in field 31 is added only if the article does not already have
                        ' it and it passes IsValid. An invalid EAN is logged while the rest of the
                        ' article is still saved.
                        If tegn(31) <> String.Empty Then
                            For Each EX As EanNo In Article.EanNos
                                If tegn(31) = EX.EanNo Then GoTo nr1NextEan
                            Next
                            Dim nEan As New EanNo(Article)
                            nEan.EanNo = tegn(31)

                            If nEan.IsValid Then
                                Article.EanNos.Add(nEan)
                            Else
                                mImportErrors.Add("Eannr " & nEan.EanNo & " er ikke gyldig for vare " & Article.ArticleNo & vbCrLf & "-(" & nEan.Error & ")")
                            End If
                        End If
' Target for skipping the EAN add when the number is already on the article. Processing continues
' with field 32.
nr1NextEan:
                        Article.ShowOrderLineInfo = tegn(32)
                        Article.CountFromScale = tegn(33)
                        Article.PrintLabels = tegn(34)
                        Article.ExcludeTurnover = tegn(35)
                        If Not clientSetup.SkipFields.HasFlag(SetupClient.FieldToSkip.SizeColor) Then
                            Article.UseSizeColor = tegn(36)
                        End If


                        ' The field-count tests let shorter rows skip these fields, which are then
                        ' not assigned on this line. Every lookup inside uses the dictionaries
                        ' filled by the reference lines.
                        If tegn.Length > 57 Then
                            Article.Currency.ID = Currency.Item(tegn(37))
                            Decimal.TryParse(tegn(38), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.CurrencyPurchasePrice)
                            Decimal.TryParse(tegn(39), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.FreightPercentage)
                            Decimal.TryParse(tegn(40), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.DutyPercentage)
                            ' For these rows, the supplier is set again by ID from the "H" code in
                            ' field 41, after field 9 set its supplier number above.
                            Article.Supplier.ID = Supplier.Item(tegn(41))
                            Article.ArticleGroup3.ID = Artgr3.Item(tegn(42))
                            Article.ReplacementArticle.ArticleNo = tegn(43)
                            Article.Unit.ID = Unit.Item(tegn(44))
                            Article.AutoAlternatives = tegn(45)
                            Article.AskCostPrice = tegn(46)
                            Decimal.TryParse(tegn(47), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.SuggestedPrice)
                            Decimal.TryParse(tegn(48), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.AlternativePrice2)
                            Article.VatBase = tegn(49)
                            Decimal.TryParse(tegn(50), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Weight)
                            'pluknr. ikke i bruk:
                            Article.ExternalLink = tegn(52)
                            Article.Manufacturer.ID = Manufacturer.Item(tegn(53))
                            Article.ProductLine.ID = Productline.Item(tegn(54))
                            Article.Department.ID = Department.Item(tegn(55))
                            Article.Project.ID = Project.Item(tegn(56))
                            Article.AcObject.ID = AcObject.Item(tegn(57))
                            ' An empty status field leaves the article's status as it was.
                            If tegn(58) <> String.Empty Then Article.Status = tegn(58)
                        End If
                        ' Category links use the "Q" codes; 0 clears a category.
                        If tegn.Length > 73 Then
                            Article.ArticleCategory1.ID = ArticleCategory1.Item(tegn(59))
                            Article.ArticleCategory2.ID = ArticleCategory2.Item(tegn(60))
                            Article.ArticleCategory3.ID = ArticleCategory3.Item(tegn(61))
                            Article.ArticleCategory4.ID = ArticleCategory4.Item(tegn(62))
                            Article.ArticleCategory5.ID = ArticleCategory5.Item(tegn(63))
                            Article.ArticleCategory6.ID = ArticleCategory6.Item(tegn(64))
                            Article.ArticleCategory7.ID = ArticleCategory7.Item(tegn(65))
                            Article.ArticleCategory8.ID = ArticleCategory8.Item(tegn(66))
                            Article.ArticleCategory9.ID = ArticleCategory9.Item(tegn(67))
                            Article.ArticleCategory10.ID = ArticleCategory10.Item(tegn(68))
                            Article.ArticleCategory11.ID = ArticleCategory11.Item(tegn(69))
                            Article.ArticleCategory12.ID = ArticleCategory12.Item(tegn(70))
                            Article.ArticleCategory13.ID = ArticleCategory13.Item(tegn(71))
                            Article.Info1 = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(72)))
                            Article.Info2 = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(73)))
                            Article.Info3 = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(74)))
                        End If

                        If tegn.Length > 75 Then
                            Article.HideOnInvoice = tegn(75)
                        End If
                        If tegn.Length > 76 Then
                            ' Boolean.TryParse accepts only "True" or "False", in any case.
                            ' Anything else, such as "1", sets the property to False.
                            Boolean.TryParse(tegn(76), Article.SplitComponent)
                        End If
                        If tegn.Length > 77 Then
                            Integer.TryParse(tegn(77), Article.LimitOfferPrice)
                        End If

                        If tegn.Length > 78 Then
                            Decimal.TryParse(tegn(78), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Coverage)
                        End If
                        If tegn.Length > 79 Then
                            Decimal.TryParse(tegn(79), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.CoverageWarning)
                        End If

                        If tegn.Length > 80 Then
                            Decimal.TryParse(tegn(80), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.TareWeight)
                        End If

                        If tegn.Length > 81 Then
                            Boolean.TryParse(tegn(81), Article.DescriptionToInfo)
                        End If

                        If tegn.Length > 82 Then
                            Decimal.TryParse(tegn(82), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.ListPurchasePrice)
                        End If

                        If tegn.Length > 83 Then
                            Boolean.TryParse(tegn(83), Article.Recommended)
                        End If

                        If tegn.Length > 84 Then
                            Decimal.TryParse(tegn(84), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Factor)
                        End If

                        If tegn.Length > 85 Then
                            Article.PriceUnit = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(85)))
                        End If

                        If tegn.Length > 86 Then
                            Decimal.TryParse(tegn(86), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.PriceUnitAmount)
                        End If
                        If tegn.Length > 87 Then
                            Decimal.TryParse(tegn(87), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Volume)
                        End If
                        If tegn.Length > 88 Then
                            Boolean.TryParse(tegn(88), Article.HideWebIfEmpty)
                        End If
                        If tegn.Length > 89 Then
                            Boolean.TryParse(tegn(89), Article.NonStockItem)
                        End If
                        If tegn.Length > 90 Then
                            Integer.TryParse(tegn(90), Article.PurchaseLeadTime)
                        End If
                        If tegn.Length > 91 Then
                            Integer.TryParse(tegn(91), Article.ShipmentType)
                        End If
                        If tegn.Length > 92 Then
                            Decimal.TryParse(tegn(92), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.ShipmentAmount)
                        End If
                        If tegn.Length > 93 Then
                            Decimal.TryParse(tegn(93), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Length)
                        End If
                        If tegn.Length > 94 Then
                            Decimal.TryParse(tegn(94), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Width)
                        End If
                        If tegn.Length > 95 Then
                            Decimal.TryParse(tegn(95), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.Height)
                        End If
                        If tegn.Length > 96 Then
                            Integer.TryParse(tegn(96), Article.WebPurchaseType)
                        End If
                        If tegn.Length > 97 Then
                            Decimal.TryParse(tegn(97), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.WebShopPrice)
                        End If
                        If tegn.Length > 98 Then
                            Integer.TryParse(tegn(98), Article.LoyaltyProgramId)
                        End If
                        If tegn.Length > 99 Then
                            Integer.TryParse(tegn(99), Article.LoyaltyCardType)
                        End If
                        If tegn.Length > 100 Then
                            Article.WebArticleGroup1.ID = Webartgr1.Item(tegn(100))
                        End If
                        If tegn.Length > 101 Then
                            Article.WebArticleGroup2.ID = Webartgr2.Item(tegn(101))
                        End If
                        If tegn.Length > 102 Then
                            Article.WebArticleGroup3.ID = Webartgr3.Item(tegn(102))
                        End If
                        ' Minimum and maximum stock are read only when the row reaches the field
                        ' and the client has not opted out of stock fields.
                        If tegn.Length > 103 AndAlso Not clientSetup.SkipFields.HasFlag(SetupClient.FieldToSkip.StockControl) Then
                            Decimal.TryParse(tegn(103), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.MinimumStock)
                        End If
                        If tegn.Length > 104 AndAlso Not clientSetup.SkipFields.HasFlag(SetupClient.FieldToSkip.StockControl) Then
                            Decimal.TryParse(tegn(104), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Article.MaximumStock)
                        End If
                        If tegn.Length > 105 Then
                            Article.Name2 = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(105)))
                        End If

                        ' The existing additions, alternatives and components are marked deleted
                        ' before saving. In this import, alternatives come back through "5" lines,
                        ' additions through "9"/"10" lines and components through "3" lines.
                        Article.ArticleAdditions.MarkItemsDeleted()
                        Article.Alternatives.MarkItemsDeleted()
                        Article.Components.MarkItemsDeleted()


                        Try
                            ' A failed save is logged with the article number. The shared Article
                            ' is still used by the detail lines that follow.
                            Article.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre vare {0}" & "\n-({1})", Article.ArticleNo, ex.Message).Replace("\n", vbCrLf))
                        End Try
                    ' Adds an EAN to the current article and saves it. A number already on the
                    ' article is skipped with the jump, so a repeated "2" line changes nothing.
                    Case "2"
                        'Legg til eannr
                        For Each eannumber As EanNo In Article.EanNos
                            If tegn(1) = eannumber.EanNo Then
                                GoTo JumpBNext
                            End If
                        Next
                        Dim newEanNo As New EanNo(Article)
                        newEanNo.EanNo = tegn(1)
                        If newEanNo.IsValid Then
                            Article.EanNos.Add(newEanNo)

                            ' The article's own validation is checked before saving, so a rule
                            ' broken elsewhere on the article is reported with Article.Error
                            ' instead of an exception.
                            If Article.IsValid Then
                                Try
                                    Article.AcceptChanges()
                                Catch ex As Exception
                                    mImportErrors.Add(String.Format("Kunne ikke lagre vare etter eannr oppdatering {0}" & "\n-({1})", Article.ArticleNo, ex.Message).Replace("\n", vbCrLf))
                                End Try
                            Else
                                mImportErrors.Add("Kunne ikke lagre vare ved eannr. oppdatering: " & Article.ArticleNo & vbCrLf & "-(" & Article.Error & ")")
                            End If
                        Else
                            mImportErrors.Add("Eannr " & newEanNo.EanNo & " er ikke gyldig for vare " & Article.ArticleNo & vbCrLf & "-(" & newEanNo.Error & ")")
                        End If
                    ' Components use a parent Article built from field 1, not the shared Article.
                    ' Field 2 is the component's article number, and field 3 is the count.
                    Case "3"
                        'Legg til komponent
                        Dim comp As New PCKBO.Component(New Article(tegn(1)))
                        comp.Article.ArticleNo = tegn(2)
                        Decimal.TryParse(tegn(3), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, comp.Count)
                        Try
                            comp.Save()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Komponent {0} under var {1} kunne ikke lagres" & "\n-({2})", tegn(2), tegn(1), ex.Message).Replace("\n", vbCrLf))
                        End Try
                    ' A size/colour line for the current article. The size in field 1 and the
                    ' colour in field 2 are ensured in the database, and a variant is found or
                    ' made. SizeColor keeps the result for the "11" lines that follow.
                    Case "4"
                        'Farge og Str
                        SizeColor = Nothing
                        ' Each size name is looked up once per import. After that the dictionary
                        ' answers, and a code in field 5 updates an existing size only when it
                        ' differs.
                        If tegn(1) <> String.Empty AndAlso Not Sizes.ContainsKey(tegn(1)) Then
                            Dim NewSize As New Size
                            If Not NewSize.Fetch("Name='" & tegn(1).Replace("'", "''") & "'") Then
                                NewSize.Name = tegn(1)
                                If tegn.Length > 5 Then NewSize.Code = tegn(5)
                                ' These saves have no local Try. An exception ends the line
                                ' through the outer Catch with SizeColor still Nothing, so the
                                ' following "11" lines do nothing.
                                NewSize.Save()
                            Else
                                If tegn.Length > 5 AndAlso NewSize.Code <> tegn(5) Then
                                    NewSize.Code = tegn(5)
                                    NewSize.Save()
                                End If
                            End If
                            ' Colours, just below, follow the same once-per-import lookup and code
                            ' update, using field 6.
                            Sizes.Add(tegn(1), NewSize.ID)
                        End If
                        If tegn(2) <> String.Empty AndAlso Not Colours.ContainsKey(tegn(2)) Then
                            Dim NewColor As New PCKColor
                            If Not NewColor.Fetch("Name='" & tegn(2).Replace("'", "''") & "'") Then
                                NewColor.Name = tegn(2)
                                If tegn.Length > 6 Then NewColor.Code = tegn(6)
                                NewColor.Save()
                            Else
                                If tegn.Length > 6 AndAlso NewColor.Code <> tegn(6) Then
                                    NewColor.Code = tegn(6)
                                    NewColor.Save()
                                End If
                            End If
                            Colours.Add(tegn(2), NewColor.ID)
                        End If

                        ' The variant is found first by the EAN in field 3 across all of the
                        ' article's variants. This lets an EAN that moved to another size or
                        ' colour keep its variant.
                        Dim newEAN As Boolean = False
                        If tegn(3) <> String.Empty Then
                            For Each SC As SizeColor In Article.SizeColors
                                For Each newEa As EanNo In SC.EanNos
                                    If newEa.EanNo = tegn(3) Then
                                        SizeColor = SC
                                        newEAN = True
                                        GoTo FoundSizeColor
                                    End If
                                Next
                            Next
                        End If

                        ' Otherwise the variant with the same size and colour IDs is taken, and
                        ' only when none matches is a new one attached to the article.
                        If SizeColor Is Nothing Then
                            For Each SC As SizeColor In Article.SizeColors
                                If SC.Size.ID = Sizes.Item(tegn(1)) AndAlso SC.Color.ID = Colours.Item(tegn(2)) Then
                                    SizeColor = SC
                                    GoTo FoundSizeColor
                                End If
                            Next

                            'sizecolor finnes ikke, lag ny:
                            SizeColor = New SizeColor(Article)
                            ' A new variant gets its size and colour from the dictionaries; an
                            ' empty name maps to ID 0.
                            SizeColor.Size.ID = Sizes.Item(tegn(1))
                            SizeColor.Color.ID = Colours.Item(tegn(2))
                        End If
' Reached either by a match or after a new variant is made. SizeColor is never Nothing from here
' on.
FoundSizeColor:

                        ' For a variant found by EAN, the size and colour are overwritten with the
                        ' line's values. For other variants, a non-empty field 3 is added as a new
                        ' EAN after validation.
                        If newEAN Then
                            SizeColor.Size.ID = Sizes.Item(tegn(1))
                            SizeColor.Color.ID = Colours.Item(tegn(2))
                        ElseIf tegn(3) <> String.Empty Then
                            Dim newEaNo3 As New EanNo(Article)
                            newEaNo3.EanNo = tegn(3)
                            If newEaNo3.IsValid Then
                                SizeColor.EanNos.Add(newEaNo3)
                            Else
                                mImportErrors.Add("Eannr " & newEaNo3.EanNo & " er ikke gyldig for vare " & Article.ArticleNo & vbCrLf & "-(" & newEaNo3.Error & ")")
                            End If
                        End If

                        ' Size info, supplier article number and discontinued flag are optional
                        ' trailing fields, set only when the row is long enough.
                        If tegn.Length > 4 Then SizeColor.SizeInfo = tegn(4)
                        If tegn.Length > 7 Then SizeColor.SupplierArtNo = tegn(7)
                        If tegn.Length > 8 Then Boolean.TryParse(tegn(8), SizeColor.Discontinued)

                        Try
                            SizeColor.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre farge/størrelse på vare {0}" & "\n-({1})", Article.ArticleNo, ex.Message).Replace("\n", vbCrLf))
                        End Try
                    ' Alternatives are attached to the shared Article and saved one by one.
                    ' Existing ones were marked deleted when the "1" line saved the article.
                    Case "5"
                        'Legg til alternativ
                        Dim altr As New ArticleAlternative(Article)
                        altr.Alternative = tegn(1)
                        Decimal.TryParse(tegn(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, altr.PriceChange)
                        Try
                            altr.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre alternativet for vare {0}" & "\n-({1})", Article.ArticleNo, ex.Message).Replace("\n", vbCrLf))
                        End Try
                    Case "6"
                        'Legg til bilde
                        Dim mstream As New System.IO.MemoryStream(Convert.FromBase64String(tegn(1)))
                        ' Field 1 is the image as base64. The memory stream is left open, as
                        ' Image.FromStream needs it for as long as the image is used.
                        Article.Image = System.Drawing.Image.FromStream(mstream, True)
                        Try
                            Article.AcceptChanges()
                        Catch ex As Exception
                            mImportErrors.Add(String.Format("Kunne ikke lagre varen etter bildeoppdatering: {0}" & "\n-({1})", Article.ArticleNo, ex.Message).Replace("\n", vbCrLf))
                        End Try
                    ' Sets the extra article and its price on a separately loaded article from
                    ' field 1, not on the shared one. A number with no existing article is skipped
                    ' without a warning.
                    Case "7"

                        Dim art As New Article
                        With art
                            .ArticleNo = tegn(1)
                            If .ID > 0 Then
                                .ExtraArticle.ArticleNo = tegn(2)
                                If tegn.Length > 3 Then .ExtraArticlePrice = tegn(3)
                                Try
                                    .AcceptChanges()
                                Catch ex As Exception
                                    mImportErrors.Add(String.Format("Kunne ikke lagre følgevare {0} på vare {1}" & "\n-({2})", tegn(2), tegn(1), ex.Message).Replace("\n", vbCrLf))
                                End Try
                            End If
                        End With
                    ' Sets the replacement article the same way, for an existing article only,
                    ' with no warning when field 1 is unknown.
                    Case "8"
                        Dim art As New Article
                        With art
                            .ArticleNo = tegn(1)
                            If .ID > 0 Then
                                .ReplacementArticle.ArticleNo = tegn(2)
                                Try
                                    .AcceptChanges()
                                Catch ex As Exception
                                    mImportErrors.Add(String.Format("Kunne ikke lagre erstatningsvare {0} på vare {1}" & "\n-({2})", tegn(2), tegn(1), ex.Message).Replace("\n", vbCrLf))
                                End Try
                            End If
                        End With
                    ' Starts an article addition on the article in field 1. Field 2 is the sort
                    ' order, field 3 the type and field 4 the info. The addition is kept for the
                    ' "10" lines that follow when it is valid.
                    Case "9"
                        Dim art As New Article
                        With art
                            .ArticleNo = tegn(1)
                            If .ID > 0 Then
                                ArticleAddition = art.ArticleAdditions.AddNew
                                ArticleAddition.Info = tegn(4)
                                ArticleAddition.SortOrder = tegn(2)
                                ArticleAddition.AdditionType = tegn(3)
                                If ArticleAddition.IsValid Then
                                    ArticleAddition.AcceptChanges()
                                    ' Remembered only after a successful save, so the "10"
                                    ' warnings name the article the lines belong to.
                                    Articlenos = tegn(1)
                                Else
                                    mImportErrors.Add("Prøve å lage et varetillegg på vare " & tegn(1) & ", men fikk feilmelding (" & ArticleAddition.Error & ")")
                                    ' Clearing the addition makes the following "10" lines log
                                    ' "Noe er galt med varetillegg" instead of attaching to an
                                    ' older addition.
                                    ArticleAddition = Nothing
                                End If

                            Else
                                mImportErrors.Add("Prøve å lage et varetillegg på vare " & tegn(1) & ", men fant ikke varen")
                                ArticleAddition = Nothing
                            End If
                        End With
                    ' A line of the current addition, naming either an article in field 1 or a
                    ' group-2 number in field 2. Field 3 is the price, 4 the price type, 5 the
                    ' count and 6 the factor flag.
                    Case "10"
                        If ArticleAddition Is Nothing Then
                            mImportErrors.Add("Noe er galt med varetillegg:" & s)
                            ' Exit Select leaves the Case, but the line is still counted at
                            ' JumpBNext.
                            Exit Select
                        End If
                        Dim aal As ArticleAdditionLine = Nothing
                        If tegn(1) <> String.Empty Then
                            aal = ArticleAddition.ArticleAdditionLines.AddNew
                            aal.Article.ArticleNo = tegn(1)
                            ' An ID of 0 after setting the number means no article was found. The
                            ' line is dropped and a warning names both articles.
                            If aal.Article.ID = 0 Then
                                aal = Nothing
                                mImportErrors.Add("Kunne ikke legge til varetillegg på vare " & Articlenos & ", da varen " & tegn(1) & " manglet")
                            End If
                        ElseIf tegn(2) > 0 Then
                            ' Used only when field 1 is empty. Field 2 is compared with 0 by
                            ' implicit numeric conversion, and the group is found by its
                            ' ArticleGroup2No.
                            aal = ArticleAddition.ArticleAdditionLines.AddNew
                            aal.ArticleGroup2.ArticleGroup2No = tegn(2)
                            If aal.ArticleGroup2.ID = 0 Then
                                aal = Nothing
                                mImportErrors.Add("Kunne ikke legge til varetillegg på vare " & Articlenos & ", da varegruppe2 med varegruppenr " & tegn(2) & " manglet")
                            End If
                        End If
                        ' Price and count use the invariant culture, as elsewhere. The line is
                        ' saved only when its own validation passes.
                        If aal IsNot Nothing Then


                            Decimal.TryParse(tegn(3), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, aal.Price)
                            aal.PriceType = tegn(4)
                            Decimal.TryParse(tegn(5), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, aal.Count)
                            aal.ApplyFactor = tegn(6)
                            If aal.IsValid Then
                                aal.AcceptChanges()
                            Else
                                mImportErrors.Add("Kunne ikke legge til varetillegg på vare " & Articlenos & ", pga feilmelding: " & aal.Error)
                            End If
                        End If
                    ' Adds an EAN to the variant from the last "4" line. An EAN already on that
                    ' variant, or an invalid one, jumps past the save.
                    Case "11"
                        'Ny eannr på farge størrelse
                        If tegn(1) <> String.Empty AndAlso SizeColor IsNot Nothing Then
                            For Each ea As EanNo In SizeColor.EanNos
                                If ea.EanNo = tegn(1) Then GoTo JumpBNext
                            Next
                            Dim newEA As New EanNo(Article)
                            newEA.EanNo = tegn(1)
                            If newEA.IsValid Then
                                SizeColor.EanNos.Add(newEA)
                            Else
                                mImportErrors.Add("Eannr " & newEA.EanNo & " er ikke gyldig for vare " & Article.ArticleNo & vbCrLf & "-(" & newEA.Error & ")")
                                GoTo JumpBNext
                            End If
                            If SizeColor.IsValid Then
                                SizeColor.AcceptChanges()
                            Else
                                mImportErrors.Add("Kunne ikke lagre farge størrelse på vare " & Article.ArticleNo & " (" & SizeColor.Error & ")")
                            End If
                        End If
                    ' Creates a combo discount when the option is on; otherwise these lines are
                    ' ignored. Field 5 must name an existing article, which becomes the discount's
                    ' article.
                    Case "12" 'Combo discount - plukk og miks
                        If clientSetup.ImportOptions.HasFlag(SetupClient.Options.ComboDiscount) Then


                            Dim disArt As New Article
                            disArt.ArticleNo = tegn(5)
                            If disArt.ID > 0 Then
                                ComboDiscount = New ComboDiscount
                                ' Field 1 is the name in base64 and code page 1252. Fields 2 and 3
                                ' are the validity dates, and 4 is the count.
                                ComboDiscount.Name = System.Text.Encoding.GetEncoding(1252).GetString(Convert.FromBase64String(tegn(1)))
                                ' These dates are parsed with the current culture, unlike the
                                ' invariant-culture offer dates on article lines.
                                Date.TryParse(tegn(2), ComboDiscount.ValidFrom)
                                Date.TryParse(tegn(3), ComboDiscount.ValidTo)
                                Integer.TryParse(tegn(4), ComboDiscount.Count)
                                ComboDiscount.Article.ID = disArt.ID
                                ' Field 6 must match a DiscountTypeEnum name or number. Fields 7
                                ' and 9 are parsed with the invariant format, and 8 is the
                                ' priority.
                                [Enum].TryParse(Of DiscountTypeEnum)(tegn(6), ComboDiscount.DiscountType)
                                Decimal.TryParse(tegn(7), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, ComboDiscount.Amount)
                                Integer.TryParse(tegn(8), ComboDiscount.Priority)
                                Decimal.TryParse(tegn(9), Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, ComboDiscount.DiscountLimit)
                                If ComboDiscount.IsValid Then
                                    ComboDiscount.AcceptChanges()
                                Else
                                    mImportErrors.Add("Prøve å opprette pluks og miks med vare " & tegn(1) & ", men fikk feilmelding (" & ComboDiscount.Error & ")")
                                    ' Clearing it makes the following "13" lines log a warning
                                    ' instead of being added to an earlier discount.
                                    ComboDiscount = Nothing
                                End If

                            Else
                                mImportErrors.Add("Prøve å opprette pluks og miks med vare " & tegn(5) & " som rabattvare, men fant ikke varen")
                                ComboDiscount = Nothing
                            End If
                        End If
                    ' Adds the article in field 1 to the discount from the last "12" line. A blank
                    ' field adds nothing, and an unknown article is dropped with a warning.
                    Case "13" 'Combo discount - plukk og miks
                        If clientSetup.ImportOptions.HasFlag(SetupClient.Options.ComboDiscount) Then
                            If ComboDiscount Is Nothing Then
                                mImportErrors.Add("Noe er galt med pluks og miks:" & s)
                                Exit Select
                            End If
                            Dim discLine As ComboDiscountLine = Nothing
                            If Not String.IsNullOrWhiteSpace(tegn(1)) Then
                                discLine = ComboDiscount.ComboDiscountLines.AddNew
                                discLine.Article.ArticleNo = tegn(1)
                                If discLine.Article.ID = 0 Then
                                    discLine = Nothing
                                    mImportErrors.Add("Kunne ikke legge til vare på plukk og miks " & ComboDiscount.Name & ", da varen " & tegn(1) & " manglet")
                                ElseIf discLine.IsValid Then
                                    discLine.AcceptChanges()
                                Else
                                    mImportErrors.Add("Kunne ikke legge til vare på plukk og miks " & ComboDiscount.Name & ", pga feilmelding: " & discLine.Error)
                                End If
                            End If

                        End If
                End Select

            Catch ex As Exception
                ' linjeteller has not yet been raised for this line, so adding 1 gives a one-based
                ' line number. For example, an error on the first line reads "Linje 1". The raw
                ' line is appended to the warning.
                mImportErrors.Add("Linje " & (linjeteller + 1) & " gav følgende melding: " & ex.Message & vbCrLf & s)
            End Try
' Every path, including GoTo jumps and Exit Select, comes here, so each line read is counted and
' reported before the next read.
JumpBNext:
            linjeteller += 1
            ' A status event per line lets a caller show progress, at the cost of one event for
            ' every line in the file.
            mAutoImportLastStatus = linjeteller & " linjer lest"
            RaiseEvent StatusChanged(mAutoImportLastStatus)
            s = sr.ReadLine
        Loop


        ' The claimed file is removed after the loop, whatever warnings were recorded. A file is
        ' deleted only when the loop completes, so the next run processes it again if this one
        ' stops earlier.
        If clientSetup.Ftp Then
            FTP.CloseStream()
            ' The FTP stream is closed before the delete, and the suffixed name from the start is
            ' removed.
            FTP.DeleteFile(clientSetup.FileName & "." & My.Computer.Name)

        Else
            ' The reader is closed first so the file is no longer held open when it is deleted.
            sr.Close()
            System.IO.File.Delete(IO.Path.Combine(clientSetup.Server, clientSetup.FileName & "." & My.Computer.Name))
        End If
        'Legg til favoritter:
        If Favourites.Count > 0 Then
            mAutoImportLastStatus = "Legger inn favoritter..."
            RaiseEvent StatusChanged(mAutoImportLastStatus)
            ' The connection string comes from Database.CurrentDatabase. All deletes and inserts
            ' below use one command on this connection, without a transaction.
            Using Conn As New System.Data.SqlClient.SqlConnection(Database.CurrentDatabase)
            Dim Comm As System.Data.SqlClient.SqlCommand = Conn.CreateCommand
            Conn.Open()
            ' Runs whenever favourites were collected. Pages 100 and up are where rows land when
            ' the group-id flag is off, so each import replaces them.
            Comm.CommandText = "delete from favourites where page>=100"
            Comm.ExecuteNonQuery()

            ' With the group-id flag, favourites are replaced per group: group 0 under the shop
            ' flag, groups 1 to 20 under the office flag, group 21 under the HQ flag. In each
            ' case, pages above 0 are cleared.
            If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Groupid) Then
                If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Shop) Then
                    ' Positions below 30 on page 0 are cleared only when the default-icons flag is
                    ' also set. The insert loop fills those positions only under the same two
                    ' flags.
                    Comm.CommandText = "delete from favourites where isnull(groupid,0)=0 and page>0"
                    Comm.ExecuteNonQuery()
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._DeleteDefaultIcons) Then
                        Comm.CommandText = "delete from favourites where isnull(groupid,0)=0 and page=0 and position<30"
                        Comm.ExecuteNonQuery()
                    End If

                End If
                If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Office) Then
                    ' Office covers group ids 1 to 20, matching the Else branch of the insert
                    ' loop, which treats every group other than 0 and 21 as office.
                    Comm.CommandText = "delete from favourites where isnull(groupid,0) between 1 and 20 and page>0"
                    Comm.ExecuteNonQuery()
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._DeleteDefaultIcons) Then
                        Comm.CommandText = "delete from favourites where isnull(groupid,0) between 1 and 20 and page=0 and position<30"
                        Comm.ExecuteNonQuery()
                    End If
                End If
                If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Hq) Then
                    ' Group 21 is handled on its own under the HQ flag, in both the delete and the
                    ' insert.
                    Comm.CommandText = "delete from favourites where isnull(groupid,0)=21 and page>0"
                    Comm.ExecuteNonQuery()
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._DeleteDefaultIcons) Then
                        Comm.CommandText = "delete from favourites where isnull(groupid,0)=21 and page=0 and position<30"
                        Comm.ExecuteNonQuery()
                    End If
                End If
            End If
            ' Classic mode replaces the group 0 positions from 30 and up on page 0.
            If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._ClassicMode) Then
                ' Only page 0 is touched here, and the insert loop's last branch writes page-0
                ' rows at position 30 or more under the same flag.
                Comm.CommandText = "delete from favourites where isnull(groupid,0)=0 and page=0 and position>=30"
                Comm.ExecuteNonQuery()
            End If

            ' One parameterised command is reused for every row. Only parameter values change, so
            ' text and pictures are never pasted into SQL.
            Comm.CommandText = "Insert into Favourites (Page, Line, Position, Text, Command, Color, Picture, Width, Height, FontSize, GroupId) values (@Page, @Line, @Position, @Text, @Command, @Color, @Picture, @Width, @Height, @FontSize, @GroupId)"
            Comm.Parameters.Add("Page", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("Line", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("Position", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("Text", System.Data.SqlDbType.VarChar)
            Comm.Parameters.Add("Command", System.Data.SqlDbType.VarChar)
            Comm.Parameters.Add("Color", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("Picture", System.Data.SqlDbType.Binary)
            Comm.Parameters.Add("Width", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("Height", System.Data.SqlDbType.Int)
            Comm.Parameters.Add("FontSize", System.Data.SqlDbType.Decimal)
            Comm.Parameters.Add("GroupId", System.Data.SqlDbType.Int)
            ' Each collected favourite is written in one of three ways, by page and position: rows
            ' on pages above 0, page-0 rows below position 30, and page-0 rows from position 30
            ' upward.
            For t As Integer = 0 To Favourites.Count - 1
                ' A row above page 0 is written only if its group's flag is set: group 0 needs
                ' shop, 21 needs HQ, any other id needs office.
                If Favourites(t).Page > 0 Then
                    If Favourites(t).GroupId = 0 Then
                        If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Shop) Then Continue For
                    ElseIf Favourites(t).GroupId = 21 Then
                        If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Hq) Then Continue For
                    Else
                        If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Office) Then Continue For
                    End If
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Groupid) Then
                        Comm.Parameters("Page").Value = Favourites(t).Page
                    Else
                        ' Without the group-id flag, pages are shifted by 99, so page 1 is stored
                        ' as 100 and page 3 as 102. That is the range the first delete clears on
                        ' the next import.
                        Comm.Parameters("Page").Value = Favourites(t).Page + 99
                    End If

                    Comm.Parameters("Line").Value = Favourites(t).Line
                    Comm.Parameters("Position").Value = Favourites(t).Position
                    Comm.Parameters("Text").Value = Favourites(t).Text
                    Comm.Parameters("Command").Value = Favourites(t).Command
                    Comm.Parameters("Color").Value = Favourites(t).Color
                    ' A favourite without a picture is written as DBNull rather than an empty
                    ' binary.
                    Comm.Parameters("Picture").Value = ObjectBase.NothingToDBNull(Favourites(t).Picture)
                    Comm.Parameters("Width").Value = Favourites(t).Width
                    Comm.Parameters("Height").Value = Favourites(t).Height
                    Comm.Parameters("FontSize").Value = Favourites(t).FontSize
                    Comm.Parameters("GroupId").Value = Favourites(t).GroupId
                    Comm.ExecuteNonQuery()
                ElseIf Favourites(t).Position < 30 Then
                    ' Low page-0 positions are written only when both the group-id and
                    ' default-icons flags are set, and then only for groups whose flag is set,
                    ' mirroring the deletes above.
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Groupid) AndAlso clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._DeleteDefaultIcons) Then
                        If Favourites(t).GroupId = 0 Then
                            If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Shop) Then Continue For
                        ElseIf Favourites(t).GroupId = 21 Then
                            If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Hq) Then Continue For
                        Else
                            If Not clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._Office) Then Continue For
                        End If

                        Comm.Parameters("Page").Value = Favourites(t).Page
                        Comm.Parameters("Line").Value = Favourites(t).Line
                        Comm.Parameters("Position").Value = Favourites(t).Position
                        Comm.Parameters("Text").Value = Favourites(t).Text
                        Comm.Parameters("Command").Value = Favourites(t).Command
                        Comm.Parameters("Color").Value = Favourites(t).Color
                        Comm.Parameters("Picture").Value = ObjectBase.NothingToDBNull(Favourites(t).Picture)
                        Comm.Parameters("Width").Value = Favourites(t).Width
                        Comm.Parameters("Height").Value = Favourites(t).Height
                        Comm.Parameters("FontSize").Value = Favourites(t).FontSize
                        Comm.Parameters("GroupId").Value = Favourites(t).GroupId
                        Comm.ExecuteNonQuery()
                    End If
                Else
                    ' Classic mode writes page-0 rows from position 30 upward without a group
                    ' filter, replacing the rows cleared by the classic-mode delete.
                    If clientSetup.IncludeFavorites.HasFlag(SetupClient.FavouritesImport._ClassicMode) Then
                        Comm.Parameters("Page").Value = Favourites(t).Page
                        Comm.Parameters("Line").Value = Favourites(t).Line
                        Comm.Parameters("Position").Value = Favourites(t).Position
                        Comm.Parameters("Text").Value = Favourites(t).Text
                        Comm.Parameters("Command").Value = Favourites(t).Command
                        Comm.Parameters("Color").Value = Favourites(t).Color
                        Comm.Parameters("Picture").Value = ObjectBase.NothingToDBNull(Favourites(t).Picture)
                        Comm.Parameters("Width").Value = Favourites(t).Width
                        Comm.Parameters("Height").Value = Favourites(t).Height
                        Comm.Parameters("FontSize").Value = Favourites(t).FontSize
                        Comm.Parameters("GroupId").Value = Favourites(t).GroupId
                        Comm.ExecuteNonQuery()
                    End If
                End If
            Next
            ' The Using block closes the connection as well, including when an insert throws. An
            ' exception here escapes ImportVersion2, so the async path mails it as an error.
            Conn.Close()
            End Using
        End If
        ' The final status is set only when a file was found and processed.
        mAutoImportLastStatus = "Ferdig med import."
        RaiseEvent StatusChanged(mAutoImportLastStatus)
        ' Returns every warning from the loop. An empty list means no line reported a problem, and
        ' the async handler then sends no mail.
        Return mImportErrors
    End Function

    ''' <summary>
    ''' Returns the first rule, in list order, whose HasRule accepts the article, or Nothing when
    ''' none does. Callers treat Nothing as permission to import all prices.
    ''' </summary>
    Private Shared Function GetRule(ByRef Article As PCKBO.Article, mClientRules As SmartList(Of ClientRules)) As ClientRules
        For Each crule As ClientRules In mClientRules
            If crule.HasRule(Article) Then Return crule
        Next
        Return Nothing
    End Function

End Class

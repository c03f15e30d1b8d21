''' <summary>
''' Turns one configured text entry into a database choice. The constructor splits the entry into a
''' connection string, a display name and optional colours, then gets the database and server names
''' from the Database helpers. GenerateDatabaseItems builds one item per string of a collection, in
''' order, into a SmartList. SetName can replace the display name, while DataBaseItemString keeps
''' the text the item was built from.
''' </summary>
Public Class DataBaseItem

    Private mDataBaseItemString As String
    Private mName As String
    Private mDbName As String
    Private mServer As String
    Private mConnectionString As String

    Public Shared Function GenerateDatabaseItems(DatabaseItemsStrings As System.Collections.Specialized.StringCollection) As SmartList(Of DataBaseItem)
        Dim Retour As New SmartList(Of DataBaseItem)
        For Each DataBaseItemString As String In DatabaseItemsStrings
            Retour.Add(New DataBaseItem(DataBaseItemString))
        Next
        Return Retour
    End Function

    Public Sub New()

    End Sub

    ''' <summary>
    ''' With a tab, the layout is connection string, name, then optional HTML fore and back colours:
    ''' "cs&lt;TAB&gt;Sales&lt;TAB&gt;#FF0000" gives Name "Sales", a red ForeColor and a default
    ''' BackColor. Without a tab, the whole text is the connection string and the name falls back to
    ''' the database name.
    ''' </summary>
    Public Sub New(DataBaseItemString As String)
        mDataBaseItemString = DataBaseItemString
        If DataBaseItemString.Contains(vbTab) Then
            Dim tmp() As String = DataBaseItemString.Split(vbTab)
            mConnectionString = tmp(0)
            mName = tmp(1)
            If tmp.Count > 2 Then
                Try
                    ' A colour that FromHtml rejects is swallowed, so the property keeps its
                    ' default value.
                    _ForeColor = Drawing.ColorTranslator.FromHtml(tmp(2))
                Catch ex As Exception

                End Try
            End If
            If tmp.Count > 3 Then
                Try
                    _BackColor = Drawing.ColorTranslator.FromHtml(tmp(3))
                Catch ex As Exception

                End Try
            End If
            mDbName = Database.DataBaseName(mConnectionString)
        Else
            mConnectionString = DataBaseItemString
            mDbName = Database.DataBaseName(mConnectionString)
            mName = mDbName
        End If
        mServer = Database.ServerName(mConnectionString)
    End Sub

    Public ReadOnly Property ForeColor As Drawing.Color
    Public ReadOnly Property BackColor As Drawing.Color

    Public ReadOnly Property ServerAndDbName As String
        Get
            ' The database name comes first and the server follows on the next line.
            Return mDbName & vbCrLf & mServer
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return mName
        End Get
    End Property

    Public ReadOnly Property ConnectionString As String
        Get
            Return mConnectionString
        End Get
    End Property

    Public ReadOnly Property DataBaseItemString As String
        Get
            Return mDataBaseItemString
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Sub SetName(value As String)
        mName = value
    End Sub

End Class

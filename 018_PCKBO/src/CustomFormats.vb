Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Egne visningsformater (tabellen CustomFormats) for feltene som har OverridableFormat. Et
''' format settes på feltets attributt, så lister og skjermbilder viser feltet med det.
''' </summary>
Public Class CustomFormats

    ''' <summary>
    ''' Ett felt som kan få eget format.
    ''' </summary>
    Public Class CustomFormat
        ''' <summary>
        ''' The attribute instance itself is held, not a copy of its format, so OverriddenFormat
        ''' below reads and writes that instance directly.
        ''' </summary>
        Private ReadOnly mAttribute As OverridableFormatAttribute

        Friend Sub New(ByVal ClassType As Type, ByVal MemberName As String, ByVal Attribute As OverridableFormatAttribute)
            mAttribute = Attribute
            ClassName = ClassType.Name
            Me.MemberName = MemberName
            ' The localized class name comes from the PCKClass attribute when it is present and
            ' not empty, otherwise from the plain type name; the member name falls back to the
            ' property name in the same way.
            Dim pck = CType(System.Attribute.GetCustomAttribute(ClassType, GetType(PCKClassAttribute)), PCKClassAttribute)
            LocalizedClassName = If(pck Is Nothing OrElse String.IsNullOrEmpty(pck.LocalizedClassName), ClassType.Name, pck.LocalizedClassName)
            LocalizedMemberName = If(String.IsNullOrEmpty(Attribute.Name), MemberName, Attribute.Name)
        End Sub

        <Browsable(False)> Public ReadOnly Property ClassName As String
        <Browsable(False)> Public ReadOnly Property MemberName As String
        Public ReadOnly Property LocalizedClassName As String
        Public ReadOnly Property LocalizedMemberName As String

        Public Property OverriddenFormat As String
            Get
                Return mAttribute.OverriddenFormat
            End Get
            Set(value As String)
                mAttribute.OverriddenFormat = value
            End Set
        End Property
    End Class

    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CustomFormatID", "int", True),
                New ColumnDef("ClassName", "nvarchar(100)", False),
                New ColumnDef("MemberName", "nvarchar(100)", False),
                New ColumnDef("Format", "nvarchar(50)", False)}
        End Get
    End Property

    ''' <summary>
    ''' Built once and kept in this shared field; Refresh and Save both work on this same list.
    ''' </summary>
    Private Shared mFormats As BindingList(Of CustomFormat)

    ''' <summary>
    ''' Alle feltene som kan få eget format, med formatene som er lagret.
    ''' </summary>
    Public Shared Function GetCustomFormats() As BindingList(Of CustomFormat)
        ' The first call scans this assembly for every non-abstract ObjectBase subclass, sorted by
        ' type name, and collects each property that carries OverridableFormat. Later calls return
        ' the cached list.
        If mFormats Is Nothing Then
            mFormats = New BindingList(Of CustomFormat)
            For Each t In GetType(CustomFormats).Assembly.GetTypes.Where(Function(x) x.IsSubclassOf(GetType(ObjectBase)) AndAlso Not x.IsAbstract).OrderBy(Function(x) x.Name)
                For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(t)
                    ' Attributtet fra TypeDescriptor er det samme hver gang, så formatet som settes
                    ' på det, gjelder overalt.
                    Dim a = TryCast(p.Attributes(GetType(OverridableFormatAttribute)), OverridableFormatAttribute)
                    If a IsNot Nothing Then mFormats.Add(New CustomFormat(t, p.Name, a))
                Next
            Next
            ' mFormats is already assigned at this point, so Refresh skips its own build branch
            ' and loads the saved formats.
            Refresh()
        End If
        Return mFormats
    End Function

    ''' <summary>
    ''' Henter de lagrede formatene igjen; endringer som ikke er lagret forkastes.
    ''' </summary>
    Public Shared Sub Refresh()
        ' When the list does not exist yet, GetCustomFormats builds it and calls back into
        ' Refresh; the Return prevents a second load.
        If mFormats Is Nothing Then
            GetCustomFormats()
            Return
        End If
        ' Keys are "ClassName.MemberName", for example "Customer.CreditLimit". If two rows share a
        ' pair, the later row overwrites the earlier one.
        Dim saved As New Dictionary(Of String, String)
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("select ClassName, MemberName, Format from CustomFormats", dbc)
                dbc.Open()
                Using r = cmd.ExecuteReader
                    While r.Read
                        saved(r.GetString(0) & "." & r.GetString(1)) = ObjectBase.IsNull(r("Format"), String.Empty)
                    End While
                End Using
            End Using
        End Using
        For Each f In mFormats
            Dim value As String = Nothing
            ' A field with no saved row gets Nothing, which also discards any format set on it in
            ' memory.
            f.OverriddenFormat = If(saved.TryGetValue(f.ClassName & "." & f.MemberName, value), value, Nothing)
        Next
        ' ResetBindings tells bound grids that every item may have changed.
        mFormats.ResetBindings()
    End Sub

    ''' <summary>
    ''' Lagrer formatene som er satt; et tomt format betyr feltets eget.
    ''' </summary>
    Public Shared Sub Save()
        ' Nothing is written if the list was never built.
        If mFormats Is Nothing Then Return
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            ' The delete-all and the inserts share one transaction, so a failure before Commit
            ' leaves the earlier rows in place.
            Using tr = dbc.BeginTransaction
                Using cmd As New SqlCommand("delete from CustomFormats", dbc, tr)
                    cmd.ExecuteNonQuery()
                End Using
                ' Only non-blank formats are written, so a field cleared to blank or whitespace
                ' has no row afterwards.
                For Each f In mFormats.Where(Function(x) Not String.IsNullOrWhiteSpace(x.OverriddenFormat))
                    Using cmd As New SqlCommand("insert into CustomFormats (ClassName, MemberName, Format) values (@ClassName, @MemberName, @Format)", dbc, tr)
                        cmd.Parameters.AddWithValue("ClassName", f.ClassName)
                        cmd.Parameters.AddWithValue("MemberName", f.MemberName)
                        cmd.Parameters.AddWithValue("Format", f.OverriddenFormat)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
            End Using
        End Using
    End Sub
End Class

' Exposes the members of enum type T as loadable data objects with an ID, a Value and a display
' Name. FetchMe either builds its own SQL query that returns the enum's integer values as rows, or
' reads the next row from a reader the caller passes in. Each row read sets the ID and Value from
' the same integer and derives the Name from T's type converter. Deleting, initialising and saving
' do nothing.
Imports System.ComponentModel
Imports PELLANOR

<PCKClassAttribute("Name", "Value")> _
Public Class PCKEnum(Of T)
    Inherits ObjectBase

#Region "Mine variable"
    Dim mName As String
    Dim mValue As T
#End Region

#Region "Propertys"
    <PCKAttribute(PropertyType.Text, "n", 100, "Navn")> _
    Public Property Name As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            ' The change notification fires only when ChangeProperty returns True.
            If ChangeProperty(Of String)(mName, value) = True Then
                OnPropertyChange("Name")
            End If
        End Set
    End Property
    <PCKAttribute(PropertyType.Text, "", 100, "Verdi")> _
    Public Property Value As T
        Get
            Return mValue
        End Get
        Set(ByVal value As T)
            If ChangeProperty(Of T)(mValue, value) = True Then
                OnPropertyChange("Value")
            End If
        End Set
    End Property
#End Region

#Region "FetchMe"
    Protected Overrides Sub ClearMe()
        mID = 0
        mName = String.Empty
        ' Assigning Nothing resets T to its default value, so an enum becomes 0.
        mValue = Nothing
    End Sub
    Protected Overrides Sub DeleteMe()
    End Sub
    ''' <summary>
    ''' Returns True if a row was read. A caller-supplied reader is advanced by one row.
    ''' </summary>
    Protected Overrides Function FetchMe(ByRef SqlReader As System.Data.SqlClient.SqlDataReader, ByVal Filter As String, ByVal CloseReader As Boolean) As Boolean
        If SqlReader Is Nothing Then
            Dim SqlCmd As SqlClient.SqlCommand = SqlCon.CreateCommand
            Dim k As Integer
            ' Filter must not be Nothing here. The text after "=" is parsed as the ID, so "=3"
            ' selects just 3.
            If Filter.StartsWith("=") _
              AndAlso Integer.TryParse(Filter.Substring(1), k) Then
                SqlCmd.CommandText = "Select " & k
            Else
                ' For values 0, 1 and 2 this builds "select 0 union select 1 union select 2", one
                ' row per value, with no table involved. The DirectCast requires T's underlying
                ' type to be Integer.
                SqlCmd.CommandText = _
                        "select " & Join( _
                        Array.ConvertAll(DirectCast(System.Enum.GetValues(GetType(T)), Integer()), Function(v As Integer) v.ToString), " union select ")
            End If
            If SqlCon.State = ConnectionState.Closed Then
                SqlCon.Open()
            End If
            ' CloseConnection makes closing the reader also close SqlCon.
            SqlReader = SqlCmd.ExecuteReader(CommandBehavior.CloseConnection)
        End If
        If SqlReader.Read Then
            mID = SqlReader.GetInt32(0)
            ' Column 0 is both the ID and the enum value.
            mValue = CType(System.Enum.ToObject(GetType(T), SqlReader.GetInt32(0)), T)
            mName = TypeDescriptor.GetConverter(GetType(T)).ConvertToString(mValue)
            ' With CloseReader False, the caller can call again to read the next row.
            If CloseReader = True Then
                SqlReader.Close()
            End If
            ' The object is marked clean before notifications are raised, so handlers see the
            ' loaded state.
            SetObjectState(IObjectBase.ObjectStateEnum.Clean)
            SetIsChanged(False)
            OnIdChanged()
            OnPropertyChange(String.Empty)
            Return True
        Else
            ' When no row remains, the reader is closed whatever CloseReader says.
            SqlReader.Close()
            Return False
        End If
    End Function

#End Region

#Region "Save"
    Protected Overrides Sub InitMe()
    End Sub
    Protected Overrides Sub SaveMe()
    End Sub


#End Region
End Class

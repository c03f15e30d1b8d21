' Exposes the form's filter list, auto-refresh flag and setup text over backing fields, and lets
' callers tick entries in the two checked lists by matching their wrapped enum values.
Imports PCKBO
Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the list reference itself, so callers can change its contents.
    ''' </summary>
    Public ReadOnly Property StatisticsFilters As ArrayList
    Get
        Return mStatisticsFilters
    End Get
    End Property
    Public Property AutoRefresh As Boolean
    Get
        Return mAutoRefresh
    End Get
    Set(value As Boolean)
        mAutoRefresh = value
    End Set
    End Property
    ''' <summary>
    ''' Checks the first matching item only and leaves the list unchanged if none matches; a
    ''' non-ObjectName item makes the cast throw.
    ''' </summary>
    Public Sub SetItemChecked(value As StatisticsGroupItems)
        For indx As Integer = 0 To CheckedListBox1.Items.Count - 1
            If CType(CheckedListBox1.Items(indx), ObjectName(Of StatisticsGroupItems)).Obj = value Then
                CheckedListBox1.SetItemChecked(indx, True)
                Return
            End If
        Next
    End Sub
    Public Sub SetItemChecked(value As StatisticsValueItems)
        For indx As Integer = 0 To CheckedListBox2.Items.Count - 1
            If CType(CheckedListBox2.Items(indx), ObjectName(Of StatisticsValueItems)).Obj = value Then
                CheckedListBox2.SetItemChecked(indx, True)
                Return
            End If
        Next
    End Sub
    Public Property StatisticsSetup As String
    Get
        Return _StatisticsSetup
    End Get
    Set(value As String)
        _StatisticsSetup = value
    End Set
    End Property
End Class

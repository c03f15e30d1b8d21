' Lets library code obtain a status display without knowing the UI: GetStatusDialog raises the
' shared StatusDialogWanted event, a handler creates the display and stores it in StatusDialog on
' the arguments, and the method returns that object. It returns Nothing when no handler is
' attached or the handler leaves the property empty.
Imports System.Drawing

''' <summary>
''' Carries the request to the handler and the created iStatus back to the caller.
''' </summary>
Public Class StatusDialogWantedEventArgs

    Private mStatus As iStatus
    Private mIcon As Image
    Private mInitialMessage As String

    Public Sub New(InitialMessage As String, Icon As Image)
        Me.mInitialMessage = InitialMessage
        Me.mIcon = Icon
    End Sub

    Public Property InitialMessage() As String
        Get
            Return Me.mInitialMessage
        End Get
        Set(ByVal value As String)
            Me.mInitialMessage = value
        End Set
    End Property
    Public Property Icon() As Image
        Get
            Return Me.mIcon
        End Get
        Set(ByVal value As Image)
            Me.mIcon = value
        End Set
    End Property
    Public Property StatusDialog() As iStatus
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As iStatus)
            Me.mStatus = value
        End Set
    End Property
End Class

Public Class StatusDialog
    Private Shared StatusDialogWantedSub As StatusDialogWantedDel

    Public Delegate Sub StatusDialogWantedDel(ByVal sender As Object, ByVal e As StatusDialogWantedEventArgs)

    Public Shared Custom Event StatusDialogWanted As StatusDialogWantedDel
        AddHandler(ByVal value As StatusDialogWantedDel)
            ' Only one handler is kept: adding one replaces the previous one.
            StatusDialogWantedSub = value
        End AddHandler
        RemoveHandler(ByVal value As StatusDialogWantedDel)
            ' Removing clears the handler whatever value is passed.
            StatusDialogWantedSub = Nothing
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As StatusDialogWantedEventArgs)
            If StatusDialogWantedSub IsNot Nothing Then
                StatusDialogWantedSub.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Public Shared Function GetStatusDialog(InitialMessage As String, Icon As Image) As iStatus
        Dim e As New StatusDialogWantedEventArgs(InitialMessage, Icon)
        RaiseEvent StatusDialogWanted(Nothing, e)
        Return e.StatusDialog
    End Function
End Class

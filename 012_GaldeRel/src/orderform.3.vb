' Handles closing of the order form. When a user closes it with changed order lines, the close is
' refused if the employee lacks delete rights, otherwise it needs confirmation and, if a clear
' password is set, that password; any refusal cancels the close. Once closing goes ahead, it logs
' out the cash machine, closes the display and weight, prints any pending receipt text, logs the
' remaining lines and stores the window placement. All of this is skipped if the close was already
' cancelled.
Imports PCKBO
Imports PELLANOR
Imports Touch
Imports System.ComponentModel
Imports GARSATOR

Partial Public Class orderform
    Inherits System.Windows.Forms.Form

    Implements IMessageFilter

#Region " Properties "


#End Region

#Region " Methods "

#Region " General "

#End Region

    Private Sub orderform_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not e.Cancel Then
            ' The guards apply only to closes the user starts, so closes by Windows or by code go
            ' straight to cleanup.
            If e.CloseReason = CloseReason.UserClosing AndAlso mOrder.OrderLines.Count > 0 AndAlso mOrder.OrderLines.IsChanged Then
                ' Any positive DenyDelete blocks the close outright, and the message tells the
                ' user to park the order instead.
                If mOrder.Employee.DenyDelete > 0 Then
                    Touch.MessageBox.ShowBox("Du har ikke rettigheter til å slette eller avbryte ordre." & vbCrLf & vbCrLf & "Du må evt. parkere ordren" & "...", "Kan ikke lukke" & "...", False)
                    e.Cancel = True
                    Exit Sub
                ElseIf Touch.MessageBox.ShowBox("Ordren har endrede linjer." & vbCrLf & vbCrLf & "Er du sikker på at du vil avbryte?", "Er du sikker?", True) = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                Else
                    ' An empty clear password means the confirmation alone is enough.
                    If Not mSetup.OrderClearPassword = String.Empty Then
                        Using T As New TouchInput("Ordren har linjer. Angi passord for å avslutte", "Angi passord", Nothing, Nothing)
                            CType(T.Controls("Answer"), TextBox).UseSystemPasswordChar = True
                            If T.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                ' The answer passes if it matches the setup's clear password or
                                ' either Setup password; dismissing the dialog cancels the close
                                ' too.
                                If Not T.Controls("Answer").Text = mSetup.OrderClearPassword AndAlso Not T.Controls("Answer").Text = Setup.GetDynamicPassword AndAlso Not T.Controls("Answer").Text = Setup.GetStaticPassword Then
                                    Touch.MessageBox.ShowBox("Feil passord", "Feil passord", False)
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            Else
                                e.Cancel = True
                                Exit Sub
                            End If
                        End Using
                    End If
                End If
            End If
            If Not IsNothing(mCashMachine) AndAlso mCashMachine.Operational Then
                Dim tWaitingtext As String = "Logger av betalingsautomten.."
                ' The status window shows a waiting message while logout and close run, and is
                ' unloaded afterwards.
                Dim tStatus As New Status(tWaitingtext)
                mCashMachine.Logout()
                mCashMachine.Close()
                tStatus.Unload()
            End If
            If mSetup.DisplayInUse Then Display.WriteSenter(mSetup.DisplayWelcomeLine2, My.Resources.OrdersLocalizedStrings.RegisterClosed)
            Weight.close()
            Display.close()
            Try
                ' Exceptions from printing are swallowed so that logging and saving the window
                ' settings still run.
                If Not String.IsNullOrWhiteSpace(mOrder.RecieptText) AndAlso mOrder.IsChanged Then
                    If Not Navigation.SharedItuForm Is Nothing Then
                        Navigation.SharedItuForm.PrintReceipt(mOrder.RecieptText)
                    End If
                End If
            Catch ex As Exception
            End Try
            If mOrder.IsChanged AndAlso mOrder.OrderLines.Count > 0 Then
                Dim tOrderLines As New List(Of String)
                For Each tOrderLine As OrderLine In mOrder.OrderLines
                    ' Each line becomes one tab-separated record, and the records are joined with
                    ' CRLF into a single log entry.
                    tOrderLines.Add("Orderline: " & tOrderLine.ArticleNo & vbTab & tOrderLine.Description & vbTab & tOrderLine.Count & vbTab & tOrderLine.Price & vbTab & tOrderLine.Discount & vbTab & tOrderLine.Amount)
                Next
                Log.WriteLog(LogTypeEnum.CloseOrderWithLines, My.Computer.Name, My.User.Name, mOrder.ID, mOrder.Employee.ID, mOrder.Employee.Name, mOrder.Customer.ID, mOrder.Customer.CustomerNo, Join(tOrderLines.ToArray, vbCrLf), mOrder.Amount, DaysTakingGroup.GetCurrentDtg(mEmployeeDtg).ID, True, Nothing)
            End If
            If Me.WindowState = FormWindowState.Normal Then
                My.Settings.OrderFormMaximized = False
                My.Settings.OrderFormLocation = Me.Location
                My.Settings.OrderFormSize = Me.Size
            Else
                ' RestoreBounds holds the normal-size placement while the form is maximized or
                ' minimized, so the next open gets a usable window.
                My.Settings.OrderFormLocation = Me.RestoreBounds.Location
                My.Settings.OrderFormSize = Me.RestoreBounds.Size
                ' For a minimized form the flag comes from the state before minimizing: a form
                ' maximized and then minimized stores True.
                My.Settings.OrderFormMaximized = mStateBeforeMinimize = FormWindowState.Maximized
            End If
        End If
    End Sub

#End Region


End Class

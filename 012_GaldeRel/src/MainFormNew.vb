' This is the main admin window: a side menu of collapsible link panels opens forms as tabs in one
' tab control. On load it restores the saved window bounds and sets the title. It also hides the
' menu links that the current edition or menu type does not allow, and wires every link to a
' single click handler. That handler re-checks the licence and login, then either focuses an
' existing tab or creates the form named by the link's Tag; when the licence is not fully valid,
' only some panels and links may still open. A system-menu item added at handle creation reveals a
' combo box that re-filters the menu, and closing asks each tab's form to close before the window
' bounds are saved.
Imports PELLANOR
Imports PCKBO
Imports UIComponents

Public Class MainFormNew
  ''' <summary>
  ''' Holds the last window state that was not Minimized, so closing while minimized can still
  ''' record whether the window was maximized.
  ''' </summary>
  Dim mStateBeforeMinimize As FormWindowState
  ''' <summary>
  ''' Created on the first link click and then reused for every later licence check.
  ''' </summary>
  Private mSetup As Setup

  ''' <summary>
  ''' Unless the application is exiting through Application.Exit, each tab's form is asked to close,
  ''' from the last tab to the first. If one refuses, the whole window close is cancelled and the
  ''' remaining tabs stay open.
  ''' </summary>
  Private Sub MainFormNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    If e.CloseReason <> CloseReason.ApplicationExitCall Then
      For i As Integer = TabControl1.TabPages.Count - 1 To 0 Step -1
        ' The form is captured before Close so that the lookup below can tell whether its page was
        ' actually removed.
        Dim f = CType(TabControl1.TabPages(i).Form, Form)
        TabControl1.TabPages(i).Select()
        TabControl1.TabPages(i).Form.close()
        ' A page still found for the form means its own closing was cancelled.
        If TabControl1.TabPages(f) IsNot Nothing Then 'if close event cancels, do not try to close more forms.
          e.Cancel = True
          Exit Sub
        End If
      Next
    End If

    ' In the Normal state the live bounds are saved. Otherwise RestoreBounds is used, so a
    ' maximized or minimized window stores its restored size rather than the screen-filling one.
    If Me.WindowState = FormWindowState.Normal Then
      My.Settings.AdminFormMaximized = False

      My.Settings.AdminFormLocation = Me.Location
      My.Settings.AdminFormSize = Me.Size
    Else
      My.Settings.AdminFormLocation = Me.RestoreBounds.Location
      My.Settings.AdminFormSize = Me.RestoreBounds.Size

      ' Example: maximize, then minimize, then close. WindowState is Minimized, but
      ' mStateBeforeMinimize is still Maximized, so True is saved.
      My.Settings.AdminFormMaximized = (mStateBeforeMinimize = FormWindowState.Maximized)
    End If
  End Sub

  ''' <summary>
  ''' SizeChanged also fires when the window state changes, which keeps this field current across
  ''' maximize and restore.
  ''' </summary>
  Private Sub MainForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    If WindowState <> FormWindowState.Minimized Then
      mStateBeforeMinimize = WindowState
    End If
  End Sub

  Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    ComboBox1.DataSource = [Enum].GetValues(GetType(FormVisibility.MenuType))
    If Not My.Settings.AdminFormLocation.IsEmpty Then
      ' The saved location is used only if it lies inside the working area of the nearest screen,
      ' so a changed monitor layout cannot place the window off-screen. The saved size is applied
      ' only together with the location.
      Dim screenRectangle = Screen.GetWorkingArea(My.Settings.AdminFormLocation)
      If screenRectangle.Contains(My.Settings.AdminFormLocation) Then
        Location = My.Settings.AdminFormLocation
        If Not My.Settings.AdminFormSize.IsEmpty Then Size = My.Settings.AdminFormSize
      End If
    End If
    If My.Settings.AdminFormMaximized Then
      WindowState = FormWindowState.Maximized
    End If

    ' RecheckItems repeats this rule, because it can make every link visible again.
    If Setup.SharedApproveDaystakings Then
      LinkLabel59.Visible = True
    Else
      LinkLabel59.Visible = False
    End If

    If Setup.SharedLightVersion Then
      Dim StartColor = Color.FromArgb(&HFFB8E1D9)
      Dim String1Color = Color.FromArgb(&HFFA4DACE)
      XpPanelGroup1.PanelGradient.Start = String1Color
      XpPanelGroup1.PanelGradient.End = StartColor

      For Each Panel As XPPanel In XpPanelGroup1.Controls
       Panel.TextHighlightColors.Foreground = String1Color
      Next
    End If

    ' The title uses the login name when one is set, otherwise the name and mailing city.
    If Setup.SharedLoginName <> String.Empty Then
      Text = "Admin - " & PCKBO.Setup.SharedLoginName
    Else
      Text = "Admin - " & PCKBO.Setup.SharedName & ", " & PCKBO.Setup.SharedMailingCity

    End If

    LinkLabel12.Text = PCKBO.Setup.SharedSizeName
    LinkLabel13.Text = PCKBO.Setup.SharedColorName

    ' Both branches filter the same way and differ only in the test: the light edition uses
    ' IsIllegalForm, the other uses IsHiddenForm with the Pro menu type. A panel is hidden when
    ' none of its links remain visible.
    If Setup.SharedLightVersion Then
      For Each ctrl As Control In XpPanelGroup1.Controls
        Dim BlockAll = True
        If TypeOf ctrl Is XPPanel Then
          For Each itemctrl As Control In ctrl.Controls
            If TypeOf itemctrl Is ItemLayoutPanel Then
              ' Every child of an ItemLayoutPanel must be a LinkLabel, or this loop's cast fails.
              For Each ctrlLink As LinkLabel In itemctrl.Controls
                If Setup.IsIllegalForm(CType(ctrlLink, LinkLabel).Tag) Then
                  CType(ctrlLink, LinkLabel).Visible = False
                Else
                  BlockAll = False
                End If
                ' The handler is attached to hidden links too, so they work if RecheckItems shows
                ' them later.
                AddHandler ctrlLink.LinkClicked, AddressOf LinkLabel_LinkClicked
              Next
            End If
          Next
        End If
        ' A child of the group that is not an XPPanel keeps BlockAll True and is therefore hidden.
        If BlockAll Then ctrl.Visible = False
      Next
    Else
      For Each ctrl As Control In XpPanelGroup1.Controls
        Dim BlockAll = True
        If TypeOf ctrl Is XPPanel Then
          For Each itemctrl As Control In ctrl.Controls
            If TypeOf itemctrl Is ItemLayoutPanel Then
              For Each ctrlLink As LinkLabel In itemctrl.Controls
                If FormVisibility.IsHiddenForm(FormVisibility.MenuType.Pro, CType(ctrlLink, LinkLabel).Tag) Then
                  CType(ctrlLink, LinkLabel).Visible = False
                Else
                  BlockAll = False
                End If
                AddHandler ctrlLink.LinkClicked, AddressOf LinkLabel_LinkClicked
              Next
            End If
          Next
        End If
        If BlockAll Then ctrl.Visible = False
      Next
    End If


    If My.Computer.Network.IsAvailable Then
      TabControl1.TabPages.Add(New PCKInfoForm)
    End If

  End Sub

  ''' <summary>
  ''' Shared click handler for every menu link. The link's Tag names the form to open.
  ''' </summary>
  Private Sub LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    If mSetup Is Nothing Then
      mSetup = New Setup
    End If
    Dim l = New Licence
    ' If the licence is valid but this computer and user are no longer verified in the current
    ' database, login is retried until it succeeds. If the user cancels, the application exits,
    ' and the closing handler then skips the per-tab close loop.
    If l.CheckLicence(mSetup) = Licence.LicenceState.Valid AndAlso Not Licence.VerifyLogin(PELLANOR.Database.CurrentDatabase, My.Computer.Name, My.User.Name) Then
      Dim l2 = New Licence
      While Not l2.Login(mSetup)
        If MessageBox.Show("Noen har resatt databasen, og fjernet brukeren din." & vbCrLf & vbCrLf & "Prøve på nytt?" & vbCrLf & vbCrLf & "Dersom du avbryter avsluttes GaldeRel umiddelbart", "Ugyldig bruker", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
          Application.Exit()
          Exit Sub
        End If
      End While
    End If

    Dim Link = CType(sender, LinkLabel)
    If Setup.IsIllegalForm(Link.Tag) Then
      MessageBox.Show("Dette vinduet er ikke tilgjengelig i denne versjonen av programmet", "Ikke tilgjengelig", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Else
      ' A tab whose form Name equals the Tag is focused instead of opening a second copy.
      If Not SelectTabIfExists(Link.Tag) Then
        ' Full access needs a valid licence and an expiry date of today or later. Example:
        ' expiring today gives a DateDiff of 0, which is still allowed.
        If l.CheckLicence(mSetup) = Licence.LicenceState.Valid AndAlso DateDiff(DateInterval.Day, Now.Date, mSetup.ExpireDate) >= 0 Then
          ' These two forms ask for a password only when an admin password is set. The admin
          ' password, the static password or the dynamic password is accepted, and cancelling the
          ' box aborts.
          If Link.Tag = "SetupForm" OrElse Link.Tag = "EmployeeForm"
            Dim adminSetup = New Setup
            If adminSetup.AdminPassword <> String.Empty Then
              Using passwordBox = New PCKBO.InputBox()
                If passwordBox.ShowDialog("Passord", Link.Text & " er passordbeskyttet", True, "") = Windows.Forms.DialogResult.OK Then
                  If passwordBox.Result <> adminSetup.AdminPassword AndAlso passwordBox.Result <> Setup.GetStaticPassword AndAlso passwordBox.Result <> Setup.GetDynamicPassword Then
                    MsgBox("Feil Passord")
                    Exit Sub
                  End If
                Else
                  Exit Sub
                End If
              End Using
            End If
          End If

          ' The Tag must name a form class in the GaldeRel namespace. The case is ignored, and an
          ' unknown name throws instead of returning Nothing.
          Dim F = CType(Activator.CreateInstance(Type.GetType("GaldeRel." & Link.Tag, True, True)), Form)
          TabControl1.TabPages.Add(F)
        Else
          ' Without full access, the link's grandparent panel decides. Every link under XpPanel7,
          ' XpPanel10 and XpPanel6 still opens, only the listed links open under XpPanel9,
          ' XpPanel1, XpPanel3 and XpPanel4, and all others show a season-licence or
          ' expired-licence message.
          Select Case Link.Parent.Parent.Name
            Case "XpPanel7", "XpPanel10", "XpPanel6"
              Dim F = CType(Activator.CreateInstance(Type.GetType("GaldeRel." & Link.Tag, True, True)), Form)
              TabControl1.TabPages.Add(F)
            Case "XpPanel9", "XpPanel1", "XpPanel3", "XpPanel4"
              Select Case CType(sender, LinkLabel).Name
                Case "LinkLabel2", "LinkLabel22", "LinkLabel23", "LinkLabel18", "LinkLabel62", "LinkLabel57", "LinkLabel40", "LinkLabel1", "LinkLabel5"
                  Dim F = CType(Activator.CreateInstance(Type.GetType("GaldeRel." & Link.Tag, True, True)), Form)
                  TabControl1.TabPages.Add(F)
                Case Else
                  If l.CheckLicence(mSetup) = Licence.LicenceState.LimitedAccess Then
                    MessageBox.Show("Sesong lisens: Ingen brukere denne måned. Det er kun programinnstillinger, mva satser, PCKLink eksport, hovedgrupper, gavekortliste, tilgodelappliste, statistikk, fakturakopi, oppgjør og journaler som er tilgjengelig", "Sesong lisens", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                  Else
                    MessageBox.Show("Lisensen er utgått. Det er kun programinnstillinger, mva satser, PCKLink eksport, hovedgrupper, gavekortliste, tilgodelappliste, statistikk, fakturakopi, oppgjør og journaler som er tilgjengelig", "Utgått lisens", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                  End If
              End Select
            Case Else
              If l.CheckLicence(mSetup) = Licence.LicenceState.LimitedAccess Then
                MessageBox.Show("Sesong lisens: Ingen brukere denne måned. Det er kun programinnstillinger, mva satser, PCKLink eksport, hovedgrupper, gavekortliste, tilgodelappliste, statistikk, fakturakopi, oppgjør og journaler som er tilgjengelig", "Sesong lisens", MessageBoxButtons.OK, MessageBoxIcon.Warning)
              Else
                MessageBox.Show("Lisensen er utgått. Det er kun programinnstillinger, mva satser, PCKLink eksport, hovedgrupper, gavekortliste, tilgodelappliste, statistikk, fakturakopi, oppgjør og journaler som er tilgjengelig", "Utgått lisens", MessageBoxButtons.OK, MessageBoxIcon.Warning)
              End If
          End Select
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Focuses the first tab whose form Name matches and reports whether one was found.
  ''' </summary>
  Private Function SelectTabIfExists(ByVal FormName As String) As Boolean
    For Each TabPage As MdiTabControl.TabPage In TabControl1.TabPages
      If CType(TabPage.Form, Form).Name = FormName Then
        TabPage.Select()
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Accordion behaviour: expanding any panel collapses all the others.
  ''' </summary>
  Private Sub XpPanel1_Expanding(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    XpPanel1.Expanding, XpPanel2.Expanding, XpPanel3.Expanding, XpPanel4.Expanding, XpPanel5.Expanding, XpPanel6.Expanding, XpPanel7.Expanding, XpPanel8.Expanding, XpPanel9.Expanding, XpPanel10.Expanding, XpPanel11.Expanding
    ' The loop variable casts each child, so the group is expected to contain only XPPanels here.
    For Each ctrl As XPPanel In XpPanelGroup1.Controls
      If ctrl IsNot sender Then
        ctrl.PanelState = XPPanelState.Collapsed
      End If
    Next
  End Sub

  ''' <summary>
  ''' Pressing the webshop panel opens the creation form, but only while the webshop is not
  ''' activated and that form is not already in a tab.
  ''' </summary>
  Private Sub XpPanel11_MouseDown(sender As Object, e As EventArgs) Handles XpPanel11.MouseDown
    If Not WebShop.IsActivated AndAlso Not SelectTabIfExists("WebshopCreateForm") Then
      TabControl1.TabPages.Add(New WebshopCreateForm)
    End If
  End Sub

End Class
#Region " *** Declarations *** "
Partial Public Class MainFormNew
  ''' <summary>
  ''' The command id given to the appended system-menu item is matched against WParam in WndProc.
  ''' </summary>
  Const WM_SYSCOMMAND As Integer = &H112
  Const MF_STRING As Integer = &H0
  Const MF_SEPARATOR As Integer = &H800
  Const SysmenuActivateMenu As Integer = 1

#Region " *** API Declarations *** "

  ' API management
  Public Declare Auto Function GetSystemMenu Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr

  ''' <summary>
  ''' Auto lets the runtime choose the ANSI or Unicode entry point for the string argument.
  ''' </summary>
  Public Declare Auto Function AppendMenu Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal uFlags As Integer, ByVal uIDNewItem As Integer, ByVal lpNewItem As String) As Boolean

#End Region

#Region " *** User-Controls Declarations & Events *** "

  ''' <summary>
  ''' Picking a menu type in the revealed combo box re-filters the whole menu.
  ''' </summary>
  Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
    RecheckItems(CType(ComboBox1.SelectedItem, FormVisibility.MenuType))
  End Sub

  ''' <summary>
  ''' Unlike the load code, this sets Visible both ways, so switching types can reveal links and
  ''' panels again. Handlers are not attached here, because the load code already wired them.
  ''' </summary>
  Private Sub RecheckItems(menutype As FormVisibility.MenuType)
    For Each ctrl As Control In XpPanelGroup1.Controls
      Dim BlockAll = True
      If TypeOf ctrl Is XPPanel Then
        For Each itemctrl As Control In ctrl.Controls
          If TypeOf itemctrl Is ItemLayoutPanel Then
            For Each ctrlLink As LinkLabel In itemctrl.Controls
              If FormVisibility.IsHiddenForm(menutype, CType(ctrlLink, LinkLabel).Tag) Then
                CType(ctrlLink, LinkLabel).Visible = False
              Else
                CType(ctrlLink, LinkLabel).Visible = True
                BlockAll = False
              End If
            Next
          End If
        Next
      End If
      If BlockAll Then
        ctrl.Visible = False
      Else
        ctrl.Visible = True
      End If
    Next

    ' Re-applied after the loop, because that loop may have just made LinkLabel59 visible.
    If Setup.SharedApproveDaystakings Then
      LinkLabel59.Visible = True
    Else
      LinkLabel59.Visible = False
    End If
  End Sub

  Private Sub MainFormNew_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
    ' Passing False returns the window's own system menu, so the appended items appear on it.
    ' Without user32 (Mono on X11) the window has no system menu to extend.
    Try
      Dim systemMenuHandle As IntPtr = GetSystemMenu(Me.Handle, False)
      AppendMenu(systemMenuHandle, MF_SEPARATOR, 0, String.Empty)
      AppendMenu(systemMenuHandle, MF_STRING, SysmenuActivateMenu, "Aktiver menyvalg")
    Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
    End Try
  End Sub

  ''' <summary>
  ''' The base window handles the message first, and the custom item is checked afterwards.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As Message)
    MyBase.WndProc(m)
    If m.Msg = WM_SYSCOMMAND AndAlso m.WParam = SysmenuActivateMenu Then
      ' The combo box is shown only once. The panel group moves down 21 pixels and shrinks by the
      ' same amount to make room, and the Visible check keeps the shift from repeating.
      If ComboBox1.Visible = False Then
        ComboBox1.Visible = True
        XpPanelGroup1.Top += 21
        XpPanelGroup1.Height -= 21
      End If
    End If
  End Sub

#End Region

End Class
#End Region

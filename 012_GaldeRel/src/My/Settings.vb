Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Parsed cache of ColumnWidthsStore. Nothing means the store is parsed again on the next
        ''' read.
        ''' </summary>
        Private mColumnWidths As Dictionary(Of String, Dictionary(Of String, Integer))

        Public ReadOnly Property ColumnWidths() As Dictionary(Of String, Dictionary(Of String, Integer))
            Get
                ' The first read after load, or after the cache is cleared, parses the stored
                ' lines.
                If mColumnWidths Is Nothing Then GenerateColumnWidths()
                Return mColumnWidths
            End Get
        End Property

        ''' <summary>
        ''' Bygger kolonnebreddene på nytt fra ColumnWidthsStore (én linje per visning:
        ''' "visning;kolonne,bredde;kolonne,bredde").
        ''' </summary>
        Public Sub GenerateColumnWidths()
            mColumnWidths = New Dictionary(Of String, Dictionary(Of String, Integer))
            If MySettings.Default.ColumnWidthsStore IsNot Nothing Then
                For Each vLine As String In MySettings.Default.ColumnWidthsStore
                    ' For "Orders;Name,120;Amount,80", the view Orders gets Name=120 and
                    ' Amount=80.
                    Dim vData() As String = vLine.Split(";"c)
                    Dim vColumns As New Dictionary(Of String, Integer)
                    For vi As Integer = 1 To vData.Length - 1
                        Dim vRecord() As String = Split(vData(vi), ",")
                        ' A record without a comma or with a non-numeric width throws. So does a
                        ' column name repeated within one line.
                        vColumns.Add(vRecord(0), CInt(vRecord(1)))
                    Next
                    ' A line holding only a view name is skipped. A view name repeated on two
                    ' lines makes Add throw.
                    If vColumns.Count > 0 Then
                        mColumnWidths.Add(vData(0), vColumns)
                    End If
                Next
            End If
        End Sub

        Private mInSettingsLoaded As Boolean

        ''' <summary>
        ''' Under Mono laster en verdi som settes her innstillingene på nytt (og kaller denne igjen),
        ''' så et nytt kall mens denne kjører gjør ingenting.
        ''' </summary>
        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            ' Because of this guard, a nested SettingsLoaded call returns at once instead of
            ' running Upgrade and the checks again.
            If mInSettingsLoaded Then Return
            mInSettingsLoaded = True
            Try
                ' Clearing the cache makes the next ColumnWidths read parse the newly loaded
                ' store.
                mColumnWidths = Nothing
                ' Upgrade takes over the settings of the previous application version. CallUpgrade
                ' is cleared and saved so this happens once.
                If MySettings.Default.CallUpgrade Then
                    MySettings.Default.Upgrade()
                    MySettings.Default.CallUpgrade = False
                    MySettings.Default.Save()
                End If
                ' These collections are never left as Nothing after loading, so other code can add
                ' to them directly.
                If MySettings.Default.Databases Is Nothing Then MySettings.Default.Databases = New Specialized.StringCollection
                If MySettings.Default.DefaultValues Is Nothing Then MySettings.Default.DefaultValues = New Specialized.StringCollection
                If MySettings.Default.ColumnWidthsStore Is Nothing Then MySettings.Default.ColumnWidthsStore = New Specialized.StringCollection
            Finally
                mInSettingsLoaded = False
            End Try
        End Sub

        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            ' The store is rewritten only when the cache has entries. An empty or never-read cache
            ' leaves the stored lines as they are.
            If mColumnWidths IsNot Nothing AndAlso mColumnWidths.Count > 0 Then
                MySettings.Default.ColumnWidthsStore.Clear()
                For Each vLine As KeyValuePair(Of String, Dictionary(Of String, Integer)) In ColumnWidths
                    Dim vData As New System.Text.StringBuilder(vLine.Key)
                    For Each vField As KeyValuePair(Of String, Integer) In vLine.Value
                        ' Written in the same "view;column,width" form that GenerateColumnWidths
                        ' parses.
                        vData.AppendFormat(";{0},{1}", vField.Key, vField.Value)
                    Next
                    MySettings.Default.ColumnWidthsStore.Add(vData.ToString)
                Next
            End If
        End Sub
    End Class
End Namespace

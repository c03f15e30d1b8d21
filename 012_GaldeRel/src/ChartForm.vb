' Shows one two-level data set (group name to subgroup name to decimal value) as a pie chart in
' Panel1 and a bar chart in Panel2, each built in code as a C1Chart. The caller must set Values
' and the name and text properties before the form loads, because Load checks Values and then
' calls MakePie and MakeBar, which read them once to build series, titles and axis texts. In both
' charts each distinct subgroup becomes a series and each group becomes a point index, and Button4
' and Button5 rebuild the bar or the pie chart with the two levels swapped. The checkboxes are
' wired in code to handlers that rewrite data labels, transparency, 3D and layout, and the mouse
' click and wheel handlers let the user hide series, pull slices out, rotate and rescale.
Imports C1.Win.C1Chart
''' <summary>
''' Viser 2 diagram for det medsendte settet med data.
''' </summary>
Public Class ChartForm

    ''' <summary>
    ''' Overskrift på rapporten
    ''' </summary>
    Public Property Heading As String

    ''' <summary>
    ''' Bunntekst på rapporten
    ''' </summary>
    Public Property Footer As String
    ''' <summary>
    ''' Dataene. Gruppert etter gruppenavn i første dictionary og undergruppene
    ''' i andre.
    ''' </summary>
    Public Property Values As Dictionary(Of String, Dictionary(Of String, Decimal))
    ''' <summary>
    ''' Navn på gruppene i første Dictionary
    ''' </summary>
    Public Property GroupName As String
    ''' <summary>
    ''' Navn på sub-gruppene i andre dictionary
    ''' </summary>
    Public Property SubGroupName As String
    ''' <summary>
    ''' Navn på verdiene som blir vist
    ''' </summary>
    Public Property ValueName As String

    ''' <summary>
    ''' Created by MakePie and MakeBar rather than the designer, so they stay Nothing until Load has
    ''' reached those calls; the button and checkbox handlers use them directly.
    ''' </summary>
    Private C1Chart1, C1Chart2 As C1Chart

    ''' <summary>
    ''' Checks the data before any chart is built; closing and returning here means neither chart
    ''' nor any checkbox handler is set up.
    ''' </summary>
    Private Sub ChartForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Values Is Nothing Then
            MessageBox.Show("Ingen data å vise", "Lukker...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Return
        End If
        ' The group count is checked first; only when it is 100 or less is each group's subgroup
        ' count checked. In that case the user is asked once per oversized group, so three groups
        ' with 150 subgroups each can give three prompts, and any No closes the form.
        If Values.Count > 100 Then
            If MessageBox.Show("Det er over 100 verdier i lista" & vbNewLine & _
                        "Dette vil ta lang tid og ikke gi noe bra graf" & vbNewLine & _
                        vbNewLine & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                Me.Close()
                Return
            End If
        Else
            For Each di As Dictionary(Of String, Decimal) In Values.Values
                If di.Count > 100 Then
                    If MessageBox.Show("Det er over 100 verdier i lista" & vbNewLine & _
                              "Dette vil ta lang tid og ikke gi noe bra graf" & vbNewLine & _
                              vbNewLine & "Fortsette?", "Fortsette?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                        Me.Close()
                        Return
                    End If
                End If
            Next
        End If



        ' The pie is built before the bar; each call adds its chart to its own panel and then
        ' hooks up its own set of checkboxes.
        MakePie()
        MakeBar()

    End Sub
    ''' <summary>
    ''' Builds the bar chart with one series per distinct subgroup key and one cluster per group,
    ''' adds it to Panel2 and connects the bar-side checkboxes.
    ''' </summary>
    Private Sub MakeBar()
        C1Chart2 = New C1Chart
        C1Chart2.Dock = DockStyle.Fill
        C1Chart2.Style.BackColor = Color.Transparent
        C1Chart2.Style.Border.BorderStyle = BorderStyleEnum.Solid
        C1Chart2.UseAntiAliasedGraphics = True
        C1Chart2.ChartArea.AxisX.AnnoMethod = AnnotationMethodEnum.ValueLabels
        C1Chart2.ChartArea.AxisX.Text = Me.GroupName
        C1Chart2.ChartArea.AxisY.Text = Me.ValueName
        C1Chart2.ChartArea.AxisY.Min = 0
        ' The click handler is shared with the pie chart and tells the two charts apart by sender;
        ' the wheel handler is specific to bars.
        AddHandler C1Chart2.Click, AddressOf Pie_Click
        AddHandler C1Chart2.MouseWheel, AddressOf bar_MouseWheel

        With C1Chart2.Header
            .Text = Me.Heading
            .Style.Font = New Font("Arial Black", 16)
            .Style.BackColor = Color.Transparent
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
        End With

        With C1Chart2.Footer
            .Text = Me.Footer
            .Style.Font = New Font("Arial Narrow", 12, FontStyle.Bold)
            .LocationDefault = New Point(10, -1)
        End With

        With C1Chart2.Legend
            .Compass = CompassEnum.South
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
            .Style.Font = New Font("Arial Narrow", 10)
            .Style.HorizontalAlignment = AlignHorzEnum.Center
            .Text = Me.SubGroupName
            .Visible = True
        End With
        With C1Chart2.ChartArea
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
            .PlotArea.View3D.Depth = 10
            .PlotArea.View3D.Elevation = 10
            .PlotArea.View3D.Rotation = 10
            .PlotArea.BackColor = Color.Transparent
        End With
        ' The series are filled the same way as the pie's, so both charts show the same series and
        ' point layout at start.
        With C1Chart2.ChartGroups(0)
            .ChartType = Chart2DTypeEnum.Bar
            .Bar.ClusterWidth = 80
            With .ChartData
                .SeriesList.Clear()
                ' Copies the group keys in dictionary order; a group's position in this array
                ' becomes its X value and its axis label index.
                Dim a(Me.Values.Count - 1) As String
                Me.Values.Keys.CopyTo(a, 0)
                ' The sorted dictionary fixes the order in which series are labelled and filled.
                ' New series are still appended to SeriesList in the order keys are first met, so
                ' sorted order and list position can differ.
                Dim sd As New SortedDictionary(Of String, ChartDataSeries)
                Dim i, o As Integer
                For i = 0 To a.Length - 1
                    For Each s In Me.Values(a(i))
                        If Not sd.ContainsKey(s.Key) Then
                            ' A subgroup that appears in several groups gets only one series.
                            sd.Add(s.Key, .SeriesList.AddNewSeries)
                        End If
                    Next
                Next
                For Each de In sd
                    de.Value.Label = de.Key
                    de.Value.DataLabel.Offset = 25
                    de.Value.DataLabel.Compass = LabelCompassEnum.East
                    de.Value.DataLabel.Connected = True
                    de.Value.DataLabel.Style.Rotation = RotationEnum.Rotate270
                    ' Every series receives one point per group, using zero where the group lacks
                    ' that subgroup, so all series have equally long point lists that line up by
                    ' index. The axis value labels are added inside this loop, once for each
                    ' series.
                    For o = 0 To a.Length - 1
                        C1Chart2.ChartArea.AxisX.ValueLabels.Add(o, a(o))
                        If Me.Values(a(o)).ContainsKey(de.Key) Then
                            ' Example: Values = {A: {x: 1, y: 2}, B: {y: 5}} gives a = [A, B] and
                            ' series x with (0, 1), (1, 0) and series y with (0, 2), (1, 5).
                            de.Value.PointData.Add(New PointF(o, Me.Values(a(o))(de.Key)))
                        Else
                            de.Value.PointData.Add(New PointF(o, 0))
                        End If
                    Next
                Next
            End With
        End With
        Me.Panel2.Controls.Add(C1Chart2)

        ' The three label checkboxes share one handler because the label text is built from all
        ' three together.
        AddHandler CheckBox8.CheckedChanged, AddressOf CheckBox10_CheckedChanged
        AddHandler CheckBox9.CheckedChanged, AddressOf CheckBox10_CheckedChanged
        AddHandler CheckBox10.CheckedChanged, AddressOf CheckBox10_CheckedChanged
        AddHandler CheckBox11.CheckedChanged, AddressOf CheckBox11_CheckedChanged
        AddHandler CheckBox12.CheckedChanged, AddressOf CheckBox12_CheckedChanged
        AddHandler CheckBox13.CheckedChanged, AddressOf CheckBox13_CheckedChanged
        AddHandler CheckBox14.CheckedChanged, AddressOf CheckBox14_CheckedChanged
        AddHandler CheckBox15.CheckedChanged, AddressOf CheckBox15_CheckedChanged
        AddHandler CheckBox16.CheckedChanged, AddressOf CheckBox16_CheckedChanged
        ' Applies the current transparency checkbox to the newly created series.
        CheckBox13_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the pie chart with one series per subgroup key and one point index per group, adds
    ''' group-name labels to the pies, places it in Panel1 and connects the pie-side checkboxes.
    ''' </summary>
    Private Sub MakePie()
        C1Chart1 = New C1Chart
        C1Chart1.Dock = DockStyle.Fill
        C1Chart1.Style.BackColor = Color.Transparent
        C1Chart1.Style.Border.BorderStyle = BorderStyleEnum.Solid
        C1Chart1.UseAntiAliasedGraphics = True
        AddHandler C1Chart1.Click, AddressOf Pie_Click
        AddHandler C1Chart1.MouseWheel, AddressOf pie_MouseWheel

        With C1Chart1.Header
            .Text = Me.Heading
            .Style.Font = New Font("Arial Black", 16)
            .Style.BackColor = Color.Transparent
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
        End With

        With C1Chart1.Footer
            .Text = Me.Footer
            .Style.Font = New Font("Arial Narrow", 12, FontStyle.Bold)
            .LocationDefault = New Point(10, -1)
        End With

        With C1Chart1.Legend
            .Compass = CompassEnum.South
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
            .Style.Font = New Font("Arial Narrow", 10)
            .Style.HorizontalAlignment = AlignHorzEnum.Center
            .Text = Me.SubGroupName
            .Visible = True
        End With
        With C1Chart1.ChartArea
            .Style.Border.BorderStyle = BorderStyleEnum.Solid
            .Style.Border.Thickness = 1
            .PlotArea.View3D.Depth = 30
            .PlotArea.View3D.Elevation = 45
            .PlotArea.BackColor = Color.Transparent
        End With
        With C1Chart1.ChartGroups(0)
            .ChartType = Chart2DTypeEnum.Pie
            ' Pie.Start is the angle that pie_MouseWheel later turns in steps of 5.
            .Pie.OtherOffset = 50
            .Pie.Start = 45
            With .ChartData
                .SeriesList.Clear()
                Dim a(Me.Values.Count - 1) As String
                Me.Values.Keys.CopyTo(a, 0)
                Dim sd As New SortedDictionary(Of String, ChartDataSeries)
                Dim i As Integer
                For i = 0 To a.Length - 1
                    For Each s In Me.Values(a(i))
                        If Not sd.ContainsKey(s.Key) Then
                            sd.Add(s.Key, .SeriesList.AddNewSeries)
                        End If
                    Next
                Next
                For Each de In sd
                    de.Value.Label = de.Key
                    ' An offset of 5 is the resting value; Pie_Click switches a series between 5
                    ' and 30 to pull it out.
                    de.Value.Offset = 5
                    de.Value.DataLabel.Offset = 10
                    de.Value.DataLabel.Compass = LabelCompassEnum.NorthWest
                    de.Value.DataLabel.Connected = True
                    de.Value.DataLabel.Style.BackColor = Color.FromArgb(100, Color.White)
                    For o As Integer = 0 To a.Length - 1
                        If Me.Values(a(o)).ContainsKey(de.Key) Then
                            de.Value.PointData.Add(New PointF(o, Me.Values(a(o))(de.Key)))
                        Else
                            de.Value.PointData.Add(New PointF(o, 0))
                        End If
                    Next
                Next

                ' Labels are only added when there is more than one group. For each group index,
                ' one chart label showing the group name is attached to the first series in sorted
                ' order that has a positive value at that index. A group whose values are all zero
                ' or negative gets no label.
                If a.Length > 1 Then
                    For i = 0 To a.Length - 1
                        Dim found As Boolean = False
                        For Each s As KeyValuePair(Of String, ChartDataSeries) In sd
                            For Each p As PointF In s.Value.PointData
                                If p.X = i And p.Y > 0 Then
                                    Dim l As C1.Win.C1Chart.Label = C1Chart1.ChartLabels.LabelsCollection.AddNewLabel
                                    l.AttachMethod = AttachMethodEnum.DataIndex
                                    l.AttachMethodData.GroupIndex = 0
                                    l.AttachMethodData.PointIndex = i
                                    ' IndexOf is needed because the sorted dictionary order is not
                                    ' the SeriesList order in which AddNewSeries placed the
                                    ' series.
                                    l.AttachMethodData.SeriesIndex = .SeriesList.IndexOf(s.Value)
                                    l.Compass = LabelCompassEnum.NorthWest
                                    l.Style.BackColor = SystemColors.Info
                                    l.Style.Border.BorderStyle = BorderStyleEnum.Dotted
                                    l.Connected = False
                                    l.Offset = -50
                                    l.Text = a(i)
                                    l.Visible = True
                                    found = True
                                    ' Leaves the point loop; the found flag then leaves the series
                                    ' loop, so each group index gets at most one label.
                                    Exit For
                                End If
                            Next
                            If found Then Exit For
                        Next
                    Next
                End If
            End With
        End With

        Me.Panel1.Controls.Add(C1Chart1)

        ' CheckBox1, 2, 3, 17 and 18 share one handler because label text, separators and
        ' placement depend on all five.
        AddHandler CheckBox1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler CheckBox2.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler CheckBox3.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler CheckBox4.CheckedChanged, AddressOf CheckBox4_CheckedChanged
        AddHandler CheckBox5.CheckedChanged, AddressOf CheckBox5_CheckedChanged
        AddHandler CheckBox6.CheckedChanged, AddressOf CheckBox6_CheckedChanged
        AddHandler CheckBox7.CheckedChanged, AddressOf CheckBox7_CheckedChanged
        AddHandler CheckBox17.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler CheckBox18.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        ' Applies the current transparency checkbox to the newly created series.
        CheckBox5_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Handles left clicks only. A click on a legend entry hides or shows that series. A click on a
    ''' data point at point index 0 toggles that series' offset.
    ''' </summary>
    Private Sub Pie_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim c As C1Chart = sender
        If e.Button.Equals(Windows.Forms.MouseButtons.Left) Then
            Dim sIx As Integer = -1
            Dim seriesIx As Integer = -1
            Dim groupIx As Integer = -1
            Dim pointIx As Integer = -1
            Dim ChartGroupObj As ChartGroup = c.ChartGroups(0)
            Dim cds As ChartDataSeries = Nothing
            ' The legend test comes first; any other region is treated as a possible data point.
            If c.ChartRegionFromCoord(e.X, e.Y).Equals(ChartRegionEnum.Legend) Then
                ' Coordinate identifies Legend
                If c.Legend.SeriesFromCoord(e.X, e.Y, sIx, seriesIx) Then
                    cds = ChartGroupObj.ChartData.SeriesList(seriesIx)
                    If cds.Display.Equals(SeriesDisplayEnum.Show) Then
                        ' A hidden series is marked by wrapping its label in parentheses, so
                        ' "Oslo" becomes "(Oslo)". The Show branch strips the first and last
                        ' characters, which depends on that wrapping having been done.
                        cds.Label = "(" & cds.Label & ")"
                        cds.Display = SeriesDisplayEnum.Hide
                        cds.DataLabel.Visible = False
                    Else
                        cds.Display = SeriesDisplayEnum.Show
                        ' When a series is shown again, its data label visibility follows the
                        ' label checkboxes of the chart that was clicked.
                        If c Is C1Chart1 Then
                            cds.DataLabel.Visible = CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked
                        Else
                            cds.DataLabel.Visible = CheckBox8.Checked Or CheckBox9.Checked Or CheckBox10.Checked
                        End If
                        cds.Label = cds.Label.Substring(1, cds.Label.Length - 2)
                    End If
                End If
            Else
                ' Coordinate identifies datPoint
                If Not (ChartGroupObj.CoordToDataIndex(e.X, e.Y, _
                   CoordinateFocusEnum.YCoord, seriesIx, groupIx, pointIx)) Then Return

                ' Only point index 0, meaning the first group, reacts. An offset of 5 becomes 30,
                ' and any other value, including 30, becomes 5.
                If pointIx = 0 AndAlso seriesIx >= 0 AndAlso groupIx >= 0 Then
                    cds = ChartGroupObj.ChartData.SeriesList(seriesIx)

                    Dim cnt As Integer = cds.Offset
                    If cnt = 5 Then
                        cnt = 30
                    Else
                        cnt = 5
                    End If

                    cds.Offset = cnt
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the pie start angle by 5 degrees per wheel event, regardless of how large Delta is.
    ''' Scrolling down adds 5, so 45 becomes 50.
    ''' </summary>
    Private Sub pie_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim c As C1Chart = sender
        Dim grad As Integer = c.ChartGroups(0).Pie.Start
        If e.Delta < 0 Then
            grad += 5
        End If
        If e.Delta > 0 Then
            grad -= 5
        End If
        ' Keeps the angle in range: -5 becomes 355 and 365 becomes 5. Exactly 360 is left as it
        ' is.
        If grad < 0 Then
            grad += 360
        Else
            If grad > 360 Then
                grad -= 360
            End If
        End If
        c.ChartGroups(0).Pie.Start = grad
    End Sub

    ''' <summary>
    ''' Acts on the region under the cursor. Over the X axis it rotates the annotations, over the Y
    ''' axis it rescales the maximum, and over the plot area it changes either the cluster width or
    ''' the 3D rotation. Steps are fixed at 5 units per event.
    ''' </summary>
    Private Sub bar_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim c As C1Chart = sender
        Dim r As ChartRegionEnum = c.ChartRegionFromCoord(e.X, e.Y)
        If r.Equals(ChartRegionEnum.AxisX) Then
            ' C1Chart2 is used directly because this handler is only attached to the bar chart, so
            ' it equals c.
            Dim a As Integer = C1Chart2.ChartArea.AxisX.AnnotationRotation
            If e.Delta < 0 Then
                a += 5
            End If
            If e.Delta > 0 Then
                a -= 5
            End If
            C1Chart2.ChartArea.AxisX.AnnotationRotation = a
        ElseIf r.Equals(ChartRegionEnum.AxisY) Then
            If e.Delta < 0 Then
                ' Scrolling down raises the maximum by 10 percent and scrolling up lowers it by 10
                ' percent. So 100 becomes 110, and scrolling back gives 99, not 100.
                C1Chart2.ChartArea.AxisY.Max *= 1.1
            End If
            If e.Delta > 0 Then
                C1Chart2.ChartArea.AxisY.Max *= 0.9
            End If
        ElseIf r.Equals(ChartRegionEnum.PlotArea) Then
            Dim seriesIx As Integer, groupIx As Integer, pointIx As Integer
            If C1Chart2.ChartGroups(0).CoordToDataIndex( _
                 e.X, e.Y, CoordinateFocusEnum.YCoord, _
                 seriesIx, groupIx, pointIx) Then
                ' Scrolling over the first group's bars changes how wide each cluster is;
                ' scrolling over any other group turns the 3D view.
                If pointIx = 0 Then
                    Dim b As Integer = C1Chart2.ChartGroups(0).Bar.ClusterWidth
                    If e.Delta < 0 Then
                        b += 5
                    End If
                    If e.Delta > 0 Then
                        b -= 5
                    End If
                    C1Chart2.ChartGroups(0).Bar.ClusterWidth = b
                Else
                    Dim a As Integer = c.ChartArea.PlotArea.View3D.Rotation
                    If e.Delta < 0 Then
                        a += 5
                    End If
                    If e.Delta > 0 Then
                        a -= 5
                    End If
                    c.ChartArea.PlotArea.View3D.Rotation = a
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns 3D drawing of the pie group on or off.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart1.ChartGroups(0).Use3D = CheckBox6.Checked
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart1.ChartGroups(0).ShowOutline = CheckBox4.Checked
    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart1.Legend.Visible = CheckBox7.Checked
    End Sub

    ''' <summary>
    ''' Changes only the alpha channel of each pie series colour, 200 for semi-transparent or 255
    ''' for opaque, and keeps the RGB parts. It is called after every rebuild so new series pick up
    ''' the setting.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox5.Checked Then
            For Each s As ChartDataSeries In C1Chart1.ChartGroups(0).ChartData.SeriesList
                s.LineStyle.Color = Color.FromArgb(200, s.LineStyle.Color)
            Next
        Else
            For Each s As ChartDataSeries In C1Chart1.ChartGroups(0).ChartData.SeriesList
                s.LineStyle.Color = Color.FromArgb(255, s.LineStyle.Color)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tab index 0 is treated as the pie chart and any other index as the bar chart.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.TabControl1.SelectedIndex = 0 Then
            C1Chart1.PrintChart()
        Else
            C1Chart2.PrintChart()
        End If
    End Sub

    ''' <summary>
    ''' Saves the chart of the selected tab as a PNG image, using the same tab-to-chart rule as
    ''' printing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Me.TabControl1.SelectedIndex = 0 Then
            C1Chart1.SaveImage(Imaging.ImageFormat.Png)
        Else
            C1Chart2.SaveImage(Imaging.ImageFormat.Png)
        End If
    End Sub

    ''' <summary>
    ''' Multi-row and stacked bars exclude each other. Checking this box unchecks CheckBox16, which
    ''' raises that box's own handler and turns stacking off.
    ''' </summary>
    Private Sub CheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox15.Checked Then
            CheckBox16.Checked = False
        End If
        Me.C1Chart2.SuspendLayout()
        C1Chart2.ChartGroups.Group0.Bar.MultiRow = CheckBox15.Checked
        If CheckBox15.Checked Then
            ' Depth grows with the number of series, 10 per series, so four series give depth 40.
            ' The narrower cluster width is restored to 80 when the box is cleared.
            C1Chart2.ChartArea.PlotArea.View3D.Depth = 10 * C1Chart2.ChartGroups(0).ChartData.SeriesList.Count
            C1Chart2.ChartGroups(0).Bar.ClusterWidth = 30
        Else
            C1Chart2.ChartArea.PlotArea.View3D.Depth = 10
            C1Chart2.ChartGroups(0).Bar.ClusterWidth = 80
        End If
        Me.C1Chart2.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The counterpart to CheckBox15: checking it clears multi-row through that box's handler
    ''' before stacking is set.
    ''' </summary>
    Private Sub CheckBox16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox16.Checked Then
            CheckBox15.Checked = False
        End If
        C1Chart2.ChartGroups.Group0.Stacked = CheckBox16.Checked
    End Sub

    ''' <summary>
    ''' Turns 3D drawing of the bar group on or off.
    ''' </summary>
    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart2.ChartGroups(0).Use3D = CheckBox14.Checked
    End Sub

    ''' <summary>
    ''' Same alpha-only change as the pie version, applied to the bar series.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox13.Checked Then
            For Each s As ChartDataSeries In C1Chart2.ChartGroups(0).ChartData.SeriesList
                s.LineStyle.Color = Color.FromArgb(200, s.LineStyle.Color)
            Next
        Else
            For Each s As ChartDataSeries In C1Chart2.ChartGroups(0).ChartData.SeriesList
                s.LineStyle.Color = Color.FromArgb(255, s.LineStyle.Color)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides outlines around the bars.
    ''' </summary>
    Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart2.ChartGroups(0).ShowOutline = CheckBox12.Checked
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        C1Chart2.Legend.Visible = CheckBox11.Checked
    End Sub

    ''' <summary>
    ''' Builds one label template for every bar series: the series name, then the value placeholder,
    ''' then the percentage placeholder, each part only if its box is checked, joined by line
    ''' breaks. With none checked the labels are hidden. Example: CheckBox10 and CheckBox9 checked
    ''' gives the series label, a new line, and the value placeholder.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox10.Checked OrElse CheckBox9.Checked OrElse CheckBox8.Checked Then
            For Each s As ChartDataSeries In C1Chart2.ChartGroups(0).ChartData.SeriesList
                Dim z As String = Nothing
                If CheckBox10.Checked Then
                    z = s.Label
                End If
                If CheckBox9.Checked Then
                    If z IsNot Nothing Then
                        z &= ControlChars.NewLine & "{#YVAL:# ### ##0}"
                    Else
                        z = "{#YVAL:# ### ##0}"
                    End If
                End If
                If CheckBox8.Checked Then
                    If z IsNot Nothing Then
                        z &= ControlChars.NewLine & "{%YVAL:0.0%}"
                    Else
                        z = "{%YVAL:0.0%}"
                    End If
                End If
                s.DataLabel.Text = z
                s.DataLabel.Visible = True
            Next
        Else
            For Each s As ChartDataSeries In C1Chart2.ChartGroups(0).ChartData.SeriesList
                s.DataLabel.Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the pie label template like the bar version. CheckBox17 switches the separators from
    ''' line breaks to inline ones, so checking 1, 2, 3 and 17 gives label, " - ", value, then the
    ''' percentage in parentheses. CheckBox18 chooses radial placement instead of north-west.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox1.Checked OrElse CheckBox2.Checked OrElse CheckBox3.Checked Then
            For Each s As ChartDataSeries In C1Chart1.ChartGroups(0).ChartData.SeriesList
                Dim z As String = Nothing
                If CheckBox1.Checked Then
                    z = s.Label
                End If
                If CheckBox2.Checked Then
                    If z IsNot Nothing Then
                        If CheckBox17.Checked Then
                            z &= " - {#YVAL:# ### ##0}"
                        Else
                            z &= ControlChars.NewLine & "{#YVAL:# ### ##0}"
                        End If
                    Else
                        z = "{#YVAL:# ### ##0}"
                    End If
                End If
                If CheckBox3.Checked Then
                    If z IsNot Nothing Then
                        If CheckBox17.Checked Then
                            z &= " ({%YVAL:0.0%})"
                        Else
                            z &= ControlChars.NewLine & "{%YVAL:0.0%}"
                        End If
                    Else
                        z = "{%YVAL:0.0%}"
                    End If
                End If
                s.DataLabel.Text = z
                s.DataLabel.Visible = True
                If CheckBox18.Checked Then
                    s.DataLabel.Compass = LabelCompassEnum.Radial
                Else
                    s.DataLabel.Compass = LabelCompassEnum.NorthWest
                End If
            Next
        Else
            For Each s As ChartDataSeries In C1Chart1.ChartGroups(0).ChartData.SeriesList
                s.DataLabel.Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Swaps which level of Values forms the bar series, using the legend text as the only record
    ''' of the current mode. The toggle depends on GroupName and SubGroupName being different; if
    ''' they are equal, every click takes the second branch.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If C1Chart2.Legend.Text <> Me.GroupName Then
            C1Chart2.ChartArea.AxisX.Text = Me.SubGroupName
            C1Chart2.Legend.Text = Me.GroupName
            C1Chart2.ChartArea.AxisX.ValueLabels.Clear()
            With C1Chart2.ChartGroups(0).ChartData
                .SeriesList.Clear()
                ' Holds the distinct subgroup keys in the order they are first met, not sorted;
                ' these become the X positions and axis labels.
                Dim a As New List(Of String)
                Dim sd As New SortedDictionary(Of String, ChartDataSeries)
                For Each d As KeyValuePair(Of String, Dictionary(Of String, Decimal)) In Me.Values
                    ' Group keys come from a dictionary and are unique, so Add cannot fail here.
                    sd.Add(d.Key, .SeriesList.AddNewSeries)
                    For Each v As KeyValuePair(Of String, Decimal) In d.Value
                        If Not a.Contains(v.Key) Then
                            a.Add(v.Key)
                        End If
                    Next
                Next

                For Each de In sd
                    de.Value.Label = de.Key
                    de.Value.DataLabel.Offset = 25
                    de.Value.DataLabel.Compass = LabelCompassEnum.East
                    de.Value.DataLabel.Connected = True
                    de.Value.DataLabel.Style.Rotation = RotationEnum.Rotate270
                    For o As Integer = 0 To a.Count - 1
                        C1Chart2.ChartArea.AxisX.ValueLabels.Add(o, a(o))
                        ' Example: with Values = {A: {x: 1}, B: {y: 5}}, a = [x, y], series A gets
                        ' (0, 1), (1, 0) and series B gets (0, 0), (1, 5).
                        If Me.Values(de.Key).ContainsKey(a(o)) Then
                            de.Value.PointData.Add(New PointF(o, Me.Values(de.Key)(a(o))))
                        Else
                            de.Value.PointData.Add(New PointF(o, 0))
                        End If
                    Next
                Next
            End With
        Else
            ' Restores the original layout, rebuilt exactly as MakeBar does it.
            C1Chart2.ChartArea.AxisX.Text = Me.GroupName
            C1Chart2.Legend.Text = Me.SubGroupName
            C1Chart2.ChartArea.AxisX.ValueLabels.Clear()
            With C1Chart2.ChartGroups(0).ChartData
                .SeriesList.Clear()
                Dim a(Me.Values.Count - 1) As String
                Me.Values.Keys.CopyTo(a, 0)
                Dim sd As New SortedDictionary(Of String, ChartDataSeries)
                Dim i, o As Integer
                For i = 0 To a.Length - 1
                    For Each s In Me.Values(a(i))
                        If Not sd.ContainsKey(s.Key) Then
                            sd.Add(s.Key, .SeriesList.AddNewSeries)
                        End If
                    Next
                Next
                For Each de In sd
                    de.Value.Label = de.Key
                    de.Value.DataLabel.Offset = 25
                    de.Value.DataLabel.Compass = LabelCompassEnum.East
                    de.Value.DataLabel.Connected = True
                    de.Value.DataLabel.Style.Rotation = RotationEnum.Rotate270
                    For o = 0 To a.Length - 1
                        C1Chart2.ChartArea.AxisX.ValueLabels.Add(o, a(o))
                        If Me.Values(a(o)).ContainsKey(de.Key) Then
                            de.Value.PointData.Add(New PointF(o, Me.Values(a(o))(de.Key)))
                        Else
                            de.Value.PointData.Add(New PointF(o, 0))
                        End If
                    Next
                Next
            End With

        End If
        ' The series were recreated, so the data labels and transparency are applied again from
        ' the checkboxes. Hidden-series markers from legend clicks are gone, since every series
        ' starts shown.
        CheckBox10_CheckedChanged(Nothing, Nothing)
        CheckBox13_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Swaps which level of Values forms the pie series, using the pie legend text as the mode
    ''' marker. The old series and group labels are cleared first so the rebuild starts empty.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim a As New List(Of String)
        Dim ch As ChartData = C1Chart1.ChartGroups(0).ChartData
        ch.SeriesList.Clear()
        C1Chart1.ChartLabels.LabelsCollection.Clear()
        Dim sd As New SortedDictionary(Of String, ChartDataSeries)

        If C1Chart1.Legend.Text <> Me.GroupName Then
            C1Chart1.Legend.Text = Me.GroupName
            For Each d As KeyValuePair(Of String, Dictionary(Of String, Decimal)) In Me.Values
                ' In this mode each group becomes a series and the distinct subgroup keys, in
                ' first-seen order, become the point indexes.
                sd.Add(d.Key, ch.SeriesList.AddNewSeries)
                For Each v As KeyValuePair(Of String, Decimal) In d.Value
                    If Not a.Contains(v.Key) Then
                        a.Add(v.Key)
                    End If
                Next
            Next

            For Each de In sd
                de.Value.Label = de.Key
                de.Value.Offset = 5
                de.Value.DataLabel.Offset = 10
                de.Value.DataLabel.Compass = LabelCompassEnum.NorthWest
                de.Value.DataLabel.Connected = True
                de.Value.DataLabel.Style.BackColor = Color.FromArgb(100, Color.White)
                For o As Integer = 0 To a.Count - 1
                    If Me.Values(de.Key).ContainsKey(a(o)) Then
                        de.Value.PointData.Add(New PointF(o, Me.Values(de.Key)(a(o))))
                    Else
                        de.Value.PointData.Add(New PointF(o, 0))
                    End If
                Next
            Next
        Else
            C1Chart1.Legend.Text = Me.SubGroupName
            ' Filling a with the group keys lets both branches share the labelling loop below,
            ' where a names each point index.
            a.AddRange(Me.Values.Keys)
            For i As Integer = 0 To a.Count - 1
                For Each s In Me.Values(a(i))
                    If Not sd.ContainsKey(s.Key) Then
                        sd.Add(s.Key, ch.SeriesList.AddNewSeries)
                    End If
                Next
            Next
            For Each de In sd
                de.Value.Label = de.Key
                de.Value.Offset = 5
                de.Value.DataLabel.Offset = 10
                de.Value.DataLabel.Compass = LabelCompassEnum.NorthWest
                de.Value.DataLabel.Connected = True
                de.Value.DataLabel.Style.BackColor = Color.FromArgb(100, Color.White)
                For o As Integer = 0 To a.Count - 1
                    If Me.Values(a(o)).ContainsKey(de.Key) Then
                        de.Value.PointData.Add(New PointF(o, Me.Values(a(o))(de.Key)))
                    Else
                        de.Value.PointData.Add(New PointF(o, 0))
                    End If
                Next
            Next
        End If
        ' Same labelling rule as in MakePie, now naming each point index after whichever level
        ' currently forms the points.
        If a.Count > 1 Then
            For i As Integer = 0 To a.Count - 1
                Dim found As Boolean = False
                For Each s As KeyValuePair(Of String, ChartDataSeries) In sd
                    For Each p As PointF In s.Value.PointData
                        If p.X = i And p.Y > 0 Then
                            Dim l As C1.Win.C1Chart.Label = C1Chart1.ChartLabels.LabelsCollection.AddNewLabel
                            l.AttachMethod = AttachMethodEnum.DataIndex
                            l.AttachMethodData.GroupIndex = 0
                            l.AttachMethodData.PointIndex = i
                            l.AttachMethodData.SeriesIndex = ch.SeriesList.IndexOf(s.Value)
                            l.Compass = LabelCompassEnum.NorthWest
                            l.Style.BackColor = SystemColors.Info
                            l.Style.Border.BorderStyle = BorderStyleEnum.Dotted
                            l.Connected = False
                            l.Offset = -50
                            l.Text = a(i)
                            l.Visible = True
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then Exit For
                Next
            Next
        End If


        ' The new series need their label text and transparency set again from the checkboxes.
        CheckBox1_CheckedChanged(Nothing, Nothing)
        CheckBox5_CheckedChanged(Nothing, Nothing)

    End Sub

End Class

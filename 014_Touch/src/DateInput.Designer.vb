<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateInput
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C1DateEdit1 = New C1.Win.C1Input.C1DateEdit()
        Me.MonthCalendar1 = New IxneTro.MonthCalendar()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.OkBtn = New System.Windows.Forms.Button()
        Me.TodayBtn = New System.Windows.Forms.Button()
        Me.ClearBtn = New System.Windows.Forms.Button()
        Me.NewNumPad1 = New Touch.NewNumPad()
        CType(Me.C1DateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = My.MySettings.Default.DefaultFont
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Beskrivelse"
        '
        'C1DateEdit1
        '
        Me.C1DateEdit1.Calendar.DayNameLength = 1
        Me.C1DateEdit1.Calendar.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1DateEdit1.CustomFormat = "g"
        Me.C1DateEdit1.EmptyAsNull = True
        Me.C1DateEdit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1DateEdit1.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.C1DateEdit1.Location = New System.Drawing.Point(15, 51)
        Me.C1DateEdit1.Name = "C1DateEdit1"
        Me.C1DateEdit1.Size = New System.Drawing.Size(297, 47)
        Me.C1DateEdit1.TabIndex = 2
        Me.C1DateEdit1.Tag = Nothing
        Me.C1DateEdit1.VerticalAlign = C1.Win.C1Input.VerticalAlignEnum.Middle
        Me.C1DateEdit1.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MonthCalendar1.ItemPadding = New System.Windows.Forms.Padding(10)
        Me.MonthCalendar1.Location = New System.Drawing.Point(354, 54)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.SelectedDate = Nothing
        Me.MonthCalendar1.Size = New System.Drawing.Size(373, 305)
        Me.MonthCalendar1.TabIndex = 5
        Me.MonthCalendar1.Text = "MonthCalendar1"
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(237, 259)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 48)
        Me.CancelBtn.TabIndex = 6
        Me.CancelBtn.Text = "Avbryt"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'OkBtn
        '
        Me.OkBtn.Location = New System.Drawing.Point(237, 313)
        Me.OkBtn.Name = "OkBtn"
        Me.OkBtn.Size = New System.Drawing.Size(75, 48)
        Me.OkBtn.TabIndex = 7
        Me.OkBtn.Text = "OK"
        Me.OkBtn.UseVisualStyleBackColor = True
        '
        'TodayBtn
        '
        Me.TodayBtn.Location = New System.Drawing.Point(237, 104)
        Me.TodayBtn.Name = "TodayBtn"
        Me.TodayBtn.Size = New System.Drawing.Size(75, 48)
        Me.TodayBtn.TabIndex = 8
        Me.TodayBtn.Text = "I dag"
        Me.TodayBtn.UseVisualStyleBackColor = True
        '
        'ClearBtn
        '
        Me.ClearBtn.Location = New System.Drawing.Point(237, 158)
        Me.ClearBtn.Name = "ClearBtn"
        Me.ClearBtn.Size = New System.Drawing.Size(75, 48)
        Me.ClearBtn.TabIndex = 9
        Me.ClearBtn.Text = "Fjern"
        Me.ClearBtn.UseVisualStyleBackColor = True
        '
        'NewNumPad1
        '
        Me.NewNumPad1.BackColor = System.Drawing.SystemColors.Control
        Me.NewNumPad1.Location = New System.Drawing.Point(15, 104)
        Me.NewNumPad1.Name = "NewNumPad1"
        Me.NewNumPad1.Size = New System.Drawing.Size(193, 257)
        Me.NewNumPad1.TabIndex = 10
        '
        'DateInput
        '
        Me.AcceptButton = Me.OkBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(748, 377)
        Me.Controls.Add(Me.NewNumPad1)
        Me.Controls.Add(Me.ClearBtn)
        Me.Controls.Add(Me.TodayBtn)
        Me.Controls.Add(Me.OkBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.C1DateEdit1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "DateInput"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Angi dato"
        CType(Me.C1DateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C1DateEdit1 As C1.Win.C1Input.C1DateEdit
    Friend WithEvents MonthCalendar1 As IxneTro.MonthCalendar
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents OkBtn As System.Windows.Forms.Button
    Friend WithEvents TodayBtn As System.Windows.Forms.Button
    Friend WithEvents ClearBtn As System.Windows.Forms.Button
    Friend WithEvents NewNumPad1 As NewNumPad
End Class

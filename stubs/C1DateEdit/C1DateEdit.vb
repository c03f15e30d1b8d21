' Stand-in for ComponentOne C1Input's C1DateEdit (C1.Win.C1Input, a commercial control no
' registry serves). Only the members Touch's DateInput and GaldeRel's ProjectForm set and read: a
' text box that holds a date (or nothing), shows it in the chosen format and reads the typed text
' back as a date. The drop-down's looks (calendar texts, fonts, button image) are kept, not shown.
Imports System.ComponentModel

Namespace C1.Win.C1Input

    ''' <summary>
    ''' Keeps an optional date in mValue and keeps Text matching it: Value, ValueIsDbNull and
    ''' FormatType all go through SetValue or ShowValue. ShowValue rewrites Text with mUpdating set,
    ''' so OnTextChanged does not parse that text back in. Typed text goes through ParseText, on
    ''' each change under ByMask and always on Validating, trying the exact display format before a
    ''' general current-culture parse. Unparsable text keeps the old value, blank text clears it
    ''' only with EmptyAsNull, and ValueChanged fires only when the stored date changes.
    ''' </summary>
    Public Enum FormatTypeEnum
        DefaultFormat
        CustomFormat
        GeneralDate
        LongDate
        ShortDate
        LongTime
        ShortTime
    End Enum

    Public Enum ValueChangedBehaviorEnum
        [Default]
        ByMask
    End Enum

    Public Enum VerticalAlignEnum
        Top
        Middle
        Bottom
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
        DropDown = 1
        UpDown = 2
        Modal = 4
    End Enum

    ''' <summary>Settings of the drop-down calendar (there is no drop-down here; kept for the designer).</summary>
    Public Class DropDownCalendarSettings
        Public Property DayNameLength As Integer = 3
        Public Property Font As Font
        Public Property ClearText As String = String.Empty
        Public Property TodayText As String = String.Empty
        Public Property DayNamesFont As Font
        Public Property TitleFont As Font
        Public Property RightToLeft As RightToLeft
        Public Property ShowWeekNumbers As Boolean
    End Class

    ''' <summary>Images of the control's buttons (kept for the designer).</summary>
    Public Class DropDownButtonImages
        Public Property DropImage As Image
    End Class

    Public Class C1DateEdit
        Inherits TextBox
        Implements ISupportInitialize

        Private mValue As Date?
        Private mUpdating As Boolean

        Public Event ValueChanged As EventHandler

        Public ReadOnly Property Calendar As New DropDownCalendarSettings
        Public ReadOnly Property ButtonImages As New DropDownButtonImages
        Public Property CustomFormat As String = String.Empty
        Public Property EmptyAsNull As Boolean
        Public Property VerticalAlign As VerticalAlignEnum
        Public Property VisibleButtons As DropDownControlButtonFlags
        Public Property ValueChangedBehavior As ValueChangedBehaviorEnum

        Private mFormatType As FormatTypeEnum = FormatTypeEnum.DefaultFormat
        Public Property FormatType As FormatTypeEnum
            Get
                Return mFormatType
            End Get
            Set(value As FormatTypeEnum)
                mFormatType = value
                ShowValue()
            End Set
        End Property

        ''' <summary>The date, or DBNull.Value when empty.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                If mValue.HasValue Then Return mValue.Value
                Return DBNull.Value
            End Get
            Set(value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    SetValue(Nothing)
                Else
                    SetValue(CDate(value))
                End If
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ValueIsDbNull As Boolean
            Get
                Return Not mValue.HasValue
            End Get
            Set(value As Boolean)
                If value Then SetValue(Nothing)
            End Set
        End Property

        ''' <summary>The .NET format string the value is shown with.</summary>
        Public ReadOnly Property DisplayFormat As String
            Get
                Select Case mFormatType
                    Case FormatTypeEnum.CustomFormat : Return If(String.IsNullOrEmpty(CustomFormat), "g", CustomFormat)
                    Case FormatTypeEnum.LongDate : Return "D"
                    Case FormatTypeEnum.ShortDate : Return "d"
                    Case FormatTypeEnum.LongTime : Return "T"
                    Case FormatTypeEnum.ShortTime : Return "t"
                    Case Else : Return "G"
                End Select
            End Get
        End Property

        Private Sub SetValue(ByVal value As Date?)
            Dim changed As Boolean = Not Nullable.Equals(value, mValue)
            mValue = value
            ShowValue()
            If changed Then OnValueChanged(EventArgs.Empty)
        End Sub

        Private Sub ShowValue()
            mUpdating = True
            Try
                Me.Text = If(mValue.HasValue, mValue.Value.ToString(DisplayFormat), String.Empty)
            Finally
                mUpdating = False
            End Try
        End Sub

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        ''' <summary>With ByMask the typed text is read while typing; else when the field is left.</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Not mUpdating AndAlso ValueChangedBehavior = ValueChangedBehaviorEnum.ByMask Then ParseText(False)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            ParseText(True)
            MyBase.OnValidating(e)
        End Sub

        Private Sub ParseText(ByVal showAfter As Boolean)
            Dim d As Date
            If String.IsNullOrWhiteSpace(Me.Text) Then
                If EmptyAsNull AndAlso mValue.HasValue Then
                    mValue = Nothing
                    OnValueChanged(EventArgs.Empty)
                End If
            ElseIf Date.TryParseExact(Me.Text, DisplayFormat, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) OrElse
                   Date.TryParse(Me.Text, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) Then
                If Not Nullable.Equals(mValue, CType(d, Date?)) Then
                    mValue = d
                    OnValueChanged(EventArgs.Empty)
                End If
            End If
            If showAfter Then ShowValue()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

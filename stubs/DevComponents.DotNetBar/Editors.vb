' Stand-in for the DevComponents DotNetBar library: the input editors (DevComponents.Editors):
' integer and double inputs on NumericUpDown, the date input on DateTimePicker, combo items.

Imports DevComponents.DotNetBar

Namespace DevComponents.Editors

    Public Class ComboItem
        Public Property Text As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>Shared part of IntegerInput and DoubleInput: the text follows DisplayFormat.</summary>
    Public Class NumericInput
        Inherits NumericUpDown

        Private m_DisplayFormat As String

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        ''' <summary>
        ''' AllowEmptyState is only stored: the NumericUpDown below always holds a number, unlike
        ''' DotNetBar's inputs, which may then be left with no value.
        ''' </summary>
        Public Property AllowEmptyState As Boolean
        Public Property AutoOverwrite As Boolean
        Public Property LockUpdateChecked As Boolean
        ''' <summary>
        ''' ShowUpDown is only stored and the spin buttons always show, unlike DotNetBar's inputs,
        ''' where they show only while ShowUpDown is set.
        ''' </summary>
        Public Property ShowUpDown As Boolean

        Public Sub New()
            Minimum = Integer.MinValue
            Maximum = Integer.MaxValue
        End Sub

        Public Property DisplayFormat As String
            Get
                Return m_DisplayFormat
            End Get
            Set(ByVal value As String)
                m_DisplayFormat = value
                UpdateEditText()
            End Set
        End Property

        ''' <summary>Value clamped to the range, as typing does.</summary>
        Protected Sub SetValue(ByVal value As Decimal)
            MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
        End Sub

        Protected Overrides Sub UpdateEditText()
            If String.IsNullOrEmpty(m_DisplayFormat) Then
                MyBase.UpdateEditText()
            Else
                Text = MyBase.Value.ToString(m_DisplayFormat)
            End If
        End Sub
    End Class

    Public Class IntegerInput
        Inherits NumericInput

        Public Shadows Property Value As Integer
            Get
                Return CInt(MyBase.Value)
            End Get
            Set(ByVal value As Integer)
                SetValue(value)
            End Set
        End Property

        Public Property MinValue As Integer
            Get
                Return CInt(Minimum)
            End Get
            Set(ByVal value As Integer)
                Minimum = value
            End Set
        End Property

        Public Property MaxValue As Integer
            Get
                Return CInt(Maximum)
            End Get
            Set(ByVal value As Integer)
                Maximum = value
            End Set
        End Property
    End Class

    Public Class DoubleInput
        Inherits NumericInput

        Public Sub New()
            DecimalPlaces = 2
        End Sub

        Public Shadows Property Value As Double
            Get
                Return CDbl(MyBase.Value)
            End Get
            Set(ByVal value As Double)
                SetValue(CDec(value))
            End Set
        End Property

        Public Property MinValue As Double
            Get
                Return CDbl(Minimum)
            End Get
            Set(ByVal value As Double)
                Minimum = CDec(value)
            End Set
        End Property

        Public Property MaxValue As Double
            Get
                Return CDbl(Maximum)
            End Get
            Set(ByVal value As Double)
                Maximum = CDec(value)
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.Editors.DateTimeAdv

    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public ReadOnly Property MonthCalendar As New MonthCalendarSettings
        ''' <summary>
        ''' AllowEmptyState is only stored: the DateTimePicker below always holds a date, unlike
        ''' DotNetBar's DateTimeInput, which may then hold no value.
        ''' </summary>
        Public Property AllowEmptyState As Boolean
        Public Property InputHorizontalAlignment As eHorizontalAlignment

        Public Shadows Property Format As eDateTimePickerFormat
            Get
                Return CType(MyBase.Format, eDateTimePickerFormat)
            End Get
            Set(ByVal value As eDateTimePickerFormat)
                MyBase.Format = CType(value, DateTimePickerFormat)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class InputButtonSettings
        Public Property Shortcut As eShortcut
        Public Property Visible As Boolean
    End Class

    Public Class MonthCalendarSettings
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property CommandsBackgroundStyle As New ElementStyle
        Public ReadOnly Property NavigationBackgroundStyle As New ElementStyle
        Public Property AnnuallyMarkedDates As Date()
        Public Property MonthlyMarkedDates As Date()
        Public Property MarkedDates As Date()
        Public Property WeeklyMarkedDays As DayOfWeek()
        Public Property DisplayMonth As Date
        Public Property FirstDayOfWeek As DayOfWeek
        Public Property ClearButtonVisible As Boolean
        Public Property TodayButtonVisible As Boolean
    End Class

End Namespace

''' <summary>
''' Provides two numeric entry controls. MyNumericDoubleInput opens the base NumericUpDown limits in
''' init and then enforces its own Double range on every value change, falling back to the last
''' in-range value. Before init runs, the base control's default limits still apply. NumericTextbox
''' filters typed characters by the current culture's digits, separators and negative sign according
''' to its Allow flags, and records that an accepted key was typed. It parses its text on demand as
''' Integer or Decimal, giving 0 for non-numeric text.
''' </summary>
Public Class MyNumericDoubleInput
    Inherits System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Nothing is 0D here, so an out-of-range value before any valid one reverts to 0, or to UserMinium when 0 is outside the range.
    ''' </summary>
    Private _last_valid_value As Decimal = Nothing
    Private _minimum As Double = -150.0
    Private _maximum As Double = 1200.0

    ''' <summary>
    ''' The base limits are opened to the full Decimal range so the control never clamps on its own;
    ''' the user range is kept in the Double fields and checked in OnValueChanged.
    ''' </summary>
    Public Sub init(ByVal user_minimum As Double, ByVal user_maximum As Double, ByVal nachkommastellen As Integer, ByVal text_align As System.Windows.Forms.HorizontalAlignment)
        Minimum = Decimal.MinValue
        Maximum = Decimal.MaxValue
        DecimalPlaces = nachkommastellen
        _minimum = user_minimum
        _maximum = user_maximum
        TextAlign = text_align
    End Sub
    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)

        ' Resets the fallback when it lies outside the current range, for example after UserMinium
        ' was raised above it.
        If Convert.ToDouble(_last_valid_value) < _minimum OrElse Convert.ToDouble(_last_valid_value) > _maximum Then
            _last_valid_value = Convert.ToDecimal(_minimum)
        End If
        ' Example with a range of -150 to 1200 and a last valid value of 100: entering 1300
        ' restores 100. Assigning Value re-enters this method with the restored value.
        If Convert.ToDouble(Value) > _maximum Then
            Value = _last_valid_value
        End If
        If Convert.ToDouble(Value) < _minimum Then
            Value = _last_valid_value
        End If
        _last_valid_value = Value
        MyBase.OnValueChanged(e)

    End Sub
    Public Property UserMinium() As Double
        Get
            Return _minimum
        End Get
        Set(ByVal value As Double)
            _minimum = value
        End Set
    End Property
    Public Property UserMaxium() As Double
        Get
            Return _maximum
        End Get
        Set(ByVal value As Double)
            _maximum = value
        End Set
    End Property
#Region "functions"
    Public ReadOnly Property FormatedValue() As Double
        Get
            ' Math.Round uses banker's rounding by default, so 2.345 with two decimal places gives
            ' 2.34 before it is converted to Double.
            Return Math.Round(Value, DecimalPlaces)
        End Get
    End Property
#End Region
End Class
Public Class NumericTextbox
    Inherits System.Windows.Forms.TextBox
#Region " Variablen "
    ' Felder:
    Private m_SpaceOK As Boolean = False
    Private m_FloatsOK As Boolean = False
    Private m_NegativOK As Boolean = False
    Private m_IsInitialized As Boolean = False
    ''' <summary>
    ''' Only ever set to True in this class, so hasChanged reports whether any accepted key other
    ''' than backspace has been typed.
    ''' </summary>
    Private m_HasChanged As Boolean = False
#End Region

#Region " AddOns "
    ''' <summary>
    ''' Accepted characters return with Handled left False; any character that reaches the end is
    ''' swallowed by setting Handled.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        Dim keyCode As String
        Dim No As System.Globalization.NumberFormatInfo
        Dim decsep, tsndsep, negVorz As String

        ' Separators and sign come from the current culture, so on a German culture the comma is
        ' the decimal separator and the period is the group separator.
        No = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        decsep = No.NumberDecimalSeparator
        tsndsep = No.NumberGroupSeparator
        negVorz = No.NegativeSign
        keyCode = e.KeyChar.ToString()

        'Nur Zahlen zulassen.
        If Char.IsDigit(e.KeyChar) Then
            Me.m_HasChanged = True
            Exit Sub
        End If

        ' Floats bzw. Negativ ?
        If (keyCode.Equals(decsep) And m_FloatsOK) OrElse _
            (keyCode.Equals(tsndsep) And m_FloatsOK) OrElse _
            (keyCode.Equals(negVorz) And m_NegativOK) Then
            Me.m_HasChanged = True
            Exit Sub
        End If

        ' BackSpace?
        If e.KeyChar = vbBack Then
            Debug.WriteLine("OnKeyPress.3")
            Exit Sub
        End If

        ' Space OK ?
        If m_SpaceOK AndAlso e.KeyChar = " "c Then
            Me.m_HasChanged = True
            Exit Sub
        End If

        Debug.WriteLine("OnKeyPress.WrongKey")
        e.Handled = True
    End Sub
    ' ist zahl ? Wert enspricht einer Zahl 
    Public ReadOnly Property IntValue() As Integer
        Get
            ' Text that is not numeric, including empty text, gives 0.
            ' Fractions are truncated; values outside the Integer range give 0.
            Dim d As Decimal
            If Not IsNumeric(Me.Text) OrElse Not Decimal.TryParse(Me.Text, d) Then
                Return 0
            End If
            ' Truncation goes toward zero: 12.9 gives 12 and -3.7 gives -3.
            d = Decimal.Truncate(d)
            If d < Integer.MinValue OrElse d > Integer.MaxValue Then
                Return 0
            Else
                Return CInt(d)
            End If
        End Get
    End Property
    ' ist Decimalwert ?
    Public ReadOnly Property DecimalValue() As Decimal
        Get
            If Not IsNumeric(Me.Text) Then
                Return 0
            Else
                ' Parsing follows the current culture, matching the separators admitted in
                ' OnKeyPress.
                Return Decimal.Parse(Me.Text)
            End If
        End Get
    End Property
    Public Property AllowFloats() As Boolean
        Get
            Return Me.m_FloatsOK
        End Get
        Set(ByVal Value As Boolean)
            m_FloatsOK = Value
        End Set
    End Property
    ' Leertaste erlaubt ?
    Public Property AllowSpace() As Boolean
        Get
            Return Me.m_SpaceOK
        End Get
        Set(ByVal Value As Boolean)
            m_SpaceOK = Value
        End Set
    End Property
    Public Property AllowNegativ() As Boolean
        Get
            Return Me.m_NegativOK
        End Get
        Set(ByVal Value As Boolean)
            m_NegativOK = Value
        End Set
    End Property
    Public Function hasChanged() As Boolean
        Return m_HasChanged
    End Function
#End Region
End Class

' Numeric up/down editor that keeps its value within MinValue and MaxValue. init sets the
' increment, the range, the start value and a display format built by buildCustomFormatStr. After
' an up/down click, a value out of range is clamped to the nearest bound; any other value change
' out of range is reverted to the last in-range value. The _sperre_Eingabe flag is raised around
' the class's own Value assignments so that both overrides skip them.
Imports Se.MonitorEinheiten

Public Class MyNumericEdit
    Inherits C1.Win.C1Input.C1NumericEdit


    ''' <summary>
    ''' Defaults of 70 to 100 hold until init or the properties replace them.
    ''' </summary>
    Private _max_value As Double = 100
    Private _min_value As Double = 70
    ''' <summary>
    ''' Last value seen within range; OnValueChanged restores it.
    ''' </summary>
    Private _last_valid_value As Double
    Private _sperre_Eingabe As Boolean = False

    Public Sub New()
        MyBase.New()
        _sperre_Eingabe = True
        Me.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.CustomFormat = "####.##"
        Me.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        Me.TextAlign = HorizontalAlignment.Center
        _sperre_Eingabe = False
    End Sub

    Public Property ValueDbl() As Double
        Get
            Return CDbl(Me.Value)
        End Get
        Set(ByVal value As Double)
            Me.Value = value
        End Set
    End Property

    ''' <summary>
    ''' One digit per decimal digit of max_value: all but the last are optional '#', the last a
    ''' forced '0', then '.' and one '0' per decimal place. Example: 250 with 2 places gives Log10 ≈
    ''' 2.40, CInt 2, +1 = 3 digits, so "##0.00".
    ''' </summary>
    Public Shared Function buildCustomFormatStr(max_value As UInt32, nachkommastellen As UInt16) As String
        Dim formatIstWert As String = ""

        Dim Anz_digit As UInt32 = CUInt(CInt(Math.Log10(max_value)) + 1)
        For i As Integer = 1 To CInt(Anz_digit - 1)
            formatIstWert &= "#"
        Next
        If Anz_digit > 0 Then
            formatIstWert &= "0"
        End If
        If nachkommastellen > 0 Then
            formatIstWert &= "."
            For j As UInt32 = 1 To nachkommastellen
                formatIstWert &= "0"
            Next
        End If

        Return formatIstWert
    End Function

    Public Property MinValue() As Double
        Get
            Return _min_value
        End Get
        Set(ByVal value As Double)
            ' A new bound does not recheck the current value; it applies from the next click or
            ' change.
            _min_value = value

        End Set
    End Property

    Public Property MaxValue() As Double
        Get
            Return _max_value
        End Get
        Set(ByVal value As Double)
            _max_value = value

        End Set
    End Property

    ''' <summary>
    ''' The start value is set under the lock, so OnValueChanged neither checks it nor raises
    ''' ValueChanged. Any exception ends init silently, so later steps such as the format may be
    ''' skipped.
    ''' </summary>
    Public Sub init(ByVal p_minimum As Double, ByVal p_maximum As Double, ByVal p_inc As Double, ByVal p_nachkommastellen As UShort)
        Try

            Me.Increment = p_inc

            _max_value = p_maximum
            _min_value = p_minimum
            _sperre_Eingabe = True
            Me.Value = p_minimum
            _last_valid_value = p_minimum
            _sperre_Eingabe = False

            Me.CustomFormat = buildCustomFormatStr(CUInt(p_maximum), p_nachkommastellen)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The base call applies the increment first; only then is the result compared with the bounds.
    ''' </summary>
    Protected Overrides Sub OnUpDownButtonClick(ByVal e As C1.Win.C1Input.UpDownButtonClickEventArgs)
        If _sperre_Eingabe = True Then
            Return
        End If

        MyBase.OnUpDownButtonClick(e)

        If CDbl(Me.Value) > _max_value Then
            _sperre_Eingabe = True
            Me.Value = _max_value
            _sperre_Eingabe = False
        ElseIf CDbl(Me.Value) < _min_value Then
            _sperre_Eingabe = True
            Me.Value = _min_value
            _sperre_Eingabe = False
        Else
            _last_valid_value = CDbl(Me.Value)
        End If
    End Sub

    ''' <summary>
    ''' The range check covers typed and stepped values. Example: with 70 to 100 and a last valid
    ''' value of 80, entering 120 puts 80 back.
    ''' </summary>
    Protected Overrides Sub OnValueChanged(ByVal e As System.EventArgs)
        ' Returning before the base call means ValueChanged subscribers get no event for values
        ' this class sets itself.
        If _sperre_Eingabe = True Then
            Return
        End If

        MyBase.OnValueChanged(e)

        If CDbl(Me.Value) > _max_value Then

            _sperre_Eingabe = True
            Me.Value = _last_valid_value
            _sperre_Eingabe = False
        ElseIf CDbl(Me.Value) < _min_value Then
            _sperre_Eingabe = True
            Me.Value = _last_valid_value
            _sperre_Eingabe = False
        Else
            _last_valid_value = CDbl(Me.Value)
        End If
    End Sub

End Class

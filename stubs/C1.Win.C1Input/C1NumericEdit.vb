' Stand-in for ComponentOne C1Input's C1NumericEdit (C1.Win.C1Input), no registry serves it: a text box
' for a number with a display format and up/down buttons. Written from its caller MyNumericEdit.

Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        [Default]
        CustomFormat
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
        UpDown = 1
    End Enum

    Public Class UpDownButtonClickEventArgs
        Inherits EventArgs
        ''' <summary>1 for up, -1 for down.</summary>
        Public ReadOnly Delta As Integer

        Public Sub New(delta As Integer)
            Me.Delta = delta
        End Sub
    End Class

    ''' <summary>Value is a Double shown through CustomFormat. Typed text becomes the value on Enter or when the box
    ''' is left; an up/down step changes it by Increment, and ValueChanged follows once the step's hook has run.</summary>
    Public Class C1NumericEdit
        Inherits TextBox
        Implements ISupportInitialize

        Public Event ValueChanged As EventHandler
        Public Property Increment As Double = 1
        Private _value As Double
        Private _customFormat As String = ""
        Private _formatType As FormatTypeEnum
        Private ReadOnly _buttons As New UpDownButtons With {.Visible = False}

        Public Sub New()
            Controls.Add(_buttons)
            ShowValue()
        End Sub

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                ' Nothing and DBNull are stored as 0 in this stub, so Value never reads back as
                ' DBNull. C1NumericEdit can hold a null value instead of turning it into a number.
                Dim v As Double = If(value Is Nothing OrElse TypeOf value Is DBNull, 0, CDbl(value))
                Dim changed As Boolean = v <> _value
                _value = v
                ShowValue()
                If changed Then OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Public Property CustomFormat As String
            Get
                Return _customFormat
            End Get
            Set(value As String)
                _customFormat = value : ShowValue()
            End Set
        End Property

        Public Property FormatType As FormatTypeEnum
            Get
                Return _formatType
            End Get
            Set(value As FormatTypeEnum)
                _formatType = value : ShowValue()
            End Set
        End Property

        Public Property VisibleButtons As DropDownControlButtonFlags
            Get
                Return If(_buttons.Visible, DropDownControlButtonFlags.UpDown, DropDownControlButtonFlags.None)
            End Get
            Set(value As DropDownControlButtonFlags)
                _buttons.Visible = (value And DropDownControlButtonFlags.UpDown) <> 0
            End Set
        End Property

        Private Sub ShowValue()
            Text = If(_formatType = FormatTypeEnum.CustomFormat AndAlso _customFormat <> "", _value.ToString(_customFormat), _value.ToString())
        End Sub

        Protected Overridable Sub OnValueChanged(e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        ''' <summary>Steps the value by Increment.</summary>
        Protected Overridable Sub OnUpDownButtonClick(e As UpDownButtonClickEventArgs)
            _value += e.Delta * Increment
            ShowValue()
        End Sub

        Private Sub StepValue(delta As Integer)
            Dim before As Double = _value
            OnUpDownButtonClick(New UpDownButtonClickEventArgs(delta))
            If _value <> before Then OnValueChanged(EventArgs.Empty)
        End Sub

        Private Sub Commit()
            Dim v As Double
            If Double.TryParse(Text, v) Then Value = v Else ShowValue()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
                Commit()
                StepValue(If(e.KeyCode = Keys.Up, 1, -1))
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter Then
                Commit()
            End If
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            Commit()
            MyBase.OnLeave(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The two arrow buttons at the right edge.</summary>
        Private Class UpDownButtons
            Inherits Control

            Public Sub New()
                Dock = DockStyle.Right : Width = 16 : Cursor = Cursors.Default
                SetStyle(ControlStyles.Selectable, False)
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                ControlPaint.DrawScrollButton(e.Graphics, 0, 0, Width, Height \ 2, ScrollButton.Up, ButtonState.Normal)
                ControlPaint.DrawScrollButton(e.Graphics, 0, Height \ 2, Width, Height - Height \ 2, ScrollButton.Down, ButtonState.Normal)
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                MyBase.OnMouseDown(e)
                Dim box As C1NumericEdit = CType(Parent, C1NumericEdit)
                box.Commit()
                box.StepValue(If(e.Y < Height \ 2, 1, -1))
            End Sub
        End Class
    End Class
End Namespace

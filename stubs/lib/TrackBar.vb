' Stand-in for the outside slider control the main form uses as its volume slider
' (gTrackBar.gTrackBar), which is not to be had here. Only the members the form calls: Value,
' MinValue, MaxValue and ValueChanged. Drawn as a track with a thumb; a click or drag with the left
' button, or the arrow keys, move the value.
Imports System.Drawing.Drawing2D

Namespace gTrackBar

    Public Class gTrackBar
        Inherits Control

        Private Const ThumbWidth As Integer = 10

        Private _value As Integer
        Private _minValue As Integer
        Private _maxValue As Integer = 100

        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            Size = New Size(150, 24)
        End Sub

        ''' <summary>
        ''' Kept between MinValue and MaxValue; ValueChanged is raised when it changes.
        ''' </summary>
        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                value = Math.Max(_minValue, Math.Min(_maxValue, value))
                If value = _value Then Return
                _value = value
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property MinValue As Integer
            Get
                Return _minValue
            End Get
            Set(value As Integer)
                _minValue = value
                If _maxValue < value Then _maxValue = value
                Me.Value = _value
                Invalidate()
            End Set
        End Property

        Public Property MaxValue As Integer
            Get
                Return _maxValue
            End Get
            Set(value As Integer)
                _maxValue = value
                If _minValue > value Then _minValue = value
                Me.Value = _value
                Invalidate()
            End Set
        End Property

        Private Function ThumbLeft() As Integer
            Dim travel As Integer = Math.Max(0, Width - ThumbWidth)
            If _maxValue = _minValue Then Return 0
            Return CInt(travel * CDbl(_value - _minValue) / (_maxValue - _minValue))
        End Function

        Private Sub SetValueFromX(x As Integer)
            Dim travel As Integer = Math.Max(1, Width - ThumbWidth)
            Dim fraction As Double = Math.Max(0.0, Math.Min(1.0, CDbl(x - ThumbWidth \ 2) / travel))
            Value = _minValue + CInt(Math.Round(fraction * (_maxValue - _minValue)))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim mid As Integer = Height \ 2
            Dim left As Integer = ThumbLeft()
            Using track As New SolidBrush(Color.FromArgb(200, 200, 200)), filled As New SolidBrush(Color.FromArgb(91, 192, 222))
                g.FillRectangle(track, ThumbWidth \ 2, mid - 2, Math.Max(0, Width - ThumbWidth), 4)
                g.FillRectangle(filled, ThumbWidth \ 2, mid - 2, left, 4)
            End Using
            Dim thumb As New Rectangle(left, 2, ThumbWidth - 1, Math.Max(1, Height - 5))
            Using b As New SolidBrush(If(Focused, Color.FromArgb(49, 176, 213), Color.White)), p As New Pen(Color.Gray)
                g.FillRectangle(b, thumb)
                g.DrawRectangle(p, thumb)
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button = MouseButtons.Left Then SetValueFromX(e.X)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.Left Then SetValueFromX(e.X)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                Case Keys.Left, Keys.Down
                    Value -= 1
                Case Keys.Right, Keys.Up
                    Value += 1
            End Select
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

End Namespace

' Stand-in for the outside gradient bar the main form uses as its dB meters
' (User.Windows.Forms.ProgressBarGradient), which is not to be had here. Only the member the form
' calls: Value, 0 to 100, drawn as a horizontal green-to-red gradient filled to Value percent.
Imports System.Drawing.Drawing2D

Namespace User.Windows.Forms

    Public Class ProgressBarGradient
        Inherits Control

        Private _value As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        ''' <summary>
        ''' Percent filled, kept between 0 and 100. The meters set it from the audio thread, so the
        ''' repaint is handed to the UI thread when the call comes from elsewhere.
        ''' </summary>
        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                value = Math.Max(0, Math.Min(100, value))
                If value = _value Then Return
                _value = value
                If Not InvokeRequired Then
                    Invalidate()
                ElseIf IsHandleCreated Then
                    BeginInvoke(New MethodInvoker(AddressOf Invalidate))
                End If
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim full As New Rectangle(0, 0, Math.Max(1, Width), Math.Max(1, Height))
            Dim filled As Integer = CInt(full.Width * _value / 100.0)
            If filled <= 0 Then Return
            ' The gradient spans the whole bar, so a colour always stands for the same level.
            Using b As New LinearGradientBrush(full, Color.Green, Color.Red, LinearGradientMode.Horizontal)
                Dim blend As New ColorBlend(3)
                blend.Colors = New Color() {Color.LimeGreen, Color.Yellow, Color.Red}
                blend.Positions = New Single() {0.0F, 0.7F, 1.0F}
                b.InterpolationColors = blend
                e.Graphics.FillRectangle(b, 0, 0, filled, full.Height)
            End Using
        End Sub
    End Class

End Namespace

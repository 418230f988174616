' Stand-in for the outside Trackbar library's VISTA_Track: a seek bar whose Minimum, Maximum and
' Value are Doubles. It draws a track and a thumb at Value's place; a click or a drag sets Value.

''' <summary>
''' ValueChanged is raised whenever Value changes, whether set in code or by the mouse.
''' </summary>
Public Class VISTA_Track
    Inherits UserControl

    Private Const ThumbWidth As Integer = 9
    Private _minimum As Double = 0
    Private _maximum As Double = 100
    Private _value As Double = 0

    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Minimum As Double
        Get
            Return _minimum
        End Get
        Set(ByVal value As Double)
            _minimum = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum As Double
        Get
            Return _maximum
        End Get
        Set(ByVal value As Double)
            _maximum = value
            Invalidate()
        End Set
    End Property

    Public Property Value As Double
        Get
            Return _value
        End Get
        Set(ByVal value As Double)
            If value = _value Then Return
            _value = value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Redraws the thumb where Value now lies, after the control has been resized.
    ''' </summary>
    Public Sub ShowThumbPosOnResize()
        Invalidate()
    End Sub

    Private ReadOnly Property ThumbLeft As Integer
        Get
            Dim range As Double = _maximum - _minimum
            Dim share As Double = If(range > 0, (_value - _minimum) / range, 0)
            Return CInt(Math.Max(0, Math.Min(1, share)) * (Width - ThumbWidth))
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim middle As Integer = Height \ 2
        e.Graphics.FillRectangle(SystemBrushes.ControlDark, 0, middle - 2, Width, 4)
        e.Graphics.FillRectangle(If(Enabled, SystemBrushes.Highlight, SystemBrushes.ControlDark), ThumbLeft, 0, ThumbWidth, Height - 1)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then MoveThumbTo(e.X)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button = MouseButtons.Left Then MoveThumbTo(e.X)
    End Sub

    Private Sub MoveThumbTo(ByVal x As Integer)
        If Not Enabled OrElse Width <= ThumbWidth Then Return
        Dim share As Double = Math.Max(0, Math.Min(1, (x - ThumbWidth / 2) / (Width - ThumbWidth)))
        Value = _minimum + share * (_maximum - _minimum)
    End Sub
End Class

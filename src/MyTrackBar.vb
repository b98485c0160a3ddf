Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' An owner-drawn slider: a rounded border, a track with a tick every LargeChange, a rounded
''' thumb at Value and the Text with the current value, laid out in Orientation's direction.
''' </summary>
Public Class MyTrackBar
    Inherits Control

    ''' <summary>
    ''' Raised only from the Value setter, so it also fires when a new Minimum or Maximum pulls the
    ''' current value into range.
    ''' </summary>
    Public Event ValueChanged As EventHandler

    Public Property BorderRoundRectSize As Size = New Size(8, 8)
    Public Property ThumbRoundRectSize As Size = New Size(12, 12)
    Public Property ColorRectangleBorder As Color = Color.LightGray
    Public Property ThumbOuterColor As Color = Color.DarkGray
    Public Property TextColor As Color = Color.Black
    Public Property DefaultValue As Integer
    ''' <summary>
    ''' One step for each arrow key press and each mouse wheel event.
    ''' </summary>
    Public Property SmallChange As UInteger = 1
    ''' <summary>
    ''' The step for Page Up and Page Down and the spacing of the ticks; a value of 0 still draws
    ''' ticks one unit apart.
    ''' </summary>
    Public Property LargeChange As UInteger = 5
    ''' <summary>
    ''' The value follows the thumb position (0 to 1 along the track) raised to this power; 1 is linear.
    ''' </summary>
    Public Property Logaritmicity As Single = 1
    Public Property Orientation As Orientation = Orientation.Horizontal
    Public Property TickStyle As TickStyle = TickStyle.BottomRight

    Private _Minimum As Integer = 0
    Private _Maximum As Integer = 100
    Private _Value As Integer = 0
    ' Space between the ends of the control and the ends of the track.
    Private Const TrackMargin As Integer = 6

    ''' <summary>
    ''' The control paints itself entirely in OnPaint, and redraws on resize because the track and
    ''' thumb positions depend on its size.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Property Minimum As Integer
        Get
            Return _Minimum
        End Get
        Set(ByVal v As Integer)
            _Minimum = v
            ' Reassigning the old value clamps it into the new range; with Value 80 and Maximum
            ' set to 50, Value becomes 50 and ValueChanged fires.
            Value = _Value
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal v As Integer)
            _Maximum = v
            Value = _Value
        End Set
    End Property

    ''' <summary>
    ''' Kept within Minimum and Maximum. ValueChanged fires only when the value really changes.
    ''' </summary>
    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(ByVal v As Integer)
            ' Clamping happens before the comparison, so setting 50 on a -10 to 10 bar stores 10,
            ' and setting 10 again raises nothing.
            v = Math.Max(_Minimum, Math.Min(_Maximum, v))
            If v = _Value Then Return
            _Value = v
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    '---geometry along the track, the same for both orientations------------------------------
    Private Function TrackLength() As Integer
        ' The length along the track, less a margin at each end; for a width of 159 it is 147. The
        ' floor of 1 keeps ValueAt from dividing by zero on a tiny control.
        Return Math.Max(1, If(Orientation = Orientation.Horizontal, Width, Height) - 2 * TrackMargin)
    End Function

    Private Function PositionOf(ByVal v As Integer) As Single
        ' When Minimum equals Maximum, every value sits at the start of the track.
        Dim f As Double = If(_Maximum = _Minimum, 0, (v - _Minimum) / (_Maximum - _Minimum))
        ' This is the inverse of ValueAt: with Logaritmicity 2, value 25 of 0 to 100 gives f =
        ' 0.25, whose square root 0.5 puts the thumb mid-track.
        Return CSng(TrackMargin + f ^ (1 / Logaritmicity) * TrackLength())
    End Function

    Private Function ValueAt(ByVal p As Point) As Integer
        ' Vertical bars measure from the bottom edge, matching the rotated painting where the
        ' minimum is at the bottom.
        Dim along As Integer = If(Orientation = Orientation.Horizontal, p.X, Height - p.Y)
        ' A press outside the track is clamped to 0 or 1, so it gives Minimum or Maximum.
        Dim f As Double = Math.Max(0, Math.Min(1, (along - TrackMargin) / TrackLength()))
        ' CInt rounds to the nearest integer: at x = 79 on a 159-wide bar, f = 73/147 ≈ 0.497, f²
        ' ≈ 0.247, giving 24.7, which rounds to 25.
        Return CInt(_Minimum + f ^ Logaritmicity * (_Maximum - _Minimum))
    End Function

    '---painting--------------------------------------------------------------------------------
    Private Shared Function RoundRect(ByVal r As RectangleF, ByVal corner As Size) As GraphicsPath
        ' Corner sizes are limited to the rectangle and kept at least 1, so an oversized or zero
        ' corner still gives valid arcs.
        Dim w As Single = Math.Max(1, Math.Min(corner.Width, r.Width))
        Dim h As Single = Math.Max(1, Math.Min(corner.Height, r.Height))
        Dim p As New GraphicsPath
        p.AddArc(r.X, r.Y, w, h, 180, 90)
        p.AddArc(r.Right - w, r.Y, w, h, 270, 90)
        p.AddArc(r.Right - w, r.Bottom - h, w, h, 0, 90)
        p.AddArc(r.X, r.Bottom - h, w, h, 90, 90)
        p.CloseFigure()
        Return p
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' A vertical bar is drawn as a horizontal one turned upwards, so the minimum is at the bottom.
        Dim L As Integer = Width, A As Integer = Height
        If Orientation = Orientation.Vertical Then
            L = Height : A = Width
            ' The rotation is applied to points first and then the translation, so (x, y) lands at
            ' (y, Height - x) and x runs upward from the bottom.
            g.TranslateTransform(0, Height)
            g.RotateTransform(-90)
        End If
        Using p As New Pen(ColorRectangleBorder), path As GraphicsPath = RoundRect(New RectangleF(0, 0, L - 1, A - 1), BorderRoundRectSize)
            g.DrawPath(p, path)
        End Using
        Using b As New SolidBrush(TextColor)
            g.DrawString(Text & " " & Value, Font, b, 3, 1)
        End Using
        ' The track lies at two thirds of the cross-axis, leaving the upper part for the text.
        Dim y As Integer = A * 2 \ 3
        Using p As New Pen(ForeColor)
            g.DrawLine(p, TrackMargin, y, L - TrackMargin, y)
            ' Ticks start at Minimum, so Maximum gets a tick only when the range is a multiple of
            ' the step.
            For v As Integer = _Minimum To _Maximum Step CInt(Math.Max(1UI, LargeChange))
                Dim x As Single = PositionOf(v)
                If (TickStyle And TickStyle.TopLeft) <> 0 Then g.DrawLine(p, x, y - 6, x, y - 3)
                If (TickStyle And TickStyle.BottomRight) <> 0 Then g.DrawLine(p, x, y + 3, x, y + 6)
            Next
        End Using
        ' The thumb is 8 wide and 12 tall, centred on the value's position and on the track line.
        Using b As New SolidBrush(Color.White), p As New Pen(ThumbOuterColor),
              path As GraphicsPath = RoundRect(New RectangleF(PositionOf(Value) - 4, y - 6, 8, 12), ThumbRoundRectSize)
            g.FillPath(b, path)
            g.DrawPath(p, path)
        End Using
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        ' The text is part of the painted caption, so a change must repaint.
        Invalidate()
    End Sub

    '---mouse and keys--------------------------------------------------------------------------
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus lets the arrow and page keys reach this bar after a click.
        Focus()
        If e.Button = MouseButtons.Left Then Value = ValueAt(e.Location)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' The value follows a drag only while the left button is held.
        If e.Button = MouseButtons.Left Then Value = ValueAt(e.Location)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Each wheel event moves one SmallChange, however large its Delta.
        Value += Math.Sign(e.Delta) * CInt(SmallChange)
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        Value = DefaultValue
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            ' Without this, the arrow keys would move the focus between controls instead of
            ' reaching OnKeyDown.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down : Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            ' Right and Up both increase the value, which suits both orientations.
            Case Keys.Right, Keys.Up : Value += CInt(SmallChange)
            Case Keys.Left, Keys.Down : Value -= CInt(SmallChange)
            Case Keys.PageUp : Value += CInt(LargeChange)
            Case Keys.PageDown : Value -= CInt(LargeChange)
        End Select
    End Sub

End Class

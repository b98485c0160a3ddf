Option Explicit On

Imports System.Globalization

''' <summary>
''' A TextBox for a number. The Up and Down keys step it by ArrowsIncrement and the mouse wheel by
''' Increment, within MinValue and MaxValue. Having no border of its own, it draws a rectangle
''' with a shadow around itself on its parent.
''' </summary>
Public Class MyTextBox
    Inherits TextBox

    Public Property ArrowsIncrement As Double = 1
    Public Property Increment As Double = 1
    Public Property MinValue As Double
    Public Property MaxValue As Double = 100
    ''' <summary>
    ''' NumericValue is rounded to a multiple of this step; 0 leaves it as it is.
    ''' </summary>
    Public Property RoundingStep As Double
    Public Property BackColor_Over As Color = Color.White
    Public Property RectangleColor As Color = Color.Gray
    Public Property ShadowColor As Color = Color.LightGray
    Public Property RectangleStyle As ButtonBorderStyle = ButtonBorderStyle.Solid

    Private NormalBackColor As Color

    Private Function Limited(ByVal v As Double) As Double
        v = Math.Max(MinValue, Math.Min(MaxValue, v))
        If RoundingStep <> 0 Then v = Math.Round(v / RoundingStep) * RoundingStep
        Return v
    End Function

    ''' <summary>
    ''' The number that the box shows, within MinValue and MaxValue. Setting it writes Text, with
    ''' "." as the decimal separator that Val reads; a whole number shows without decimals.
    ''' </summary>
    Public Property NumericValue As Double
        Get
            Return Limited(Val(Text))
        End Get
        Set(ByVal v As Double)
            Text = Limited(v).ToString(CultureInfo.InvariantCulture)
        End Set
    End Property

    Public Property NumericValueInteger As Integer
        Get
            Return CInt(NumericValue)
        End Get
        Set(ByVal v As Integer)
            NumericValue = v
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.Up : NumericValue += ArrowsIncrement
            Case Keys.Down : NumericValue -= ArrowsIncrement
            Case Else : Return
        End Select
        e.Handled = True
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        NumericValue += Math.Sign(e.Delta) * Increment
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        NormalBackColor = BackColor
        BackColor = BackColor_Over
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        BackColor = NormalBackColor
    End Sub

    '---the rectangle drawn on the parent------------------------------------------------------
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then AddHandler Parent.Paint, AddressOf Parent_Paint
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
        MyBase.OnLocationChanged(e)
        If Parent IsNot Nothing Then Parent.Invalidate()
    End Sub

    Private Sub Parent_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If sender IsNot Parent Then Return
        Dim r As Rectangle = Bounds
        r.Inflate(2, 2)
        ControlPaint.DrawBorder(e.Graphics, New Rectangle(r.X + 1, r.Y + 1, r.Width, r.Height), ShadowColor, ButtonBorderStyle.Solid)
        ControlPaint.DrawBorder(e.Graphics, r, RectangleColor, RectangleStyle)
    End Sub

End Class

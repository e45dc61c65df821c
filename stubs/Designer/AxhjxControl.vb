' Stand-in for the ActiveX controls AxhjxControl (no COM here): AxRuler, a ruler in centimetres
' whose values are twips, and AxDrawShape, a rectangle outline. Both are plain controls that take
' the members the designer's generated code sets; the saved ActiveX state is accepted and ignored.
Imports System.ComponentModel

Namespace AxhjxControl

    Public Class AxRuler
        Inherits Control
        Implements ISupportInitialize

        Private _startValue As Long = -1, _endValue As Long = -1, _value As Long = -1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Control
        End Sub

        Public Property ContainingControl As ContainerControl
        Public Property OcxState As AxHost.State

        ''' <summary>Start of the marked span in twips; -1 marks nothing.</summary>
        Public Property StartValue As Long
            Get
                Return _startValue
            End Get
            Set(ByVal v As Long)
                _startValue = v
                Invalidate()
            End Set
        End Property

        ''' <summary>End of the marked span in twips; -1 marks nothing.</summary>
        Public Property EndValue As Long
            Get
                Return _endValue
            End Get
            Set(ByVal v As Long)
                _endValue = v
                Invalidate()
            End Set
        End Property

        ''' <summary>The pointer's position in twips.</summary>
        Public Property Value As Long
            Get
                Return _value
            End Get
            Set(ByVal v As Long)
                _value = v
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim horizontal As Boolean = Width >= Height
            Dim length As Integer = If(horizontal, Width, Height), depth As Integer = If(horizontal, Height, Width)
            Dim pxPerTwip As Single = g.DpiX / 1440.0F
            ' Draws a line across the ruler at pos, from depth - size to the bottom or right edge.
            Dim across = Sub(p As Pen, pos As Single, size As Integer)
                             If horizontal Then g.DrawLine(p, pos, depth - size, pos, depth) Else g.DrawLine(p, depth - size, pos, depth, pos)
                         End Sub
            If _startValue >= 0 AndAlso _endValue >= 0 Then
                Dim a As Single = Math.Min(_startValue, _endValue) * pxPerTwip, b As Single = Math.Max(_startValue, _endValue) * pxPerTwip
                Dim span As RectangleF = If(horizontal, New RectangleF(a, 0, b - a, depth), New RectangleF(0, a, depth, b - a))
                g.FillRectangle(SystemBrushes.Highlight, span)
            End If
            ' One tick a millimetre (567 twips a centimetre), longer at half and whole centimetres.
            Using f As New Font(Font.FontFamily, 6)
                Dim mm As Integer = 0
                While mm * 56.7F * pxPerTwip < length
                    Dim pos As Single = mm * 56.7F * pxPerTwip
                    across(Pens.Black, pos, If(mm Mod 10 = 0, depth \ 2, If(mm Mod 5 = 0, depth \ 3, depth \ 5)))
                    If mm Mod 10 = 0 AndAlso mm > 0 Then
                        If horizontal Then g.DrawString(CStr(mm \ 10), f, Brushes.Black, pos + 1, 0) Else g.DrawString(CStr(mm \ 10), f, Brushes.Black, 0, pos + 1)
                    End If
                    mm += 1
                End While
            End Using
            If _value >= 0 Then across(Pens.Red, _value * pxPerTwip, depth)
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>A one-pixel rectangle outline; inside it the controls below stay visible and usable.</summary>
    Public Class AxDrawShape
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            BackColor = Color.Black
        End Sub

        Public Property ContainingControl As ContainerControl
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            Dim outline As New Region(New Rectangle(0, 0, Width, Height))
            If Width > 2 AndAlso Height > 2 Then outline.Exclude(New Rectangle(1, 1, Width - 2, Height - 2))
            Region = outline
            MyBase.OnSizeChanged(e)
        End Sub
    End Class

End Namespace

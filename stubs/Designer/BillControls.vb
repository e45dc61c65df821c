' Stand-in for the outside library BillControls that the designer imports (not served by any
' registry): the painted bill element Table with its rows and columns, the 1-based TableArray that
' re-raises its tables' mouse events, and Labels, the eight resize handles of one table. Only the
' members the callers use.
Imports System.ComponentModel

Namespace BillControls

    ''' <summary>What a row and a column share: the bound field and how its value is shown.</summary>
    Public MustInherit Class TableCell
        Public ID As String = ""
        Public FieldID As String = ""
        Public FieldName As String = ""
        Public FieldCaption As String = ""
        Public Format As String = ""
        Public Para As String = ""
        Public Pre As String = ""
        Public Suf As String = ""
        Public FontName As String = Control.DefaultFont.Name
        Public FontSize As Single = 9
        Public FontBold As Boolean
        Public FontItalic As Boolean
        Public FontUnderline As Boolean
        Public FontStrikethrough As Boolean
        Public FontColor As Color = Color.Black
        Public WordWrap As Boolean

        Friend Function CreateFont() As Font
            Dim style As FontStyle = FontStyle.Regular
            If FontBold Then style = style Or FontStyle.Bold
            If FontItalic Then style = style Or FontStyle.Italic
            If FontUnderline Then style = style Or FontStyle.Underline
            If FontStrikethrough Then style = style Or FontStyle.Strikeout
            Return New Font(If(String.IsNullOrEmpty(FontName), Control.DefaultFont.Name, FontName), Math.Max(FontSize, 1), style)
        End Function
    End Class

    ''' <summary>A row; Height -1 shares the height left over by the other rows.</summary>
    Public Class TableRow
        Inherits TableCell
        Public Height As Integer = -1
        Public Top As Integer
        Public AlignV As StringAlignment = StringAlignment.Center
        Public SplitRow As Integer = 1
    End Class

    ''' <summary>A column; Width -1 shares the width left over by the other columns.</summary>
    Public Class TableCol
        Inherits TableCell
        Public Width As Integer = -1
        Public Left As Integer
        Public AlignH As StringAlignment = StringAlignment.Near
        Public SplitCol As Integer = 1
    End Class

    ''' <summary>A 1-based list of rows or columns.</summary>
    Public Class CellList(Of T)
        Private ReadOnly _items As New List(Of T)
        Public Sub Add(ByVal item As T)
            _items.Add(item)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            _items.RemoveAt(index - 1)
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return _items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return _items(index - 1)
            End Get
        End Property
    End Class

    Public Class TableRows
        Inherits CellList(Of TableRow)
    End Class

    Public Class TableCols
        Inherits CellList(Of TableCol)
    End Class

    ''' <summary>
    ''' One bill element: a grid of rows and columns showing each bound field's caption, over the
    ''' page picture (ParentBitmap) that shows through its back colour by Transparency percent.
    ''' </summary>
    Public Class Table
        Inherits Control
        Public ID As String = ""
        Public TableID As String = ""
        Public TableName As String = ""
        Public TableCaption As String = ""
        Public IsLock As Boolean
        Public AllowEdit As Boolean = True
        Public IsPrint As Boolean = True
        Public Transparency As Integer = 50
        Public ParentBitmap As Bitmap
        Public ReadOnly TableRows As New TableRows
        Public ReadOnly TableCols As New TableCols

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ' Splits total among the sizes; each -1 gets an even share of what the fixed ones leave.
        Private Shared Function Spans(ByVal sizes As List(Of Integer), ByVal total As Integer) As Integer()
            Dim fixedSum As Integer, sharing As Integer
            For Each s As Integer In sizes
                If s < 0 Then sharing += 1 Else fixedSum += s
            Next
            Dim result(sizes.Count) As Integer
            For i As Integer = 0 To sizes.Count - 1
                Dim s As Integer = sizes(i)
                If s < 0 Then s = Math.Max(total - fixedSum, 0) \ sharing
                result(i + 1) = result(i) + s
            Next
            If sharing > 0 AndAlso sizes.Count > 0 Then result(sizes.Count) = Math.Max(result(sizes.Count), total)
            Return result
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            If ParentBitmap IsNot Nothing Then
                g.DrawImage(ParentBitmap, New Rectangle(0, 0, Width, Height), Bounds, GraphicsUnit.Pixel)
            End If
            Dim alpha As Integer = CInt(255 * (100 - Math.Min(Math.Max(Transparency, 0), 100)) / 100)
            Using b As New SolidBrush(Color.FromArgb(If(ParentBitmap Is Nothing, 255, alpha), BackColor))
                g.FillRectangle(b, ClientRectangle)
            End Using
            Dim heights As New List(Of Integer), widths As New List(Of Integer)
            For i As Integer = 1 To TableRows.Count
                heights.Add(TableRows(i).Height)
            Next
            For i As Integer = 1 To TableCols.Count
                widths.Add(TableCols(i).Width)
            Next
            Dim ys() As Integer = Spans(heights, Height - 1), xs() As Integer = Spans(widths, Width - 1)
            Using pen As New Pen(Color.Gray), dotted As New Pen(Color.Silver) With {.DashStyle = Drawing2D.DashStyle.Dot}
                For r As Integer = 1 To TableRows.Count
                    Dim row As TableRow = TableRows(r)
                    For c As Integer = 1 To TableCols.Count
                        Dim col As TableCol = TableCols(c)
                        Dim cell As New Rectangle(xs(c - 1), ys(r - 1), xs(c) - xs(c - 1), ys(r) - ys(r - 1))
                        g.DrawRectangle(pen, cell)
                        For k As Integer = 1 To row.SplitRow - 1
                            Dim y As Integer = cell.Top + cell.Height * k \ row.SplitRow
                            g.DrawLine(dotted, cell.Left, y, cell.Right, y)
                        Next
                        For k As Integer = 1 To col.SplitCol - 1
                            Dim x As Integer = cell.Left + cell.Width * k \ col.SplitCol
                            g.DrawLine(dotted, x, cell.Top, x, cell.Bottom)
                        Next
                        ' A column's field shows in its cells; a field bound to the row fills it.
                        Dim source As TableCell = If(String.IsNullOrEmpty(col.FieldCaption) AndAlso Not String.IsNullOrEmpty(row.FieldCaption), CType(row, TableCell), col)
                        Dim text As String = source.Pre & source.FieldCaption & source.Suf
                        If text = "" Then Continue For
                        Using f As Font = source.CreateFont(), brush As New SolidBrush(source.FontColor),
                              fmt As New StringFormat With {.Alignment = col.AlignH, .LineAlignment = row.AlignV}
                            If Not source.WordWrap Then fmt.FormatFlags = StringFormatFlags.NoWrap
                            g.DrawString(text, f, brush, cell, fmt)
                        End Using
                    Next
                Next
            End Using
            If TableRows.Count = 0 OrElse TableCols.Count = 0 Then
                ControlPaint.DrawBorder(g, ClientRectangle, Color.Gray, ButtonBorderStyle.Solid)
            End If
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>
    ''' The tables of a page, 1-based and also found by Name. Their mouse, Click, DoubleClick and
    ''' Leave events are raised here with the table as sender; the table last pressed or added is
    ''' the ActiveControl.
    ''' </summary>
    Public Class TableArray
        Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
        Public Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Leave(ByVal sender As Object, ByVal e As EventArgs)
        Public Event AfterAdd(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly _tables As New List(Of Table)
        Public ActiveControl As Table

        Public Sub Add(ByVal table As Table)
            _tables.Add(table)
            AddHandler table.MouseDown, AddressOf OnMouseDown
            AddHandler table.MouseMove, AddressOf OnMouseMove
            AddHandler table.MouseUp, AddressOf OnMouseUp
            AddHandler table.Click, AddressOf OnClick
            AddHandler table.DoubleClick, AddressOf OnDoubleClick
            AddHandler table.Leave, AddressOf OnLeave
            ActiveControl = table
            RaiseEvent AfterAdd(table, EventArgs.Empty)
        End Sub

        Public Sub Clear()
            For Each table As Table In _tables
                RemoveHandler table.MouseDown, AddressOf OnMouseDown
                RemoveHandler table.MouseMove, AddressOf OnMouseMove
                RemoveHandler table.MouseUp, AddressOf OnMouseUp
                RemoveHandler table.Click, AddressOf OnClick
                RemoveHandler table.DoubleClick, AddressOf OnDoubleClick
                RemoveHandler table.Leave, AddressOf OnLeave
            Next
            _tables.Clear()
            ActiveControl = Nothing
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return _tables.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Table
            Get
                Return _tables(index - 1)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Table
            Get
                Return _tables.Find(Function(t) t.Name = name)
            End Get
        End Property

        Private Sub OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            ActiveControl = CType(sender, Table)
            RaiseEvent MouseDown(sender, e)
        End Sub
        Private Sub OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent MouseMove(sender, e)
        End Sub
        Private Sub OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent MouseUp(sender, e)
        End Sub
        Private Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
        Private Sub OnDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent DoubleClick(sender, e)
        End Sub
        Private Sub OnLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Leave(sender, e)
        End Sub
    End Class

    ''' <summary>The eight 6x6 resize handles of one table, 0-based, placed hidden in the given container.</summary>
    Public Class Labels
        Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

        Private ReadOnly _container As Control
        Private ReadOnly _labels As New List(Of Label)

        Public Sub New(ByVal container As Control)
            _container = container
        End Sub

        Public Sub Add()
            Dim handle As New Label With {.Size = New Size(6, 6), .BackColor = Color.White, .BorderStyle = BorderStyle.FixedSingle, .Visible = False}
            AddHandler handle.MouseDown, Sub(sender As Object, e As MouseEventArgs) RaiseEvent MouseDown(sender, e)
            AddHandler handle.MouseMove, Sub(sender As Object, e As MouseEventArgs) RaiseEvent MouseMove(sender, e)
            AddHandler handle.MouseUp, Sub(sender As Object, e As MouseEventArgs) RaiseEvent MouseUp(sender, e)
            _labels.Add(handle)
            _container.Controls.Add(handle)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return _labels.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Label
            Get
                Return _labels(index)
            End Get
        End Property
    End Class

End Namespace

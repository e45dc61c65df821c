' Stand-in for the page-setup part of the printing library hjxPrinter (a device, so a plain
' stand-in): a Document holds the Pages of a bill, and PageSetting lets the user edit their paper
' settings in a simple dialog. Sizes are millimetres.
Namespace hjxPrinter

    Public Class Page
        Public Property ID As Integer
        Public Property PaperName As String
        Public Property PaperSize As Integer
        Public Property PaperWidth As Double
        Public Property PaperHeight As Double
        Public Property PaperTop As Double
        Public Property PaperLeft As Double
        ''' <summary>1 portrait, 2 landscape.</summary>
        Public Property Orientation As Byte = 1
        Public Property DeviceName As String

        Friend Function Copy() As Page
            Return CType(MemberwiseClone(), Page)
        End Function
    End Class

    Public Class PageClass
        Inherits Page
    End Class

    Public Class Document
        Private ReadOnly _pages As New List(Of Page)

        Public Sub AddPage(ByVal page As Page)
            _pages.Add(page)
        End Sub

        ''' <summary>The pages, 1-based.</summary>
        Public ReadOnly Property Pages(ByVal index As Integer) As Page
            Get
                Return _pages(index - 1)
            End Get
        End Property

        ''' <summary>
        ''' Shows the pages' settings, starting at the given 1-based page. The pages are changed
        ''' only when the dialog is closed with OK.
        ''' </summary>
        Public Sub PageSetting(ByVal pageIndex As Integer)
            Dim copies As New List(Of Page)
            For Each p As Page In _pages
                copies.Add(p.Copy())
            Next
            Using dlg As New Form With {.Text = "页面设置", .Size = New Size(360, 420), .StartPosition = FormStartPosition.CenterScreen,
                                        .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False}
                Dim list As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
                Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
                Dim ok As New Button With {.Text = "确定", .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}
                buttons.Controls.AddRange(New Control() {cancel, ok})
                For i As Integer = 1 To copies.Count
                    list.Items.Add("第" & i & "页")
                Next
                AddHandler list.SelectedIndexChanged, Sub() grid.SelectedObject = copies(list.SelectedIndex)
                dlg.Controls.AddRange(New Control() {grid, list, buttons})
                dlg.AcceptButton = ok
                dlg.CancelButton = cancel
                If copies.Count > 0 Then list.SelectedIndex = Math.Min(Math.Max(pageIndex, 1), copies.Count) - 1
                If dlg.ShowDialog() = DialogResult.OK Then
                    _pages.Clear()
                    _pages.AddRange(copies)
                End If
            End Using
        End Sub
    End Class

    Public Class DocumentClass
        Inherits Document
    End Class

End Namespace

' Implements the designer's layout toolbar commands and the new-file command. Selected controls
' live in _tableList, a collection read from index 1. Tables supplies lookup by name and an active
' control, which is the reference for the match and align commands. Those commands do nothing
' unless more than one control is selected, and prompt for a reference when the active control is
' not in the selection. Tile and distribute instead take a geometry snapshot from CaptureLayout
' and walk it sorted by left edge, and every moved or resized control is passed to
' PositionResizeHandles afterwards.
Option Explicit On
Imports ClassLib.clsConnection
Imports ClassLib.Print.clsDrawQR

Imports BillControls.Bill
Imports CommonClass.PublicInfo
Imports BillControls

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

#Region "变量定义"


#End Region

#Region "工具栏条-同构-布局"
    ''' <summary>
    ''' Packs the selected controls side by side with no gaps, keeping their left-to-right order and
    ''' starting from the leftmost current edge; for example, controls at left 10 width 50 and left
    ''' 100 width 30 end up at 10 and 60. Vertical positions are untouched.
    ''' </summary>
    Private Sub TileHorizontally()
        Dim nextLeft As Integer, layout As DataTable, j As Integer, layoutRow As DataRowView, ctl As Control, fname As String
        If _tableList.Count > 1 Then
            layout = CaptureLayout()
            layout.DefaultView.Sort = "FLeft"
            layoutRow = layout.DefaultView.Item(0)
            nextLeft = layoutRow.Item("FLeft")
            ' The loop walks the sorted view rather than Rows so the order is by left edge, not
            ' selection order.
            For j = 0 To layout.DefaultView.Count - 1
                layoutRow = layout.DefaultView.Item(j)
                fname = layoutRow.Item("FName")
                ctl = Tables.Item(fname)
                ctl.Left = nextLeft
                nextLeft = nextLeft + ctl.Width
                ' Handles are repositioned per control because each control moves independently of
                ' the others.
                PositionResizeHandles(ctl)
            Next j
        End If
    End Sub
    ''' <summary>
    ''' Spreads the selected controls evenly between the leftmost left edge and the rightmost right
    ''' edge, keeping the outer bounds fixed. For example, lefts 0, 40 and 100, each 20 wide, give a
    ''' span of 120 and a total width of 60, so the gap is 30 and the lefts become 0, 50 and 100.
    ''' </summary>
    Private Sub DistributeHorizontally()
        Dim rightEdge, nextLeft, totalWidth As Integer, layout As DataTable, j, gap As Integer, row As DataRow, layoutRow As DataRowView, ctl As Control, fname As String
        If _tableList.Count > 1 Then
            layout = CaptureLayout()
            ' The first sort finds the largest right edge; the view is then re-sorted by FLeft for
            ' the start point and the placement order.
            layout.DefaultView.Sort = "FRight Desc"
            layoutRow = layout.DefaultView.Item(0)
            rightEdge = layoutRow.Item("FRight")
            layout.DefaultView.Sort = "FLeft"
            layoutRow = layout.DefaultView.Item(0)
            nextLeft = layoutRow.Item("FLeft")
            '循环每个控件,累加宽度
            For j = 0 To layout.Rows.Count - 1
                row = layout.Rows.Item(j)
                totalWidth = totalWidth + row.Item("FWidth")
            Next j
            ' The division yields a Double that is rounded back to Integer on assignment. Division
            ' by zero cannot happen because the count is greater than 1.
            gap = (rightEdge - nextLeft - totalWidth) / (layout.Rows.Count - 1)
            ' When the controls are wider than the span, they are packed with no gap and the
            ' rightmost one ends up past the original right edge.
            If gap < 0 Then
                gap = 0
            End If

            For j = 0 To layout.DefaultView.Count - 1
                layoutRow = layout.DefaultView.Item(j)
                fname = layoutRow.Item("FName")

                ctl = Tables.Item(fname)
                ctl.Left = nextLeft
                nextLeft = nextLeft + (ctl.Width + gap)
                PositionResizeHandles(ctl)
            Next j
        End If

    End Sub
    ''' <summary>
    ''' Copies the name and bounds of every selected control into one shared DataTable, which is
    ''' built once and cleared on each call. Callers therefore receive the same instance each time,
    ''' and any Sort they set on its DefaultView persists.
    ''' </summary>
    Private Function CaptureLayout() As DataTable
        Dim i As Integer, ctl As Control, row As DataRow
        If _layoutTable Is Nothing Then
            _layoutTable = New DataTable("LocalAndSize")
            _layoutTable.Columns.Add("FName", GetType(String))
            ' The geometry columns are Int16, so coordinates and sizes must fit in that range when
            ' stored.
            _layoutTable.Columns.Add("FLeft", GetType(Int16))
            _layoutTable.Columns.Add("FTop", GetType(Int16))
            _layoutTable.Columns.Add("FWidth", GetType(Int16))
            _layoutTable.Columns.Add("FHeight", GetType(Int16))
            _layoutTable.Columns.Add("FRight", GetType(Int16))
            _layoutTable.Columns.Add("FBottom", GetType(Int16))
        End If
        ' Clear removes the previous snapshot's rows but keeps the columns, so only the first call
        ' pays for the schema.
        _layoutTable.Clear()
        For i = 1 To _tableList.Count
            ctl = _tableList.Item(i)
            row = _layoutTable.NewRow
            row.BeginEdit()
            row.Item("FName") = ctl.Name
            row.Item("FLeft") = ctl.Left
            row.Item("FTop") = ctl.Top
            row.Item("FWidth") = ctl.Width
            row.Item("FHeight") = ctl.Height
            ' FRight and FBottom are stored precomputed so the distribute command can sort on the
            ' far edges directly.
            row.Item("FRight") = ctl.Left + ctl.Width
            row.Item("FBottom") = ctl.Top + ctl.Height
            row.EndEdit()
            _layoutTable.Rows.Add(row)
        Next i
        Return _layoutTable
    End Function

    ''' <summary>
    ''' Sets every other selected control's width to that of the active control, which must itself
    ''' be in the selection.
    ''' </summary>
    Private Sub MatchWidth()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    ' Controls are matched to the reference by Name, so the reference itself is
                    ' skipped.
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Width = Tables.ActiveControl.Width
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets every other selected control's height to that of the active control.
    ''' </summary>
    Private Sub MatchHeight()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Height = Tables.ActiveControl.Height
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies both width and height from the active control in one assignment.
    ''' </summary>
    Private Sub MatchSize()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Size = Tables.ActiveControl.Size
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves every other selected control so its top edge matches the active control's.
    ''' </summary>
    Private Sub AlignTop()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Top = Tables.ActiveControl.Top
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub

    '控件相对于参照控件对齐布局-垂直居中
    Private Sub CenterVertically()
        ' Centres each control on the reference's vertical midline. For example, with the
        ' reference at top 100 and height 40 and a control of height 20, the new top is 110. Odd
        ' differences give .5 results that are rounded on assignment.
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Top = Tables.ActiveControl.Top + (Tables.ActiveControl.Height - ctl.Height) / 2
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    '控件相对于参照控件对齐布局-底部对齐
    Private Sub AlignBottom()
        ' Aligns bottom edges. A control taller than the reference ends up with a top above the
        ' reference's top.
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Top = Tables.ActiveControl.Top + (Tables.ActiveControl.Height - ctl.Height)
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves every other selected control so its left edge matches the active control's.
    ''' </summary>
    Private Sub AlignLeft()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Left = Tables.ActiveControl.Left
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Centres each control on the reference's horizontal midline, using the same rounding as
    ''' vertical centring.
    ''' </summary>
    Private Sub CenterHorizontally()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Left = Tables.ActiveControl.Left + (Tables.ActiveControl.Width - ctl.Width) / 2
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Aligns right edges by offsetting from the reference's left edge by the difference in widths.
    ''' </summary>
    Private Sub AlignRight()
        Dim i As Integer
        Dim ctl As Control
        If _tableList.Count > 1 Then
            If ReferenceControlExists() Then
                For i = 1 To _tableList.Count '循环所有的控件.所有控件
                    ctl = _tableList.Item(i)
                    If ctl.Name <> Tables.ActiveControl.Name Then
                        ctl.Left = Tables.ActiveControl.Left + (Tables.ActiveControl.Width - ctl.Width)
                        PositionResizeHandles(ctl)
                    End If
                Next i
            Else
                MsgBox("请选择一个参照控件", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the active control's name matches a selected control. If the loop finishes
    ''' without a match, the function falls through and returns the default False.
    ''' </summary>
    Private Function ReferenceControlExists() As Boolean
        Dim i As Integer, ctl As Control
        For i = 1 To _tableList.Count '循环所有的控件.所有控件
            ctl = _tableList.Item(i)
            If ctl.Name = Tables.ActiveControl.Name Then
                Return True
            End If
        Next i
    End Function
#End Region


#Region "文件菜单"
    '**************************************************************************************
    '文    件：Main.vb
    '描    述：新建新的票据文件
    '**************************************************************************************
    Public Function NewFile() As Boolean
        Try
            '新建票据Dialog
            NewFileDialog.FileName = ""
            NewFileDialog.Filter = "票据文件|*.Bill" '设置文件类型
            NewFileDialog.Title = "新建票据文件" '标题，默认为“另存为”
            NewFileDialog.ShowDialog() '打开对话框
            ' A dialog closed without choosing a file leaves the name unset, so the function exits
            ' with its default False and nothing is copied.
            If NewFileDialog.FileName = "" Then
                Exit Function
            End If

            ' MainPath is concatenated directly with "ini", so it is expected to end with a path
            ' separator.
            Dim di As New IO.DirectoryInfo(MainPath & "ini")
            If Not di.Exists Then
                MsgBox("系统目录结构错误，请重新安装软件！", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                Return False
            End If

            ' FileName is assigned before the copy, so it already holds the new path if the copy
            ' throws.
            FileName = NewFileDialog.FileName
            FileCopy(di.FullName & "\" & "ini.bil", NewFileDialog.FileName) '用一个空白的票据模板初始化

            Return True
        Catch ex As Exception
            ' Any failure, such as a missing template file or a locked target, is reported here
            ' and the function returns False.
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace

Imports VB = Microsoft.VisualBasic
Imports ClassLib.ValidClass
Imports ClassLib.FileOperate
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.io
Imports System.Runtime.InteropServices
Imports ClassLib.BaseForm


Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    Private WithEvents MenuItemA_D As CommonClass.MenuItemArray

    Private WithEvents aLabels As BillControls.Labels

    Private WithEvents F4TextBox As TextBox
    Private WithEvents F4Button As Button
    Private WithEvents F4ComboBox As ComboBox

    ' 鼠标移动

    Private Sub TableMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseDown
        ' Table拖动开始
        If (e.Button = Windows.Forms.MouseButtons.Left And _modifierKeys = EnumShiftCtrlAlt.None) Then
            Dim c1 As BillControls.Table = sender
            If c1.IsLock Then Return

            IsEditing = True

            ' The offset is the negative grab point inside the table, so that mouse position plus
            ' offset gives the table's top-left. For example, a grab at (10,5) with the mouse at
            ' (110,55) places the table at (100,50).
            PanOffsetX = e.X * -1
            PanOffsetY = e.Y * -1
            _dragStartCursor = Control.MousePosition
            c1.Invalidate()

            c1.Cursor = Cursors.SizeAll
            SetLabelsFor(c1, False)
            ' Shape records the table's start location, and TableMouseUp reads it back to work out
            ' the move distance.
            Me.Shape.BringToFront()
            Me.Shape.Location = c1.Location
        End If
    End Sub

    Private Sub TableMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseMove
        Dim cl1 As BillControls.Table = CType(sender, BillControls.Table)
        ' Table拖动中
        If Me.IsEditing And Not Me._dragStartCursor.Equals(Control.MousePosition) Then
            Dim gp As Point

            ' 1. 设置表格位置、改变尺子位置
            gp = Me.pctBack.PointToClient(Control.MousePosition)
            gp.Offset(Me.PanOffsetX, Me.PanOffsetY)
            cl1.Location = New Point(gp.X, gp.Y)
            Me.HRuler.StartValue = PixelsToUnits(gp.X)
            Me.HRuler.EndValue = PixelsToUnits(gp.X + cl1.Size.Width)
            Me.VRuler.StartValue = PixelsToUnits(gp.Y)
            Me.VRuler.EndValue = PixelsToUnits(gp.Y + cl1.Size.Height)

            ' 2. 设置修改标记
            Me._isDirty = True
        Else
            ' 尺子显示表格当前位置
            Me.HRuler.StartValue = PixelsToUnits(cl1.Location.X)
            Me.HRuler.EndValue = PixelsToUnits(cl1.Location.X + cl1.Size.Width)
            Me.VRuler.StartValue = PixelsToUnits(cl1.Location.Y)
            Me.VRuler.EndValue = PixelsToUnits(cl1.Location.Y + cl1.Size.Height)
        End If
    End Sub

    Private Sub TableMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseUp
        Dim c1 As Control
        Dim t1 As BillControls.Table
        Dim p1 As System.Drawing.Point
        Dim p2 As System.Drawing.Point
        Dim j1 As Integer

        c1 = CType(sender, Control)
        ' 处理表格移动鼠标释放事件
        If Me.IsEditing Then
            p1 = Me.pctBack.PointToClient(Control.MousePosition)
            p1.Offset(Me.PanOffsetX, Me.PanOffsetY)
            If p1.X < 0 Then p1.X = 0
            If p1.Y < 0 Then p1.Y = 0
            ' A table dragged past the left or top edge is put back on the page.
            c1.Location = p1
            ' This is how far the dragged table moved since mouse down, measured from Shape, which
            ' was parked at its start position. For example, Shape at (40,40) and the table now at
            ' (70,50) moves every other selected table by (30,10).
            p2 = New Point(c1.Left - Me.Shape.Left, c1.Top - Me.Shape.Top)

            ' 所有选中的表格移动同样的距离
            For j1 = 1 To _tableList.Count
                t1 = CType(_tableList.Item(j1), BillControls.Table)
                ' The dragged table was already moved in TableMouseMove, so it is skipped here to
                ' avoid moving it twice.
                If t1 IsNot c1 Then
                    ' 移动
                    t1.Location = New Point(t1.Left + p2.X, t1.Top + p2.Y)
                    PositionResizeHandles(t1)
                End If
            Next
            PositionResizeHandles(c1)

            ' Setting Clip to Nothing removes any cursor clipping rectangle so the pointer moves
            ' freely again.
            System.Windows.Forms.Cursor.Clip = Nothing
            c1.Cursor = Cursors.Default    '默认光标
            c1.Invalidate()
            Me.Shape.Visible = False
            Me.HRuler.StartValue = -1
            Me.HRuler.EndValue = -1
            Me.VRuler.StartValue = -1
            Me.VRuler.EndValue = -1
        End If

        ' 无论是单击选中 or 拖动结束， 都要最后执行
        Me.IsEditing = False
        ' This runs for both a click and the end of a drag, so IsEditing is always cleared on
        ' release.
        c1.BringToFront()   '前置
        ' 选中标记上色
        ColorTitle(c1)
        SetLabelsFor(c1, True)
    End Sub

    Private Sub TableLeave(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles Tables.Leave

    End Sub

    Private Sub TableAfterAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tables.AfterAdd
        Dim c1 As Control = CType(sender, Control)
        If sender Is Nothing Then Exit Sub

        '清空表格集合
        Me._tableList = New Collection()

        ' 上色
        ColorTitle(c1)

        ' 设定有效控件
        PositionResizeHandles(c1)
    End Sub

    Private Sub LabelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aLabels.MouseDown
        Dim cl1 As BillControls.Table
        Dim s1 As Label

        s1 = sender

        s1.BringToFront() '所有控件鼠标点击前置
        Shape.BringToFront()

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Each handle's Tag holds a table, and locked tables cannot be resized.
            cl1 = s1.Tag
            If Not cl1.IsLock Then
                ' 设置Label拖动标记
                Me.IsEditing = True

                ' 设置鼠标坐标与位置的偏差
                Me.PanOffsetX = CInt(e.X / 2 * -1)
                Me.PanOffsetY = CInt(e.Y / 2 * -1)

                ' _resizeWidth and _resizeHeight hold the new width and height during a handle drag,
                ' so they are zeroed at its start.
                Me._resizeWidth = 0
                Me._resizeHeight = 0
            End If
        End If
    End Sub

    Private Sub LabelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aLabels.MouseUp
        Dim s1 As Label
        Dim p1 As Point
        Dim c1 As Control
        Dim newLocation As Point
        Dim newSize As Size

        ' The layout is marked modified on every handle release, even when no drag took place.
        Me._isDirty = True
        ' 标签拖动结束，调整表格大小
        If Me.IsEditing Then
            Me.IsEditing = False
            s1 = sender
            p1 = Me.pctBack.PointToClient(Control.MousePosition)
            p1.Offset(Me.PanOffsetX, Me.PanOffsetY)
            ' The resize applies to the active table in Tables, not to the table stored in the
            ' handle's Tag.
            c1 = Me.Tables.ActiveControl

            ' Handles are matched by Name, so the names must stay "Labels(0)" to "Labels(7)".
            Select Case s1.Name
                Case "Labels(0)"    ' 左上
                    newLocation.X = p1.X
                    newLocation.Y = p1.Y
                    ' The bottom edge stays fixed. For example, top 100, height 50 and mouse at y
                    ' 80 give a new height of 70 with the bottom still at 150.
                    Me._resizeHeight = c1.Size.Height + (c1.Location.Y - p1.Y)
                    Me._resizeWidth = c1.Size.Width + (c1.Location.X - p1.X)
                    ' Neither width nor height may drop below 15 pixels.
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
                    c1.Location = newLocation
                Case "Labels(1)"    ' 上
                    newLocation.X = c1.Location.X
                    newLocation.Y = p1.Y
                    Me._resizeHeight = c1.Size.Height + (c1.Location.Y - p1.Y)
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = c1.Width
                    c1.Size = newSize
                    c1.Location = newLocation
                Case "Labels(2)"    ' 右上
                    newLocation.X = c1.Location.X
                    newLocation.Y = p1.Y
                    Me._resizeHeight = c1.Size.Height + (c1.Location.Y - p1.Y)
                    Me._resizeWidth = p1.X - c1.Left
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
                    c1.Location = newLocation
                Case "Labels(3)"    ' 左
                    newLocation.Y = c1.Location.Y
                    newLocation.X = p1.X
                    Me._resizeWidth = c1.Size.Width + (c1.Location.X - p1.X)
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = c1.Height
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
                    c1.Location = newLocation
                Case "Labels(4)"    ' 右
                    ' The left edge stays fixed. For example, left 100 and mouse at x 180 give a
                    ' width of 80.
                    Me._resizeWidth = p1.X - c1.Left
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = c1.Height
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
                Case "Labels(5)"    ' 左下
                    newLocation.X = p1.X
                    newLocation.Y = c1.Location.Y
                    Me._resizeHeight = p1.Y - c1.Top
                    Me._resizeWidth = c1.Size.Width + (c1.Location.X - p1.X)
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
                    c1.Location = newLocation
                Case "Labels(6)"    ' 下
                    Me._resizeHeight = p1.Y - c1.Top
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = c1.Width
                    c1.Size = newSize
                Case "Labels(7)"    ' 右下
                    Me._resizeHeight = p1.Y - c1.Top
                    Me._resizeWidth = p1.X - c1.Left
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    c1.Size = newSize
            End Select

            c1.Invalidate()
            PositionResizeHandles(c1)
            Me.Shape.Visible = False
            Me.HRuler.StartValue = -1
            Me.HRuler.EndValue = -1
            Me.VRuler.StartValue = -1
            Me.VRuler.EndValue = -1
        End If
    End Sub
End Class
End Namespace

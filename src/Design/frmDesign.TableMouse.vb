' Lets the user drag tables around the design surface pctBack and resize them with eight handle
' labels, with the rulers showing the table's span while it moves. A drag runs through
' TableMouseDown, TableMouseMove and TableMouseUp, which share IsEditing, the grab offsets
' PanOffsetX/PanOffsetY and _dragStartCursor. Shape is parked at the table's start position so
' that the drop can measure how far it moved and shift every other table in _tableList by the same
' amount. A resize is applied only when the mouse is released over a handle (LabelMouseDown, then
' LabelMouseUp), with a floor of 15 on width and height.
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

    ''' <summary>
    ''' Its MouseDown and MouseUp events run LabelMouseDown and LabelMouseUp, which tell the handles
    ''' apart by the names Labels(0) through Labels(7).
    ''' </summary>
    Private WithEvents aLabels As BillControls.Labels

    Private WithEvents F4TextBox As TextBox
    Private WithEvents F4Button As Button
    Private WithEvents F4ComboBox As ComboBox

    ' 鼠标移动

    Private Sub TableMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseDown
        ' Table拖动开始
        If (e.Button = Windows.Forms.MouseButtons.Left And _modifierKeys = EnumShiftCtrlAlt.None) Then
            Dim table As BillControls.Table = sender
            ' A locked table leaves IsEditing False, so later moves and the release only select it
            ' and never move it.
            If table.IsLock Then Return

            IsEditing = True

            ' The negated grab point turns a later cursor position into the table's top-left
            ' corner: a grab at (10,5) gives offsets (-10,-5), so a cursor at (110,55) in pctBack
            ' puts the table at (100,50).
            PanOffsetX = e.X * -1
            PanOffsetY = e.Y * -1
            ' This is a screen position; TableMouseMove compares against it so that a click
            ' without movement does not move the table or set _isDirty.
            _dragStartCursor = Control.MousePosition
            table.Invalidate()

            table.Cursor = Cursors.SizeAll
            SetLabelsFor(table, False)
            Me.Shape.BringToFront()
            ' Shape keeps the start location so that TableMouseUp can work out the distance moved
            ' once the table itself has been relocated.
            Me.Shape.Location = table.Location
        End If
    End Sub

    Private Sub TableMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseMove
        Dim table As BillControls.Table = CType(sender, BillControls.Table)
        ' Table拖动中
        If Me.IsEditing And Not Me._dragStartCursor.Equals(Control.MousePosition) Then
            Dim gp As Point

            ' 1. 设置表格位置、改变尺子位置
            gp = Me.pctBack.PointToClient(Control.MousePosition)
            ' Same arithmetic as the grab offsets set in TableMouseDown, in pctBack client
            ' coordinates; the rulers convert pixels with PixelsToUnits.
            gp.Offset(Me.PanOffsetX, Me.PanOffsetY)
            table.Location = New Point(gp.X, gp.Y)
            Me.HRuler.StartValue = PixelsToUnits(gp.X)
            Me.HRuler.EndValue = PixelsToUnits(gp.X + table.Size.Width)
            Me.VRuler.StartValue = PixelsToUnits(gp.Y)
            Me.VRuler.EndValue = PixelsToUnits(gp.Y + table.Size.Height)

            ' 2. 设置修改标记
            Me._isDirty = True
        Else
            ' 尺子显示表格当前位置
            Me.HRuler.StartValue = PixelsToUnits(table.Location.X)
            Me.HRuler.EndValue = PixelsToUnits(table.Location.X + table.Size.Width)
            Me.VRuler.StartValue = PixelsToUnits(table.Location.Y)
            Me.VRuler.EndValue = PixelsToUnits(table.Location.Y + table.Size.Height)
        End If
    End Sub

    Private Sub TableMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tables.MouseUp
        Dim ctl As Control
        Dim table As BillControls.Table
        Dim newLocation As System.Drawing.Point
        Dim moved As System.Drawing.Point
        Dim j As Integer

        ctl = CType(sender, Control)
        ' 处理表格移动鼠标释放事件
        If Me.IsEditing Then
            newLocation = Me.pctBack.PointToClient(Control.MousePosition)
            newLocation.Offset(Me.PanOffsetX, Me.PanOffsetY)
            If newLocation.X < 0 Then newLocation.X = 0
            If newLocation.Y < 0 Then newLocation.Y = 0
            ' A table dragged past the left or top edge is put back on the page.
            ctl.Location = newLocation
            ' The distance is taken after clamping, from the start position kept in Shape: a start
            ' of (100,50) and a clamped drop of (130,0) give (30,-50).
            moved = New Point(ctl.Left - Me.Shape.Left, ctl.Top - Me.Shape.Top)

            ' 所有选中的表格移动同样的距离
            For j = 1 To _tableList.Count
                table = CType(_tableList.Item(j), BillControls.Table)
                ' The dragged table already sits at newLocation, so shifting it again would move
                ' it twice.
                If table IsNot ctl Then
                    ' 移动
                    table.Location = New Point(table.Left + moved.X, table.Top + moved.Y)
                    PositionResizeHandles(table)
                End If
            Next
            PositionResizeHandles(ctl)

            ' Clearing the clip frees the cursor from any confinement rectangle.
            System.Windows.Forms.Cursor.Clip = Nothing
            ctl.Cursor = Cursors.Default    '默认光标
            ctl.Invalidate()
            Me.Shape.Visible = False
            ' Both drop handlers reset every ruler value to -1 when an edit ends.
            Me.HRuler.StartValue = -1
            Me.HRuler.EndValue = -1
            Me.VRuler.StartValue = -1
            Me.VRuler.EndValue = -1
        End If

        ' 无论是单击选中 or 拖动结束， 都要最后执行
        Me.IsEditing = False
        ' These lines also run after a plain click, which is how a table gets selected without
        ' being moved.
        ctl.BringToFront()   '前置
        ' 选中标记上色
        ColorTitle(ctl)
        SetLabelsFor(ctl, True)
    End Sub

    Private Sub TableLeave(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles Tables.Leave

    End Sub

    Private Sub TableAfterAdd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tables.AfterAdd
        ' Each newly added table starts a fresh, empty _tableList, so no earlier group of tables
        ' moves along with it.
        Dim ctl As Control = CType(sender, Control)
        If sender Is Nothing Then Exit Sub

        '清空表格集合
        Me._tableList = New Collection()

        ' 上色
        ColorTitle(ctl)

        ' 设定有效控件
        PositionResizeHandles(ctl)
    End Sub

    Private Sub LabelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aLabels.MouseDown
        Dim table As BillControls.Table
        Dim handleLabel As Label

        ' The handle's Tag must hold a BillControls.Table, because the cast on the next lines and
        ' the IsLock check depend on it.
        handleLabel = sender

        handleLabel.BringToFront() '所有控件鼠标点击前置
        Shape.BringToFront()

        If e.Button = Windows.Forms.MouseButtons.Left Then
            table = handleLabel.Tag
            If Not table.IsLock Then
                ' 设置Label拖动标记
                Me.IsEditing = True

                ' 设置鼠标坐标与位置的偏差
                Me.PanOffsetX = CInt(e.X / 2 * -1)
                ' Both offsets are half the negated click point within the handle, rounded by CInt
                ' using banker's rounding: e.X = 5 gives -2.5, which becomes -2.
                Me.PanOffsetY = CInt(e.Y / 2 * -1)

                ' _resizeWidth and _resizeHeight hold the new width and height during a handle drag,
                ' so they are zeroed at its start.
                Me._resizeWidth = 0
                Me._resizeHeight = 0
            End If
        End If
    End Sub

    Private Sub LabelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aLabels.MouseUp
        Dim handleLabel As Label
        Dim pointer As Point
        Dim ctl As Control
        Dim newLocation As Point
        Dim newSize As Size

        ' The form is marked modified on any release over a handle, even one that did not start a
        ' resize.
        Me._isDirty = True
        ' 标签拖动结束，调整表格大小
        If Me.IsEditing Then
            Me.IsEditing = False
            handleLabel = sender
            pointer = Me.pctBack.PointToClient(Control.MousePosition)
            pointer.Offset(Me.PanOffsetX, Me.PanOffsetY)
            ' The table resized is the one active in Tables, not the one in the handle's Tag.
            ctl = Me.Tables.ActiveControl

            ' Names are matched exactly; a handle with any other name leaves the size unchanged,
            ' yet the handles are still repositioned afterwards.
            Select Case handleLabel.Name
                Case "Labels(0)"    ' 左上
                    newLocation.X = pointer.X
                    newLocation.Y = pointer.Y
                    Me._resizeHeight = ctl.Size.Height + (ctl.Location.Y - pointer.Y)
                    ' Handles on the left or top edge keep the opposite edge fixed: at X=100 with
                    ' width 200, a pointer at 80 gives width 220 and left 80.
                    Me._resizeWidth = ctl.Size.Width + (ctl.Location.X - pointer.X)
                    ' Width and height never go below 15 pixels, but the location is still set to
                    ' the pointer.
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
                    ctl.Location = newLocation
                Case "Labels(1)"    ' 上
                    newLocation.X = ctl.Location.X
                    newLocation.Y = pointer.Y
                    Me._resizeHeight = ctl.Size.Height + (ctl.Location.Y - pointer.Y)
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = ctl.Width
                    ctl.Size = newSize
                    ctl.Location = newLocation
                Case "Labels(2)"    ' 右上
                    newLocation.X = ctl.Location.X
                    newLocation.Y = pointer.Y
                    Me._resizeHeight = ctl.Size.Height + (ctl.Location.Y - pointer.Y)
                    ' Handles on the right or bottom edge keep the left or top edge fixed: at Left
                    ' 100, a pointer at 250 gives width 150.
                    Me._resizeWidth = pointer.X - ctl.Left
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
                    ctl.Location = newLocation
                Case "Labels(3)"    ' 左
                    newLocation.Y = ctl.Location.Y
                    newLocation.X = pointer.X
                    Me._resizeWidth = ctl.Size.Width + (ctl.Location.X - pointer.X)
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = ctl.Height
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
                    ctl.Location = newLocation
                Case "Labels(4)"    ' 右
                    ' Cases 4, 6 and 7 never assign a location, so only the size changes.
                    Me._resizeWidth = pointer.X - ctl.Left
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = ctl.Height
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
                Case "Labels(5)"    ' 左下
                    newLocation.X = pointer.X
                    newLocation.Y = ctl.Location.Y
                    Me._resizeHeight = pointer.Y - ctl.Top
                    Me._resizeWidth = ctl.Size.Width + (ctl.Location.X - pointer.X)
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
                    ctl.Location = newLocation
                Case "Labels(6)"    ' 下
                    Me._resizeHeight = pointer.Y - ctl.Top
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = ctl.Width
                    ctl.Size = newSize
                Case "Labels(7)"    ' 右下
                    Me._resizeHeight = pointer.Y - ctl.Top
                    Me._resizeWidth = pointer.X - ctl.Left
                    If Me._resizeHeight < 15 Then Me._resizeHeight = 15
                    If Me._resizeWidth < 15 Then Me._resizeWidth = 15
                    newSize.Height = Me._resizeHeight
                    newSize.Width = Me._resizeWidth
                    ctl.Size = newSize
            End Select

            ctl.Invalidate()
            ' The handles are placed again around the resized bounds so that they sit on the new
            ' edges.
            PositionResizeHandles(ctl)
            Me.Shape.Visible = False
            Me.HRuler.StartValue = -1
            Me.HRuler.EndValue = -1
            Me.VRuler.StartValue = -1
            Me.VRuler.EndValue = -1
        End If
    End Sub
End Class
End Namespace

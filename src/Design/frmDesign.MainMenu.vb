' Handles part of the design form's editing surface: the resize handles around the selected
' control, the main menu, form load and panel layout. PositionResizeHandles reads the handle set
' from a control's Tag hashtable, rebinds aLabels to it and places eight labels around the
' control's bounds. Dragging one of those labels fires DragShapeLabel, which works out a preview
' rectangle from Tables.ActiveControl's unchanged bounds, shows it through Shape and mirrors its
' extents on HRuler and VRuler in twips at the current Scale. BuildMainMenu builds every menu item
' by key in MenuItemA_D before hanging items under their parents, and OnFormLoad sets the caption
' and opens the file.
Imports ClassLib
Imports CommonClass.PublicInfo
Imports CommonClass
Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form
#Region " Windows 窗体设计器生成的代码 "

    ''' <summary>
    ''' Only moves the handle and the Shape preview. The active control's own Location and Size are
    ''' never changed here, so each MouseMove recomputes the rectangle from the same original bounds
    ''' rather than adding up deltas.
    ''' </summary>
    Private Sub DragShapeLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aLabels.MouseMove
        Dim hs As Label, hC As Point
        If IsEditing Then
            hs = CType(sender, System.Windows.Forms.Label)
            ' MousePosition is in screen coordinates, and PointToClient turns it into pctBack
            ' client coordinates. The pan offsets are then added so the point lines up with the
            ' control positions the cases compare it against.
            hC = Me.pctBack.PointToClient(System.Windows.Forms.Control.MousePosition)
            hC.Offset(Me.PanOffsetX, Me.PanOffsetY)
            ' The handle's top-left corner follows the cursor. Case "Labels(4)" and later cases
            ' read hs.Location, which after this assignment equals hC.
            hs.Location = hC

            Dim J As Integer, k As Integer, w As Integer, h As Integer
            ' J and k are the new left and top, and w and h the new width and height. If the
            ' handle's name matches no case, all four stay 0, so Shape is hidden and both rulers
            ' are set to zero.
            With Me.Tables.ActiveControl
                Select Case hs.Name
                    ' Left and top edges follow the cursor while the right and bottom edges stay
                    ' fixed. Example: a control at (100,50) sized 80x40, dragged to (90,45), gives
                    ' J=90, k=45, w=100-90+80=90 and h=50-45+40=45.
                    Case "Labels(0)"
                        J = hC.X : k = hC.Y
                        w = .Location.X - J + .Size.Width
                        h = .Location.Y - k + .Size.Height
                    ' Only the top edge moves. The height grows by however far the cursor sits
                    ' above the old top, and the left edge and width are kept.
                    Case "Labels(1)"
                        J = .Location.X : k = hC.Y
                        w = .Size.Width
                        h = .Location.Y - k + .Size.Height
                    ' The top edge follows the cursor and the right edge is placed at the cursor's
                    ' X, so the width is the distance from the fixed left edge to the cursor.
                    Case "Labels(2)"
                        J = .Location.X : k = hC.Y
                        w = hC.X - J
                        h = .Location.Y - k + .Size.Height
                    ' Only the left edge moves. The right edge stays where it was, at old left
                    ' plus old width.
                    Case "Labels(3)"
                        J = hC.X : k = .Location.Y
                        w = .Location.X - J + .Size.Width
                        h = .Size.Height
                    ' Only the right edge moves. The width is measured from the fixed left edge to
                    ' the handle, which now sits at the cursor.
                    Case "Labels(4)"
                        J = .Location.X : k = .Location.Y
                        w = hs.Location.X - .Location.X
                        h = .Size.Height
                    ' The left edge follows the cursor and the bottom edge is set to the cursor's
                    ' Y, while the top and right edges stay fixed.
                    Case "Labels(5)"
                        J = hC.X : k = .Location.Y
                        w = .Location.X - J + .Size.Width
                        h = hC.Y - k
                    ' Only the bottom edge moves. The height runs from the fixed top to the
                    ' handle's new Y.
                    Case "Labels(6)"
                        J = .Location.X : k = .Location.Y
                        w = .Size.Width
                        h = hs.Location.Y - .Location.Y
                    ' The right and bottom edges both follow the handle. Example: a control at
                    ' (100,50) sized 80x40, dragged to (200,110), gives w=100 and h=60.
                    Case "Labels(7)"
                        J = .Location.X : k = .Location.Y
                        w = hs.Location.X - .Location.X
                        h = hs.Location.Y - .Location.Y
                End Select
                ' A drag past the opposite edge gives a zero or negative size, and the preview is
                ' hidden in that case instead of drawn inverted.
                If w > 0 And h > 0 Then
                    Me.Shape.Location = New Point(J, k)
                    Me.Shape.Size = New Size(w, h)
                    Me.Shape.Visible = True
                Else
                    Me.Shape.Visible = False
                End If
                ' The rulers are updated even when Shape is hidden, so after an inverted drag
                ' their end value can be lower than their start value.
                Me.HRuler.StartValue = AppHelpers.PixelsToTwips(J, CShort(Me.Scale))
                Me.HRuler.EndValue = AppHelpers.PixelsToTwips(J + w, CShort(Me.Scale))
                Me.VRuler.StartValue = AppHelpers.PixelsToTwips(k, CShort(Me.Scale))
                Me.VRuler.EndValue = AppHelpers.PixelsToTwips(k + h, CShort(Me.Scale))
            End With
        End If

    End Sub

    ''' <summary>
    ''' Must run for the selected control before any handle drag, because DragShapeLabel relies on
    ''' the handles sitting around that control's current bounds.
    ''' </summary>
    Private Sub PositionResizeHandles(ByVal sender As System.Windows.Forms.Control)
        Dim hC As Hashtable, hI As Point
        hC = CType(sender.Tag, System.Collections.Hashtable)
        ' A control whose Tag holds no hashtable has no handle set, so nothing is moved and
        ' aLabels keeps its previous value.
        If hC Is Nothing Then
            Exit Sub
        End If
        ' Assigning the WithEvents field moves the Handles aLabels.MouseMove binding of
        ' DragShapeLabel onto this control's handle set.
        aLabels = CType(hC("Labels"), BillControls.Labels)
        With sender
            ' Handles on the left or top sit 6 pixels outside the frame, and handles on the right
            ' or bottom start exactly at Left+Width or Top+Height. Example: for Left=100, Top=50,
            ' Width=80, Height=40, the corners come out at (94,44), (180,44), (94,90) and
            ' (180,90).
            hI = New Point(.Left - 6, .Top - 6)
            ''设置标签在框左上角
            aLabels(0).Location = hI
            ''设置标签在框上边中处
            hI = New Point(.Left + (.Width - 6) / 2, .Top - 6)
            aLabels(1).Location = hI
            ''设置标签在框右上角
            hI = New Point(.Left + .Width, .Top - 6)
            aLabels(2).Location = hI
            ''设置标签在框最左边中处
            hI = New Point(.Left - 6, .Top + (.Height - 6) / 2)
            aLabels(3).Location = hI
            ''设置标签在框最右边中处
            hI = New Point(.Left + .Width, .Top + (.Height - 6) / 2)
            aLabels(4).Location = hI
            ''设置标签在框左下角
            hI = New Point(.Left - 6, .Top + .Height)
            aLabels(5).Location = hI
            ''设置标签在框下边中处
            hI = New Point(.Left + (.Width - 6) / 2, .Top + .Height)
            aLabels(6).Location = hI
            ''设置标签在框右下角
            hI = New Point(.Left + .Width, .Top + .Height)
            aLabels(7).Location = hI
        End With
    End Sub


    ''' <summary>
    ''' Each item is first registered under a string key in a fresh MenuItemArray and then looked up
    ''' by that key to be attached, so every Add must come before the first Item lookup for the same
    ''' key.
    ''' </summary>
    Private Sub BuildMainMenu()
        Try
            ' Clearing first and creating a new MenuItemArray lets the menu be rebuilt without
            ' repeating entries.
            Me.MainMenu1.MenuItems.Clear()
            MenuItemA_D = New CommonClass.MenuItemArray
            With MenuItemA_D
                .Add("File", "文件(&F)")
                ' Shortcut keys are set on the registered item itself, so they apply wherever that
                ' item is attached.
                .Add("New", "新建(&N)") : CType(.Item("New"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlN
                .Add("Open", "打开(&O)") : CType(.Item("Open"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlO
                .Add("Save", "保存(&S)") : CType(.Item("Save"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlS
                .Add("SaveAs", "另存(&A)")
                .Add("SaveXml", "另存为xml")
                .Add("Issuance", "发布(&I)")
                .Add("Exit", "退出(&X)")

                ' Separators are added as plain "-" text items straight into the parent's
                ' collection. They never enter MenuItemA_D and cannot be looked up by key.
                With CType(.Item("File"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("New"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Open"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Save"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("SaveAs"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("SaveXml"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Issuance"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Exit"), System.Windows.Forms.MenuItem))
                End With

                .Add("Controls", "控件(&C)")
                ' Hidden items are still created, keyed and attached, so key lookups for them
                ' still find an item, but they do not appear in the menu.
                .Add("Line", "直线") : CType(.Item("Line"), System.Windows.Forms.MenuItem).Visible = False
                .Add("Label", "标签") : CType(.Item("Label"), System.Windows.Forms.MenuItem).Visible = False
                .Add("TextBox", "文本框")
                .Add("ComboBox", "列表框") : CType(.Item("ComboBox"), System.Windows.Forms.MenuItem).Visible = False
                .Add("Info", "基础资料") : CType(.Item("Info"), System.Windows.Forms.MenuItem).Visible = False

                CType(.Item("Info"), System.Windows.Forms.MenuItem).Visible = False

                .Add("Date", "日期/时间") : CType(.Item("Date"), System.Windows.Forms.MenuItem).Visible = False
                .Add("ColsBox", "多栏框")
                .Add("RowsBox", "多行框")
                .Add("Table", "表格")
                .Add("ImageBox", "图像框") : CType(.Item("ImageBox"), System.Windows.Forms.MenuItem).Visible = False
                .Add("Audit", "审核框") : CType(.Item("Audit"), System.Windows.Forms.MenuItem).Visible = False
                .Add("CheckBox", "选择框")
                .Add("PayPassword", "支付密码")
                With CType(.Item("Controls"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("Line"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Label"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("TextBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("ComboBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Info"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Date"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("ColsBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("RowsBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Table"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("ImageBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Audit"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("CheckBox"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PayPassword"), System.Windows.Forms.MenuItem))
                End With

                .Add("Edit", "编辑(&E)")
                .Add("Copy", "拷贝(&C)") : CType(.Item("Copy"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlC
                .Add("Cut", "剪切(&T)") : CType(.Item("Cut"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlX
                .Add("Post", "粘贴(&P)") : CType(.Item("Post"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlV
                .Add("Del", "删除(&D)") : CType(.Item("Del"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.Del
                .Add("All", "全选(&A)") : CType(.Item("All"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlA
                With CType(.Item("Edit"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("Copy"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Cut"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Post"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Del"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("All"), System.Windows.Forms.MenuItem))
                End With

                .Add("View", "视图(&V)")
                ' The menu-bar toggle starts checked and disabled, so it always shows as on and
                ' cannot be chosen.
                .Add("Menu", "菜单栏") : CType(.Item("Menu"), System.Windows.Forms.MenuItem).Checked = True : CType(.Item("Menu"), System.Windows.Forms.MenuItem).Enabled = False
                .Add("ToolBar", "工具栏") : CType(.Item("ToolBar"), System.Windows.Forms.MenuItem).Checked = True
                .Add("ControlBar", "控件栏") : CType(.Item("ControlBar"), System.Windows.Forms.MenuItem).Checked = True
                .Add("F4", "属性窗口") : CType(.Item("F4"), System.Windows.Forms.MenuItem).Checked = True : CType(.Item("F4"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.F4
                .Add("StatusBar", "状态栏") : CType(.Item("StatusBar"), System.Windows.Forms.MenuItem).Checked = True
                With CType(.Item("View"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("Menu"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("ToolBar"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("ControlBar"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("F4"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("StatusBar"), System.Windows.Forms.MenuItem))
                End With

                .Add("Page", "页面(&P)")
                .Add("PageAdd", "增加(&A)")
                .Add("PageDel", "删除(&D)")
                .Add("PageF", "首页(&F)")
                .Add("PageP", "上页(&P)")
                .Add("PageN", "下页(&N)")
                .Add("PageL", "尾页(&L)")
                .Add("BackImage", "背景图片")
                .Add("ImageEdit", "编辑背景图片")
                .Add("PageSet", "设置") : CType(.Item("PageSet"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.CtrlG
                With CType(.Item("Page"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("PageAdd"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PageDel"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("PageF"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PageP"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PageN"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PageL"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("BackImage"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("ImageEdit"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("PageSet"), System.Windows.Forms.MenuItem))
                End With

                .Add("Format", "格式(&O)")
                .Add("Align", "对齐(&A)")
                .Add("AlignLeft", "左对齐(&L)")
                .Add("AlignRight", "右对齐(&R)")
                .Add("AlignCenter", "左右居中(&M)")
                .Add("AlignTop", "顶部对齐(&T)")
                .Add("AlignMiddle", "中间对齐(&M)")
                .Add("AlignBottom", "底部居中(&B)")
                ' The order of MenuItems.Add sets the order shown on screen, not the order of
                ' registration. That is why AlignCenter appears between AlignLeft and AlignRight.
                With CType(.Item("Align"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("AlignLeft"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("AlignCenter"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("AlignRight"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("AlignTop"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("AlignMiddle"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("AlignBottom"), System.Windows.Forms.MenuItem))
                End With

                .Add("Same", "使大小相同(&M)")
                .Add("SameWidth", "宽度相同(&W)")
                .Add("SameHeight", "高度相同(&H)")
                .Add("SameAll", "宽高相同(&A)")
                With CType(.Item("Same"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("SameWidth"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("SameHeight"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("SameAll"), System.Windows.Forms.MenuItem))
                End With

                .Add("Horizontal", "水平间距(&H)")
                .Add("HSpaceSame", "相同(&S)")
                .Add("HSpaceRemove", "移除(&N)")
                CType(.Item("Horizontal"), System.Windows.Forms.Menu).MenuItems.Add(CType(MenuItemA_D.Item("HSpaceSame"), System.Windows.Forms.MenuItem))
                CType(.Item("Horizontal"), System.Windows.Forms.Menu).MenuItems.Add(CType(MenuItemA_D.Item("HSpaceRemove"), System.Windows.Forms.MenuItem))
                .Add("Vertical", "垂直间距(&V)")
                .Add("VSpaceSame", "相同(&S)")
                .Add("VSpaceRemove", "移除(&N)")
                CType(.Item("Vertical"), System.Windows.Forms.Menu).MenuItems.Add(CType(MenuItemA_D.Item("VSpaceSame"), System.Windows.Forms.MenuItem))
                CType(.Item("Vertical"), System.Windows.Forms.Menu).MenuItems.Add(CType(MenuItemA_D.Item("VSpaceRemove"), System.Windows.Forms.MenuItem))
                .Add("Lock", "锁定(&L)")

                CType(MenuItemA_D.Item("Lock"), System.Windows.Forms.MenuItem).Visible = False
                With CType(.Item("Format"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("Align"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Same"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Horizontal"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("Vertical"), System.Windows.Forms.MenuItem))
                End With

                ' With MdiList set, WinForms appends the open MDI child windows to this menu after
                ' the items added below.
                .Add("Windows", "窗体(&W)") : CType(.Item("Windows"), System.Windows.Forms.MenuItem).MdiList = True
                .Add("WindowCascade", "层叠")
                .Add("WindowTileHor", "横向平铺")
                .Add("WindowTileVer", "纵向平铺")
                .Add("WindowArrange", "排列图标")
                .Add("WindowCloseAll", "全部关闭")
                With CType(.Item("Windows"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("WindowCascade"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("WindowTileHor"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("WindowTileVer"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("WindowArrange"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("WindowCloseAll"), System.Windows.Forms.MenuItem))
                End With

                .Add("Help", "帮助(&H)")
                .Add("About", "关于(&A)")
                .Add("HelpDoc", "使用手册") : CType(.Item("HelpDoc"), System.Windows.Forms.MenuItem).Shortcut = Shortcut.F1
                .Add("Regist", "注册(&R)")
                With CType(.Item("Help"), System.Windows.Forms.Menu).MenuItems
                    .Add(CType(MenuItemA_D.Item("About"), System.Windows.Forms.MenuItem))
                    .Add(CType(MenuItemA_D.Item("HelpDoc"), System.Windows.Forms.MenuItem))
                    .Add("-")
                    .Add(CType(MenuItemA_D.Item("Regist"), System.Windows.Forms.MenuItem))
                End With
            End With
            ' Top-level menus are attached only here, at the end. If an exception is thrown
            ' earlier, MainMenu1 stays empty, having been cleared at the start, instead of holding
            ' a half-built menu bar.
            With Me.MainMenu1.MenuItems
                .Add(CType(MenuItemA_D.Item("File"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("Controls"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("View"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("Page"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("Format"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("Windows"), System.Windows.Forms.MenuItem))
                .Add(CType(MenuItemA_D.Item("Help"), System.Windows.Forms.MenuItem))
            End With
        Catch ex As System.Exception
            ' Errors are reported and swallowed, so the form keeps running without a menu.
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs once when the form loads, and reports any error instead of stopping the load.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The canvas starts at the panel's origin before the file is opened.
            pctBack.Location = New Point(0, 0)
            ' The section is set ahead of the GetValue call that reads the open path. MainPath &
            ' "Files\" is passed as the second argument to that lookup.
            Ini.Section = "ini"
            Me.NewFileDialog.InitialDirectory = Ini.GetValue("OpenPath", MainPath & "Files\")
            ' An empty EditToDesignName means the caption shows FileName. Otherwise the caption
            ' shows EditToDesignName.
            If EditToDesignName = "" Then
                Me.Text = Me.Text & "-" & Me.FileName
            Else
                Me.Text = Me.Text & "-" & Me.EditToDesignName
            End If
            OpenFile()
            ' These calls come after OpenFile, so the rulers and Label1 are raised to the top of
            ' the z-order once the file has been loaded.
            Me.HRuler.BringToFront()
            Me.VRuler.BringToFront()
            Me.Label1.BringToFront()
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try

    End Sub
    Private Sub ResizePanelToFit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Resize
        ' pnlBack fills Panel2 minus Label1's size and a 4-pixel margin. Example: Panel2 at
        ' 800x600 with Label1 at 20x20 gives 776x576.
        Me.pnlBack.Size = New Size(Me.Panel2.Width - Me.Label1.Width - 4, Me.Panel2.Height - Me.Label1.Height - 4)
    End Sub
    ''' <summary>
    ''' Empty body: any event wired to it has no effect.
    ''' </summary>
    Private Sub HandleNoAction(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Function PixelsToUnits(ByVal Point As Integer) As Integer
        ' Uses the same pixel-to-twips conversion and Scale that DragShapeLabel uses for the
        ' rulers. CInt rounds the result to the nearest whole number, with halves going to the
        ' even value.
        Return CInt(AppHelpers.PixelsToTwips(Point, CShort(Me.Scale)))
    End Function
    ''' <summary>
    ''' Converts millimetres to pixels at Scale; PixelsToUnits converts pixels to twips.
    ''' </summary>
    Private Function MillimetersToPixels(ByVal Point As Double) As Integer
        ' CInt rounds to the nearest pixel here as well, with halves going to the even value.
        Return CInt(AppHelpers.MillimetersToPixels(Point, CShort(Me.Scale)))
    End Function
End Class
End Namespace

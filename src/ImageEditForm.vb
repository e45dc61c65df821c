''' <summary>
''' Lets the user rotate an image, crop it from one side, undo, reset, save it to a file and hand
''' the edited copy back through Design.EditImagefun.CachedImage. Three bitmaps share the work:
''' pcb.Image is the current picture, OldPic is the untouched copy made at construction for reset,
''' and myPic is the snapshot taken before each rotate or crop for a one-step undo. Cropping runs in
''' a fixed order: a side radio button sets cutSide, mouse moves over pcb drive a one-pixel guide
''' label and a coordinate readout, a click on the guide sets IsCutFixed, and a double-click on the
''' picture runs CutPic. Every image change resizes pcb to the image and calls CalSize to refresh
''' the size text.
''' </summary>
Friend Class ImageEditForm

    Public Sub New(ByVal CutPic As Image)
        MyBase.New()
        InitializeComponent()
        Me.Icon = CommonClass.PublicInfo.GetIcon("Main")
        ' The caller's image is copied into a new Bitmap, so disposing pcb.Image later never
        ' touches the caller's object.
        Me.pcb.Image = New System.Drawing.Bitmap(CutPic)
        Me.pcb.Size = Me.pcb.Image.Size
        Call Me.CalSize()
        ' A second, separate copy, so that btnInit can restore it any number of times without it
        ' being disposed through pcb.
        Me.OldPic = New Bitmap(Me.pcb.Image)

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True) '支持透明背景色
        Me.labDirection.BackColor = Color.Transparent
    End Sub

#Region "参数定义"

    Private cutSide As Level = Level.Zero '裁剪方向，默认不裁剪
    Private IsCutFixed As Boolean = False '裁剪位置是否已确定
    Private OldPic As Bitmap '原始图片

#End Region

#Region "事件处理程序"

#Region "按钮事件"

    '####旋转####
    Private Sub cmdRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        Try
            ' Empty or non-numeric text makes CSng throw; the Catch shows the message and the
            ' picture is left unchanged.
            Dim d As Single = CSng(txtDegree.Text) '旋转角度
            With Me.pcb
                If myPic IsNot Nothing Then '如果已经旋转过，释放资源
                    myPic.Dispose()
                End If
                ' The pre-rotation snapshot is what btnCancel restores, so only the latest rotate
                ' or crop can be undone.
                myPic = New Bitmap(.Image)
                .Image = Design.EditImagefun.RotateImage(.Image, d) '旋转
                ' pcb is sized to the result, because a rotation can change the image's width and
                ' height.
                .Size = .Image.Size
                CalSize()
                txtDegree.Text = ""
            End With
        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)

        End Try
    End Sub

    '显示原始图片
    Private Sub btnInit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInit.Click
        If myPic IsNot Nothing Then
            myPic.Dispose()
            myPic = Nothing
        End If

        ' The current image is disposed before being replaced, and the snapshot is cleared, so
        ' undo does nothing until the next rotate or crop.
        Me.pcb.Image.Dispose()
        Me.pcb.Image = New Bitmap(OldPic)
        Me.pcb.Size = Me.pcb.Image.Size
        CalSize()
    End Sub

    '撤消，显示上一次的图片
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If myPic Is Nothing Then
            Return '空返回
        End If
        Me.pcb.Image.Dispose()
        ' A copy is shown rather than myPic itself, so myPic stays valid for another undo and is
        ' not disposed through pcb.
        Me.pcb.Image = New Bitmap(myPic)
        Me.pcb.Size = Me.pcb.Image.Size
        CalSize()
    End Sub

    '保存
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If Me.saveDlg.ShowDialog() = DialogResult.OK Then
                ' Saving a copy keeps the file independent of the bitmap pcb shows.
                Using b As New Bitmap(pcb.Image)
                    Dim strPicType As String = saveDlg.FileName
                    ' The last four characters, lowercased, pick the format: "photo.JPG" gives
                    ' ".jpg", while "photo.jpeg" gives "jpeg" and falls to the unsupported-format
                    ' message. A name shorter than four characters makes Substring throw, and the
                    ' Catch reports it.
                    Dim SaveType As String = strPicType.Substring(strPicType.Length - 4).ToLower '返回图片扩展名
                    Select Case SaveType
                        Case ".jpg"
                            b.Save(Me.saveDlg.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Case ".gif"
                            b.Save(Me.saveDlg.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                        Case ".bmp"
                            b.Save(Me.saveDlg.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                        Case ".png"
                            b.Save(Me.saveDlg.FileName, System.Drawing.Imaging.ImageFormat.Png)
                        Case Else
                            MsgBox("不支持保存的图片格式!", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    End Select
                End Using
            End If
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
        End Try
    End Sub

    '返回
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A copy is handed out, so the form's own image can be disposed without affecting the
        ' result; setting DialogResult closes the form when it is shown modally.
        Design.EditImagefun.CachedImage = New Bitmap(Me.pcb.Image)
        Me.DialogResult = DialogResult.OK
    End Sub


#End Region


    Private Sub CalSize()
        '计算图片大小
        Dim strHint As String
        Try
            With Me.pcb.Image
                ' Produces text such as "图片大小：640×480" for Label4.
                strHint = "图片大小：" & .Width.ToString & "×" & .Height.ToString & vbCrLf
            End With
            Me.Label4.Text = strHint
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

    End Sub


#Region "鼠标事件"

    '上一次的图片
    Private myPic As Bitmap
    '#### 鼠标移动 ####
    Private Sub pcb_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcb.MouseMove
        ' Once the guide is fixed, the mouse no longer moves it, so the fixed line stays where it
        ' was clicked.
        If cutSide = Level.Zero Or IsCutFixed Then
            Return '为不剪切或位置已确定时直接返回
        End If
        Dim pt As Point '鼠标物理点
        Dim x, y As Integer '虚拟点
        Dim PtLabel As Label '跟随物理点移动的Label

        pt = pcb.PointToClient(Control.MousePosition) '设置pt为鼠标坐标
        Select Case cutSide
            Case Level.One '顶部裁剪
                ' Top and bottom cuts use a horizontal line as wide as pcb at the cursor's Y; left
                ' and right cuts use a vertical line as tall as pcb at the cursor's X.
                labSelect.Size = New Size(pcb.Width, 1)
                labSelect.Location = New Point(0, pt.Y)
                labDirection.Text = "上方(0-" & pcb.Width.ToString & "," & pt.Y.ToString & ")"
            Case Level.Two ' 下边裁剪
                labSelect.Size = New Size(pcb.Width, 1)
                labSelect.Location = New Point(0, pt.Y)
                labDirection.Text = "下方(0-" & pcb.Width.ToString & "," & pt.Y.ToString & ")"
            Case Level.Three
                labSelect.Size = New Size(1, pcb.Height)
                labSelect.Location = New Point(pt.X, 0)
                labDirection.Text = "左边(" & pt.X.ToString & ",0-" & pcb.Height.ToString & ")"
            Case Level.Four
                labSelect.Size = New Size(1, pcb.Height)
                labSelect.Location = New Point(pt.X, 0)
                labDirection.Text = "右边(" & pt.X.ToString & ",0-" & pcb.Height.ToString & ")"
        End Select
        PtLabel = labDirection
        '控制虚拟点的横坐标不超出图片右端
        If pt.X + PtLabel.Width >= pcb.Width Then
            x = pcb.Width - PtLabel.Width
        Else
            x = pt.X + 8
        End If
        '控制虚拟点的纵坐标不超出图片下端
        If pt.Y + PtLabel.Height >= pcb.Height Then
            y = pcb.Height - PtLabel.Height
        Else
            y = pt.Y + 8
        End If
        PtLabel = Nothing
        '显示位置Label
        labSelect.Visible = True
        '设置显示所在的位置，跟随鼠标物理点
        labDirection.Location = New Point(x, y)
        labDirection.Visible = True

    End Sub

    '#### 鼠标双击 ####
    Private Sub pcb_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb.DoubleClick
        ' A double-click crops only after the guide has been fixed by clicking it.
        If IsCutFixed = False Then
            Return
        End If

        '裁剪
        Call CutPic()
        ' Checking NoCut runs NoCutClick, which sets cutSide to Zero and hides the guide, so a new
        ' side must be chosen before the next crop.
        Me.NoCut.Checked = True
    End Sub

    '#### 单击确定裁剪位置 ####
    Private Sub labSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labSelect.Click
        ' The guide label sits under the cursor, so a click on the line lands here and fixes the
        ' cut position.
        If cutSide = Level.Zero Or IsCutFixed Then
            Return
        End If
        IsCutFixed = True
    End Sub

#End Region

    '裁剪
    Private Function CutPic() As Image
        Try
            Dim DestBit As Bitmap                   '目标图形
            Dim DestRec, DestSelectRec As Rectangle '目标矩形框，选择的矩形框
            If myPic IsNot Nothing Then
                myPic.Dispose()
            End If
            ' The snapshot doubles as the undo image, so a crop can be undone once.
            myPic = New Bitmap(Me.pcb.Image)
            ' Top keeps the rows from the line downward: with pcb 300 high and the line at Top
            ' 100, the result is 200 high, copied from y = 100. Bottom keeps rows 0 to Top − 1.
            ' Left keeps the columns from the line rightward, and Right keeps the columns left of
            ' it.
            Select Case cutSide
                Case Level.One
                    DestBit = New Bitmap(pcb.Width, pcb.Height - labSelect.Top)
                    DestSelectRec = New Rectangle(0, labSelect.Top, DestBit.Width, DestBit.Height)
                Case Level.Two
                    DestBit = New Bitmap(pcb.Width, labSelect.Top)
                    DestSelectRec = New Rectangle(0, 0, DestBit.Width, DestBit.Height)
                Case Level.Three
                    DestBit = New Bitmap(pcb.Width - labSelect.Left, pcb.Height)
                    DestSelectRec = New Rectangle(labSelect.Left, 0, DestBit.Width, DestBit.Height)
                Case Level.Four
                    DestBit = New Bitmap(labSelect.Left, pcb.Height)
                    DestSelectRec = New Rectangle(0, 0, DestBit.Width, DestBit.Height)
            End Select
            DestRec = New Rectangle(0, 0, DestBit.Width, DestBit.Height)
            Dim g As Graphics = Graphics.FromImage(DestBit)
            ' The source rectangle is taken from the snapshot, not from pcb.Image, which is
            ' disposed just after.
            g.DrawImage(myPic, DestRec, DestSelectRec, GraphicsUnit.Pixel)
            g.Dispose()
            ' The shown image is disposed only once its replacement is made, so a failed crop
            ' leaves it shown.
            Me.pcb.Image.Dispose()
            pcb.Image = DestBit
            pcb.Size = pcb.Image.Size
            Call CalSize() '计算图片大小
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
        End Try
    End Function

#Region "RadioButton选择事件"
    ''' <summary>
    ''' Every handler calls ReleaseCutLine on both check and uncheck, so changing sides always releases
    ''' a fixed guide.
    ''' </summary>
    Private Sub LeftClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftCut.CheckedChanged
        If LeftCut.Checked Then
            cutSide = Level.Three
        End If
        ReleaseCutLine()
    End Sub
    Private Sub BottomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomCut.CheckedChanged
        If BottomCut.Checked Then
            cutSide = Level.Two
        End If
        ReleaseCutLine()
    End Sub
    Private Sub TopClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopCut.CheckedChanged
        If TopCut.Checked Then
            cutSide = Level.One
        End If
        ReleaseCutLine()
    End Sub
    Private Sub NoCutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCut.CheckedChanged
        '不裁剪
        If NoCut.Checked Then
            cutSide = Level.Zero
        End If
        ReleaseCutLine()
    End Sub
    Private Sub RightClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightCut.CheckedChanged
        If RightCut.Checked Then
            cutSide = Level.Four
        End If
        ReleaseCutLine()
    End Sub
#End Region

#Region "其他事件"
    '选中文本焦点获得时，全选
    Private Sub txtDegree_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDegree.GotFocus
        Me.txtDegree.SelectAll()
    End Sub

    Private Sub txtDegree_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDegree.KeyPress
        ' Only digits, ".", "-", backspace (code 8) and Enter (code 13) pass; every other key is
        ' swallowed.
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or AscW(e.KeyChar) = 8 Or e.KeyChar = ChrW(13) Or e.KeyChar = "-" Then
            e.Handled = False '不屏蔽退格与回车
            If e.KeyChar = "." Then
                '不能输入两个或者两个以上的小数点
                e.Handled = IIf(InStr(Me.txtDegree.Text, ".") > 0, True, False)
            End If
            If e.KeyChar = "-" Then
                e.Handled = IIf(InStr(Me.txtDegree.Text, "-") > 0, True, False)
            End If
            ' Enter rotates straight away, calling the button handler with Nothing arguments,
            ' which it does not use.
            If e.KeyChar = ChrW(13) Then
                '在按下回车。执行旋转
                Call cmdRotate_Click(Nothing, Nothing)
            End If
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txtDegree_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDegree.LostFocus
        Const c_Zero As Integer = 0
        Dim p As Integer
        p = InStr(Me.txtDegree.Text, ".")
        If p <> c_Zero Then
            ' InStr is 1-based, so keeping p + 1 characters keeps one digit after the point:
            ' "12.345" gives p = 3 and becomes "12.3", while "5." stays "5.".
            Me.txtDegree.Text = Me.txtDegree.Text.Substring(0, Math.Min(p + 1, Me.txtDegree.Text.Length))
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Hides the guide and readout and unfixes the position, so the next mouse move over pcb places
    ''' the line again.
    ''' </summary>
    Private Sub ReleaseCutLine()
        Me.labSelect.Visible = False
        Me.labDirection.Visible = False
        IsCutFixed = False
    End Sub

#End Region
End Class

''' <summary>
''' The side ImageEditForm cuts from: Zero none, One top, Two bottom, Three left, Four right.
''' </summary>
Friend Enum Level
    Zero
    One
    Two
    Three
    Four
End Enum

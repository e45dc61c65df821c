' Shows a copy of a given image and lets the user rotate it by a typed angle, cut it along a line
' placed with the mouse, undo the last edit, restore the starting image, save it to a file, or
' accept it. InitImage keeps the image as first shown, and TempImage keeps the picture as it was
' before the latest rotate or cut. After each edit, pcb is resized to its image and ShowMsg
' refreshes the size label. Cutting needs these steps in order: choose a side (which sets
' CutDirection and clears any lock), move the mouse so the line follows, click the line to lock
' it, then double-click the picture. Accepting puts a copy in EditImagefun.CachedImage and closes
' with OK.
Namespace Design
Friend Class frmEdit
    Inherits System.Windows.Forms.Form

    Sub New(ByVal img As Image)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Icon = CommonClass.PublicInfo.GetIcon("Main")
        ' The form edits its own copy, not the caller's image; pcb is sized to the image because
        ' the cut code reads pcb.Width and pcb.Height as the image size.
        pcb.Image = New Bitmap(img)
        pcb.Size = pcb.Image.Size
        Call ShowMsg()

        ' A separate copy, so disposing pcb.Image in later edits leaves the starting image intact
        ' for btnInit_Click.
        InitImage = New Bitmap(pcb.Image)

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        labDirection.BackColor = Color.Transparent
    End Sub

#Region "变量"
    ''' <summary>
    ''' None turns off line tracking and locking in the mouse handlers.
    ''' </summary>
    Private CutDirection As CutDirections = CutDirections.None
    ''' <summary>
    ''' True once the line is clicked: mouse moves stop moving it, and a double-click is allowed to
    ''' cut.
    ''' </summary>
    Private blnSelect As Boolean = False

    Private InitImage As Bitmap
    ''' <summary>
    ''' One level of undo, replaced by each rotate or cut and cleared by btnInit_Click.
    ''' </summary>
    Private TempImage As Bitmap
#End Region

    Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        Try
            ' Text that CSng cannot parse, such as a lone "-", throws here and is shown by the
            ' Catch, which also skips clearing the field.
            If Trim(txtDegree.Text) = "" Then Exit Sub
            Dim Degree As Single = CSng(txtDegree.Text)
            With pcb
                If TempImage IsNot Nothing Then
                    TempImage.Dispose()
                End If
                ' Snapshot taken before rotating, so btnCancel_Click can return to it.
                TempImage = New Bitmap(.Image)
                .Image = EditImagefun.RotateImage(.Image, Degree)
                .Size = .Image.Size
                Call ShowMsg()
            End With

            txtDegree.Text = ""


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
        End Try
    End Sub

    Private Sub pcb_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcb.MouseMove
        If CutDirection = CutDirections.None Or blnSelect Then Exit Sub
        Dim CurrentLocation As Point

        ' The cursor position is converted to pcb coordinates, so X and Y are pixels of the shown
        ' image.
        CurrentLocation = pcb.PointToClient(Control.MousePosition)
        Select Case CutDirection
            Case CutDirections.Bottom
                With labSelect
                    ' Top and Bottom both draw a one-pixel horizontal line across the full width
                    ' at the cursor's Y; only the label text differs.
                    .Size = New Size(pcb.Width, 1)
                    .Location = New Point(0, CurrentLocation.Y)
                End With
                labDirection.Text = "下方(0-" & pcb.Width.ToString & "," & CurrentLocation.Y.ToString & ")"
            Case CutDirections.Top
                With labSelect
                    .Size = New Size(pcb.Width, 1)
                    .Location = New Point(0, CurrentLocation.Y)
                End With
                labDirection.Text = "上方(0-" & pcb.Width.ToString & "," & CurrentLocation.Y.ToString & ")"
            Case CutDirections.Left
                With labSelect
                    .Size = New Size(1, pcb.Height)
                    .Location = New Point(CurrentLocation.X, 0)
                End With
                labDirection.Text = "左边(" & CurrentLocation.X.ToString & ",0-" & pcb.Height.ToString & ")"
            Case CutDirections.Right
                With labSelect
                    .Size = New Size(1, pcb.Height)
                    .Location = New Point(CurrentLocation.X, 0)
                End With
                labDirection.Text = "右边(" & CurrentLocation.X.ToString & ",0-" & pcb.Height.ToString & ")"
        End Select
        ' The label sits 8 pixels right of and below the cursor, but is pinned to the far edge
        ' when it would overflow: width 200, label 60, cursor X 150 gives 150+60=210, so X=140,
        ' while cursor X 100 gives 108.
        Dim tmpPointX As Integer
        Dim tmpPointY As Integer
        With labDirection
            If CurrentLocation.X + .Width >= pcb.Width Then
                tmpPointX = pcb.Width - .Width
            Else
                tmpPointX = CurrentLocation.X + 8
            End If
            If CurrentLocation.Y + .Height >= pcb.Height Then
                tmpPointY = pcb.Height - .Height
            Else
                tmpPointY = CurrentLocation.Y + 8
            End If
        End With

        labSelect.Visible = True
        labDirection.Location = New Point(tmpPointX, tmpPointY)
        labDirection.Visible = True
    End Sub

    ''' <summary>
    ''' The line is one pixel thick and follows the cursor, so this click is what fixes its
    ''' position.
    ''' </summary>
    Private Sub labSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labSelect.Click
        If CutDirection = CutDirections.None Or blnSelect Then Exit Sub
        blnSelect = True
    End Sub

    Private Sub pcb_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcb.DoubleClick
        ' After cutting, checking NoCut sets the direction to None, and its handler hides the line
        ' and unlocks it.
        If Not blnSelect Then Exit Sub
        Call Cut_Image()
        NoCut.Checked = True
    End Sub

    Private Sub btnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInit.Click
        ' Restoring drops the undo snapshot, so btnCancel_Click does nothing until the next edit.
        If TempImage IsNot Nothing Then
            TempImage.Dispose()
            TempImage = Nothing
        End If

        pcb.Image.Dispose()
        pcb.Image = New Bitmap(InitImage)
        pcb.Size = pcb.Image.Size
        Call ShowMsg()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' TempImage is kept after restoring, so pressing Cancel again returns the same snapshot.
        If TempImage Is Nothing Then Exit Sub

        pcb.Image.Dispose()
        pcb.Image = New Bitmap(TempImage)
        pcb.Size = pcb.Image.Size
        Call ShowMsg()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Using tmp As New Bitmap(pcb.Image)
                    ' The format is taken from the last four characters, lower-cased, so ".jpeg"
                    ' falls to Case Else, and a name shorter than four characters makes Substring
                    ' throw into the Catch.
                    Select Case sfd.FileName.Substring(sfd.FileName.Length - 4).ToLower
                        Case ".jpg"
                            tmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Case ".gif"
                            tmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                        Case ".bmp"
                            tmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                        Case ".png"
                            tmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Png)
                        Case Else
                            MsgBox("不支持保存的图片格式!", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    End Select
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A copy that does not depend on the picture box's bitmap.
        EditImagefun.CachedImage = New Bitmap(pcb.Image)
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs on every side change, so a lock or a visible line never carries over to another side.
    ''' </summary>
    Private Sub ChangeDirection()
        labSelect.Visible = False
        labDirection.Visible = False
        blnSelect = False
    End Sub

    ''' <summary>
    ''' Writes the current dimensions, for example 640×480, to Label4.
    ''' </summary>
    Private Sub ShowMsg()
        Try
            Dim tmpMsg As String
            Dim tmpImage As Image = pcb.Image
            Dim tmpWidth As Integer
            Dim tmpHeight As Integer
            tmpWidth = tmpImage.Width
            tmpHeight = tmpImage.Height
            tmpMsg = _
                "图片大小：" + tmpWidth.ToString + "×" + tmpHeight.ToString + Chr(13) + Chr(10)
            tmpImage = Nothing
            Label4.Text = tmpMsg
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the part on the far side of the line: Top with the line at Y=30 on a 200×100 image
    ''' gives a 200×70 result drawn from (0,30,200,70), while Bottom at Y=30 keeps rows 0 to 29 as a
    ''' 200×30 result; Left and Right do the same with X.
    ''' </summary>
    Private Function Cut_Image() As Image
        Try
            If TempImage IsNot Nothing Then
                TempImage.Dispose()
            End If
            ' The picture before the cut is copied into TempImage. DrawImage below reads from this
            ' copy, and it is also the undo snapshot.
            TempImage = New Bitmap(pcb.Image)

            Dim tmpDestImage As Bitmap = Nothing
            Dim tmpSrcRect As Rectangle
            '创建目标图片
            Select Case CutDirection
                Case CutDirections.Top
                    tmpDestImage = New Bitmap(pcb.Width, pcb.Height - labSelect.Top)
                    tmpSrcRect = New Rectangle(0, labSelect.Top, tmpDestImage.Width, tmpDestImage.Height)
                Case CutDirections.Bottom
                    tmpDestImage = New Bitmap(pcb.Width, labSelect.Top)
                    tmpSrcRect = New Rectangle(0, 0, tmpDestImage.Width, tmpDestImage.Height)
                Case CutDirections.Left
                    tmpDestImage = New Bitmap(pcb.Width - labSelect.Left, pcb.Height)
                    tmpSrcRect = New Rectangle(labSelect.Left, 0, tmpDestImage.Width, tmpDestImage.Height)
                Case CutDirections.Right
                    tmpDestImage = New Bitmap(labSelect.Left, pcb.Height)
                    tmpSrcRect = New Rectangle(0, 0, tmpDestImage.Width, tmpDestImage.Height)
            End Select
            ' The destination matches the source rectangle's size, so DrawImage copies pixels one
            ' to one.
            Dim tmpDestRect As New Rectangle(0, 0, tmpDestImage.Width, tmpDestImage.Height)

            Dim g As Graphics = Graphics.FromImage(tmpDestImage)
            g.DrawImage(TempImage, tmpDestRect, tmpSrcRect, GraphicsUnit.Pixel)
            g.Dispose()

            ' The shown picture is disposed only once its replacement is made, so a failed cut
            ' leaves it shown.
            pcb.Image.Dispose()
            pcb.Image = tmpDestImage
            pcb.Size = pcb.Image.Size
            Call ShowMsg()
            Return tmpDestImage
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
            ' By this point TempImage already holds the current picture, so after a failed cut,
            ' Cancel returns the same image.
            Return Nothing
        End Try
    End Function

#Region "角度设置事件"
    Private Sub txtDegree_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDegree.KeyPress

        ' Allows only digits, ".", "-", backspace (8) and Enter (13); a second "." or "-" is
        ' refused, though where the "-" sits is not checked.
        If Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = Chr(8) Or e.KeyChar = Chr(13) Or e.KeyChar = "-") Then
            e.Handled = True
        Else
            e.Handled = False
            If e.KeyChar = "." Then
                e.Handled = IIf(InStr(txtDegree.Text, ".") > 0, True, False)
            End If
            If e.KeyChar = "-" Then
                e.Handled = IIf(InStr(txtDegree.Text, "-") > 0, True, False)
            End If
            If e.KeyChar = Chr(13) Then
                ' Enter starts the rotation directly; btnRotate_Click does not use its arguments,
                ' so Nothing is passed.
                Call btnRotate_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub txtDegree_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDegree.LostFocus
        ' InStr is one-based, so "12.345" gives idx 3 and Substring(0,4) keeps "12.3"; at most one
        ' digit remains after the point, and "12.3" is left as it is.
        Dim idx As Integer = InStr(txtDegree.Text, ".")
        If idx <> 0 AndAlso idx + 1 < txtDegree.Text.Length Then
            txtDegree.Text = txtDegree.Text.Substring(0, idx + 1)
        End If
    End Sub
#End Region

#Region "裁剪复选设置"
    Private Sub NoCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoCut.CheckedChanged
        ' CheckedChanged fires for the control being unchecked as well, so each handler sets the
        ' direction only when its control is checked, but always calls ChangeDirection.
        If NoCut.Checked Then CutDirection = CutDirections.None
        Call ChangeDirection()
    End Sub


    Private Sub TopCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopCut.CheckedChanged
        If TopCut.Checked Then CutDirection = CutDirections.Top
        Call ChangeDirection()
    End Sub

    Private Sub BottomCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomCut.CheckedChanged
        If BottomCut.Checked Then CutDirection = CutDirections.Bottom
        Call ChangeDirection()
    End Sub

    Private Sub LeftCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftCut.CheckedChanged
        If LeftCut.Checked Then CutDirection = CutDirections.Left
        Call ChangeDirection()
    End Sub


    Private Sub RightCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightCut.CheckedChanged
        If RightCut.Checked Then CutDirection = CutDirections.Right
        Call ChangeDirection()
    End Sub

    Private Sub txtDegree_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDegree.GotFocus
        ' Selecting the old angle lets typing replace it.
        txtDegree.SelectAll()
    End Sub
#End Region

End Class

''' <summary>
''' The side frmEdit cuts from.
''' </summary>
Friend Enum CutDirections
    ''' <summary>
    ''' No cutting; mouse moves and clicks on the line are ignored.
    ''' </summary>
    None
    Top
    Bottom
    Left
    Right
End Enum
End Namespace

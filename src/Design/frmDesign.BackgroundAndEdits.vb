' Lets the user pick a background picture for the current page, rescale it to 96 dpi, draw it over
' a white page area on the canvas and store it as PNG bytes in the BackImage table, keyed by the
' page's FGuid. The same form applies values typed into the property grid's editor to every table
' control in _tableList. It also draws a rubber-band rectangle on pctBack while the left button is
' dragged, tracking the position on the rulers in twips. MouseDown stores _isDragging and the
' start point, MouseMove reads them to size Shape, and MouseUp ends the drag and either refreshes
' the selection or adds a table for a pending toolbar button. Most handlers set _isDirty.
Imports System.IO
Imports BillControls
Imports Mono.Data.Sqlite

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

#Region "变量定义"

#End Region

    ''' <summary>
    ''' Shows the open dialog, rescales the chosen file, paints it onto _backBitmap for display and
    ''' hands the rescaled copy to SaveBackgroundImage.
    ''' </summary>
    Private Sub ChooseBackgroundImage()
        Dim tt As Graphics
        Dim AutoHeight As Integer
        Dim strFile As String
        Dim tmpImage As Image
        Dim iHeight, iWidth, AutoWidth As Integer
        Try
            With ofdOpenFile
                .InitialDirectory = Me.FileName
                .Filter = "背景图片(*.bmp;*.jpg;*.tif;*.png)|*.bmp;*.jpg;*.tif;*.png"
                ' Clearing FileName first means an empty name afterwards signals that the dialog
                ' was cancelled, which the check below relies on.
                .FileName = ""
                .ShowDialog() '弹出导入图片的窗口
            End With
            If ofdOpenFile.FileName <> "" Then
                strFile = ofdOpenFile.FileName
                _currentPageRow.BeginEdit()
                ' The page row's FBackImage is blanked, and the picture itself is kept in the
                ' BackImage table through SaveBackgroundImage.
                _currentPageRow("FBackImage") = ""
                _currentPageRow.EndEdit()
                ' The page size is stored in millimetres and converted to pixels, giving the area
                ' that is painted white below.
                iWidth = _currentPageRow("FWidth")
                iHeight = _currentPageRow("FHeight")
                iWidth = MillimetersToPixels(CDbl(iWidth))
                iHeight = MillimetersToPixels(CDbl(iHeight))
                tmpImage = Image.FromFile(strFile)
                With tmpImage
                    ' Scales the pixel size to 96 dpi so the image keeps its physical size on
                    ' screen; for example, 1200 pixels at 300 dpi gives 1200 / 300 * 96 = 384,
                    ' while a 96 dpi image keeps its size.
                    AutoWidth = CInt(.Width / .HorizontalResolution * 96)
                    AutoHeight = CInt(.Height / .VerticalResolution * 96)
                End With
                ' Drawing into a new bitmap gives a copy that does not depend on tmpImage, so
                ' tmpImage can be disposed, which releases the file that Image.FromFile keeps
                ' locked.
                _backImage = New Bitmap(AutoWidth, AutoHeight)
                tt = Graphics.FromImage(_backImage)
                tt.DrawImage(tmpImage, 0, 0, AutoWidth, AutoHeight)
                tmpImage.Dispose()
                tt.Dispose()
                ' _backBitmap must already exist; the page area is filled white and the rescaled
                ' picture is drawn at its top-left corner at its own size, and any part beyond the
                ' bitmap's edges is clipped.
                tt = Graphics.FromImage(_backBitmap)
                tt.FillRectangle(New SolidBrush(Color.White), 0, 0, iWidth, iHeight)
                tt.DrawImage(_backImage, 0, 0, _backImage.Width, _backImage.Height)
                tt.Dispose()
                pctBack.Image = _backBitmap
                pctBack.Refresh()
                ' Only the rescaled picture is saved, not the white-backed composite shown on the
                ' canvas.
                SaveBackgroundImage(CStr(_currentPageRow.Item("FGuid")), CType(_backImage, Bitmap))
            End If
            _isDirty = True
        Catch ex As Exception
            ' Errors are shown rather than rethrown, so a failure after the row edit leaves
            ' FBackImage already blank.
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' 保存背景图片
    ''' </summary>
    ''' <param name="PageGuid"></param>
    ''' <param name="imag"></param>
    ''' <remarks></remarks>
    Private Sub SaveBackgroundImage(ByVal PageGuid As String, _
     ByVal imag As Bitmap)
        ' Encodes the bitmap as PNG and either updates the page's BackImage row or inserts one,
        ' decided by a lookup on PageGuid.
        Dim td As Byte()
        Dim tcm As SqliteCommand
        Dim ms As System.IO.MemoryStream
        Dim tcn As SqliteConnection
        Dim tdr As SqliteDataReader
        Try
            ms = New System.IO.MemoryStream
            ' PNG is lossless, so the stored bytes reproduce the rescaled bitmap exactly.
            imag.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            td = ms.ToArray
            ' A separate connection is built from the form's connection string, so the form's own
            ' _connection is neither opened nor closed here.
            tcn = New SqliteConnection(_connection.ConnectionString)
            tcm = New SqliteCommand("Select * From BackImage Where PageGuid=@guid")
            ' A Nothing key is sent as an empty string, so such a page matches or creates a row
            ' with an empty PageGuid.
            tcm.Parameters.Add("@guid", DbType.String).Value = If(PageGuid, "")
            tcn.Open() '打开数据库连接
            tcm.Connection = tcn
            ' The existence check reads at most one row; a match chooses Update and no match
            ' chooses Insert.
            tdr = tcm.ExecuteReader(CommandBehavior.SingleRow)
            If tdr.Read Then
                ' The reader is closed before the same command and connection run the write,
                ' because an open reader blocks other commands on that connection.
                tdr.Close()
                tcm.CommandText = "Update BackImage Set BackImage=@img Where PageGuid=@guid"
            Else
                tdr.Close()
                tcm.CommandText = "Insert Into BackImage(BackImage,PageGuid) Values(@img,@guid)"
            End If
            ' Both the Update and the Insert text take the image and the page key, so this one list
            ' serves either statement.
            tcm.Parameters.Clear()
            tcm.Parameters.Add("@img", DbType.Binary).Value = td
            tcm.Parameters.Add("@guid", DbType.String).Value = If(PageGuid, "")
            ' The connection is still open from the lookup, so this reopen only runs if it was
            ' closed in between.
            If tcn.State = ConnectionState.Closed Then
                tcn.Open()
            End If
            ' The write may wait up to 30 seconds before timing out.
            tcm.CommandTimeout = 30
            tcm.ExecuteNonQuery()
            If tcn.State = ConnectionState.Open Then
                tcn.Close()
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        Finally
            ' Reached on success and failure alike, so the reader and connection are closed even
            ' when the write throws; the error is only shown to the user, and
            ' ChooseBackgroundImage carries on.
            If Not tdr Is Nothing Then tdr.Close()
            If Not tcn Is Nothing Then tcn.Close()
        End Try

    End Sub

#Region "窗体事件"
    ''' <summary>
    ''' 退出正在设计的窗口
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConfirmClose(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Closing is cancelled whenever ConfirmSaveChanges returns False.
        e.Cancel = Not ConfirmSaveChanges()
    End Sub
#End Region

#Region "控件键盘事件"
    ''' <summary>
    ''' 改变编辑数据
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ApplyPropertyValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles F4TextBox.TextChanged
        ' Applies the editor text to the property named in column 0 of the grid's current row,
        ' matched by its Chinese label, for each table in _tableList.
        Dim tmpVariable, tmpCount As Integer
        Dim tmpResult As Single
        Dim tmpField As Table
        Dim tmpType As String
        Dim r_Field() As DataRow
        Dim propertyName As String
        Dim htag As Hashtable
        Try
            ' Edits are applied only while _editStarted is set.
            If _editStarted Then
                ' A row index of -1 means the grid has no current row, and nothing is applied.
                _currentRow = F4Grid.CurrentRowIndex
                If _currentRow > -1 Then
                    propertyName = F4Grid.Item(_currentRow, 0)
                    Select Case propertyName
                        Case "格式"
                            ' _tableList is indexed from 1 up to Count, so an empty list skips the
                            ' loop.
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                ' Format, font size, prefix and suffix are set on the first column
                                ' of each table only.
                                tmpField.TableCols(1).Format = Me.F4TextBox.Text
                            Next
                        Case "字段名"
                            '字段值的改变
                            tmpField = Tables.ActiveControl
                            ' The control's Tag is a Hashtable whose ControlType entry decides the
                            ' layout: a ColsBox keeps its field on the first row, other types on
                            ' the first column.
                            htag = tmpField.Tag
                            tmpType = htag("ControlType")
                            If tmpType = "ColsBox" Then
                                tmpField.TableRows(1).FieldCaption = Me.F4TextBox.Text
                                ' The field's FGuid is placed straight into the Select filter
                                ' text, and a matching S_ClassField row gets the new caption as
                                ' FName, keeping the dataset in step with the control.
                                r_Field = _dataSet.Tables("S_ClassField").Select("FGuid='" & tmpField.TableRows(1).FieldID & "'")
                            Else
                                tmpField.TableCols(1).FieldCaption = Me.F4TextBox.Text
                                r_Field = _dataSet.Tables("S_ClassField").Select("FGuid='" & tmpField.TableCols(1).FieldID & "'")
                            End If
                            If r_Field.Length > 0 Then
                                r_Field(0).BeginEdit()
                                r_Field(0).Item("FName") = Me.F4TextBox.Text
                                r_Field(0).EndEdit()
                            End If
                        Case "透明度"
                            ' Val reads the leading number and Int rounds it down, then anything
                            ' below 1 becomes 1; for example, 3.7 gives 3, and 0 or empty text
                            ' gives 1.
                            tmpCount = CType(Int(Val(Me.F4TextBox.Text)), Integer)
                            tmpCount = IIf(tmpCount <= 1, 1, tmpCount)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.Transparency = tmpCount
                                tmpField.Refresh()
                            Next
                        Case "顺序"
                            tmpCount = CType(Int(Val(Me.F4TextBox.Text)), Integer)
                            tmpCount = IIf(tmpCount <= 1, 1, tmpCount)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                ' The order value n is spread out as n * 9 + 3, so 1 gives 12 and
                                ' 2 gives 21.
                                tmpField.TabIndex = tmpCount * 9 + 3
                            Next
                        Case "行拆分"
                            tmpCount = CType(Int(Val(Me.F4TextBox.Text)), Integer)
                            tmpCount = IIf(tmpCount <= 1, 1, tmpCount)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.TableRows(1).SplitRow = tmpCount
                                tmpField.Refresh()
                            Next
                        Case "列拆分"
                            tmpCount = CType(Int(Val(Me.F4TextBox.Text)), Integer)
                            tmpCount = IIf(tmpCount <= 1, 1, tmpCount)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.TableCols(1).SplitCol = tmpCount
                                tmpField.Refresh()
                            Next
                        Case "左"
                            ' The value is in centimetres and is converted to pixels at the
                            ' current Scale; negative results are clamped to 0.
                            tmpResult = AppHelpers.CentimetersToPixels(Val(Me.F4TextBox.Text), CShort(Scale))
                            tmpResult = IIf(tmpResult <= 0, 0, tmpResult)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.Left = CInt(tmpResult)
                                Me.PositionResizeHandles(tmpField)
                            Next
                        Case "顶"
                            tmpResult = AppHelpers.CentimetersToPixels(Val(Me.F4TextBox.Text), CShort(Scale))
                            tmpResult = IIf(tmpResult <= 0, 0, tmpResult)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.Top = CInt(tmpResult)
                                Me.PositionResizeHandles(tmpField)
                            Next
                        Case "宽"
                            tmpResult = AppHelpers.CentimetersToPixels(Val(Me.F4TextBox.Text), CShort(Scale))
                            ' Width and height are kept to at least 4 pixels, so a typed 0 still
                            ' leaves a visible control.
                            tmpResult = IIf(tmpResult <= 4, 4, tmpResult)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.Width = CInt(tmpResult)
                                Me.PositionResizeHandles(tmpField)
                            Next
                        Case "高"
                            tmpResult = AppHelpers.CentimetersToPixels(Val(Me.F4TextBox.Text), CShort(Scale))
                            tmpResult = IIf(tmpResult <= 4, 4, tmpResult)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.Height = CInt(tmpResult)
                                Me.PositionResizeHandles(tmpField)
                            Next
                        Case "字号"
                            tmpResult = Val(Me.F4TextBox.Text)
                            ' The font size is used as typed, without unit conversion, with a
                            ' floor of 6.
                            tmpResult = IIf(tmpResult <= 6, 6, tmpResult)
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.TableCols(1).FontSize = tmpResult
                            Next
                        Case "前缀"
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.TableCols(1).Pre = Me.F4TextBox.Text
                            Next
                        Case "后缀"
                            For tmpVariable = 1 To _tableList.Count
                                tmpField = CType(_tableList.Item(tmpVariable), Table)
                                tmpField.TableCols(1).Suf = Me.F4TextBox.Text
                            Next
                    End Select
                End If
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
        ' Set after the Try block, so it is set even when _editStarted was off or an error was
        ' shown.
        _isDirty = True
    End Sub


#End Region

#Region "矩形的动作"
    ''' <summary>
    ''' 在按下鼠标左键后设置画笔为True，设置起始坐标
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnShapeMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctBack.MouseDown
        Try
            ' Any press clears the selection and hides the labels, but only the left button goes
            ' on to start a drag.
            ClearSelection()
            SetLabelsFor(Tables.ActiveControl, False)
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
            _isDragging = True
            ' Shape is anchored at the press point, and the same point is stored for MouseMove and
            ' MouseUp to read.
            Shape.Location = New System.Drawing.Point(e.X, e.Y)
            _dragStartX = e.X
            _dragStartY = e.Y
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' 设置矩形参数
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnShapeMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctBack.MouseMove
        Dim OutPuth, OutPutw, tmpX, tmpY As Integer
        Dim EndPoint As System.Drawing.Point
        Try
            ' The cursor is read from MousePosition converted to pctBack's client coordinates, not
            ' from e.
            EndPoint = Me.pctBack.PointToClient(MousePosition)
            If _isDragging Then
                ' The corner and size are normalised so the rectangle has a nonnegative size
                ' whichever way it is dragged; for example, a start of (100,50) and a cursor at
                ' (60,80) give location (60,50) and size 40 by 30.
                If EndPoint.X - _dragStartX > 0 Then
                    tmpX = _dragStartX
                    OutPutw = EndPoint.X - _dragStartX
                Else
                    tmpX = EndPoint.X
                    OutPutw = _dragStartX - EndPoint.X
                End If
                If EndPoint.Y - _dragStartY > 0 Then
                    tmpY = _dragStartY
                    OutPuth = EndPoint.Y - _dragStartY
                Else
                    tmpY = EndPoint.Y
                    OutPuth = _dragStartY - EndPoint.Y
                End If
                Shape.Location = New System.Drawing.Point(tmpX, tmpY)
                Shape.Size = New System.Drawing.Size(OutPutw, OutPuth)
                Shape.Visible = True
                Shape.BringToFront()
                ' While dragging, the rulers show the rectangle's span in twips at the current
                ' Scale.
                HRuler.StartValue = AppHelpers.PixelsToTwips(tmpX, CShort(Scale))
                HRuler.EndValue = AppHelpers.PixelsToTwips(tmpX + OutPutw, CShort(Scale))
                VRuler.StartValue = AppHelpers.PixelsToTwips(tmpY, CShort(Scale))
                VRuler.EndValue = AppHelpers.PixelsToTwips(tmpY + OutPuth, CShort(Scale))
            Else
                ' Without a drag, the rulers only follow the cursor.
                HRuler.Value = AppHelpers.PixelsToTwips(EndPoint.X, CShort(Scale))
                VRuler.Value = AppHelpers.PixelsToTwips(EndPoint.Y, CShort(Scale))
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' 鼠标抬起以后取消画笔，隐藏矩形
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnShapeMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctBack.MouseUp

        If _isDragging Then
            ClearSelection()
            ' With no pending toolbar button the rectangle refreshes the table selection;
            ' otherwise it is used to add a table for that button.
            If _pendingButton Is Nothing Then
                RefreshTableSelection()
            Else
                AddTableFromButton()
            End If
            HRuler.EndValue = -1
            VRuler.EndValue = -1
            SetLabelsFor(Tables.ActiveControl, True)
        End If
        ' The drag state and rectangle are reset after every release, including releases that did
        ' not follow a left-button drag.
        _isDragging = False
        Shape.Visible = False
        _isDirty = True
    End Sub
#End Region

#Region "窗体的事件"
    ''' <summary>
    ''' 设定鼠标的形状
    ''' </summary>
    ''' <param name="CursorShape"></param>
    ''' <remarks></remarks>
    Private Sub SetCursor(ByVal CursorShape As Cursor)

        ' The same cursor is set on both toolbars, the canvas and the property grid.
        tbTool.Cursor = CursorShape
        tbControl.Cursor = CursorShape
        pctBack.Cursor = CursorShape
        F4Grid.Cursor = CursorShape

    End Sub

    Private Sub ShowActiveControlProperties(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tables.DoubleClick
        With Tables.ActiveControl
            ' Passes the active control's ControlType tag, its TableID and its first column's
            ' FieldID to ShowPayPassword.
            Me.ShowPayPassword(.Tag("ControlType"), .TableID, .TableCols(1).FieldID)
        End With
    End Sub
#End Region


End Class

End Namespace

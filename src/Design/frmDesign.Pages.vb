' Loads, adds and selects pages in the bill designer form. LoadPageBackground clears the canvas
' and sizes it from the S_Pages row. It takes the background from the BackImage table of the
' SQLite store, or else from the image file named in FBackImage, and saves what it builds through
' SaveBackgroundImage before LoadPageTables adds the page's tables. AddPage appends an A4 row to
' S_Pages and passes its guid to LoadPageBackground. GetOrCreateClassGuid finds or adds S_Class
' rows, and the Tables click handler updates the selection and the property display.
Option Strict Off
Option Explicit On
Imports BillControls
Imports Mono.Data.Sqlite

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

#End Region

    ''' <summary>
    ''' The canvas and _tableList are reset before any image work, so after a later error the page
    ''' shows only Shape and TextBox1. A "BillFilePath\" prefix in FBackImage is resolved against
    ''' the folder of FileName, so FileName must hold a usable path whenever that prefix is present.
    ''' </summary>
    Private Sub LoadPageBackground(ByVal pageGuid As String)
        Dim mDataSet As DataSet
        Dim mH As Integer
        Dim mW As Integer
        Dim strSql As String
        Dim mFile As IO.FileInfo
        Dim ImgX As Bitmap
        Dim g As System.Drawing.Graphics
        Dim mCommand As SqliteCommand
        Dim mDataReader As SqliteDataReader
        Dim mConnect As SqliteConnection
        Try
            DesignBill.StatusMessagePanel.Text = "请稍候，正在" & "转载页面..."
            Dim drs() As DataRow
            ' The first row whose FGuid matches becomes _currentPageRow, which supplies the size,
            ' orientation and background path below.
            drs = _dataSet.Tables("S_Pages").Select("FGuid='" & pageGuid & "'")
            If drs.Length < 0 Then Exit Sub
            ' This drops the previous page's tables from the canvas and keeps only Shape and
            ' TextBox1, so LoadPageTables starts on an empty page.
            With pctBack.Controls
                .Clear()
                .Add(Shape)
                .Add(TextBox1)
            End With
            Tables.Clear()
            _tableList = New Collection
            _currentPageRow = drs(0)
            ' Orientation 2 swaps the stored sizes, e.g. FWidth 794 and FHeight 1123 give a canvas
            ' 1123 wide and 794 high.
            If AppHelpers.ToDoubleOrZero(_currentPageRow.Item("FOrientation")) = 2 Then
                mW = _currentPageRow.Item("FHeight")
                mH = _currentPageRow.Item("FWidth")
            Else
                mW = _currentPageRow.Item("FWidth")
                mH = _currentPageRow.Item("FHeight")
            End If
            pctBack.Size = New Size(mW, mH)
            '内存图片
            strSql = "Select * From BackImage"
            ' A Nothing result is taken to mean BackImage is absent. That branch creates the table
            ' and never reads a stored blob, since a new table holds none.
            mDataSet = _connection.ExecuteQuerys(strSql)
            ' A blank page-sized bitmap; the file branches draw onto it, while the other branches
            ' replace it.
            _backBitmap = New Bitmap(mW, mH)
            If mDataSet Is Nothing Then
                strSql = "Create Table BackImage(PageGuid Text(100),BackImage LongBinary)"
                _connection.ExecuteNonQuerys(strSql)
                strSql = "Select * From BackImage"
                mDataSet = _connection.ExecuteQuerys(strSql)
                mDataSet.Dispose()
                Dim strRealBackImage As String
                strRealBackImage = AppHelpers.ToStringOrEmpty(_currentPageRow.Item("FBackImage"))
                ' With no background path, a blank page-sized bitmap is both shown and stored for
                ' this page.
                If Len(strRealBackImage) = 0 Then
                    _backBitmap = New Bitmap(mW, mH)
                    SaveBackgroundImage(pageGuid, _backBitmap)
                    GoTo DrawPage
                End If
                '解析相对路径
                Dim billFile As IO.FileInfo
                Dim strBillPath As String
                billFile = New IO.FileInfo(FileName)
                strBillPath = billFile.DirectoryName
                ' Forces a trailing backslash so the replace yields a valid path, e.g. folder
                ' "D:\Bills" and "BillFilePath\bg.png" give "D:\Bills\bg.png".
                strBillPath = IIf(Strings.Right(strBillPath, 1) = "\", strBillPath, strBillPath & "\")
                strRealBackImage = Replace(strRealBackImage, "BillFilePath\", strBillPath)
                mFile = New IO.FileInfo(strRealBackImage)
                If mFile.Exists Then
                    Dim ImgSource As Image = Image.FromFile(mFile.FullName)
                    Dim imageWidth As Integer
                    Dim imageHeight As Integer
                    With ImgSource
                        ' Normalises the image to 96 dots per inch, e.g. 1200 pixels at 300 dpi
                        ' gives 1200 / 300 * 96 = 384 pixels. The Single result is rounded on
                        ' assignment to Integer.
                        imageWidth = CSng(.Width / .HorizontalResolution * 96)
                        imageHeight = CSng(.Height / .VerticalResolution * 96)
                    End With
                    ImgX = New Bitmap(imageWidth, imageHeight)
                    g = Graphics.FromImage(ImgX)
                    g.DrawImage(ImgSource, _
                        0, _
                        0, _
                        imageWidth, _
                        imageHeight)
                    ImgSource.Dispose()
                    g.Dispose()
                    ' ImgX is drawn unscaled at the top left of the page-sized bitmap, so anything
                    ' past mW by mH is cut off on screen. SaveBackgroundImage still receives the
                    ' whole of ImgX.
                    g = Graphics.FromImage(_backBitmap)
                    g.DrawImage(ImgX, _
                        0, _
                        0 _
                        )
                    g.Dispose()
                    SaveBackgroundImage(pageGuid, ImgX)
                Else
                    _backBitmap = New Bitmap(mW, mH)
                    SaveBackgroundImage(pageGuid, _backBitmap)
                    GoTo DrawPage
                End If
            Else
                mDataSet.Dispose()
                ' The blob is read over its own connection built from _connection's connection
                ' string; Finally closes it.
                mConnect = New SqliteConnection(_connection.ConnectionString)
                ' SQLite binds "?" by position, not by the parameter name, so the order of added
                ' parameters is what counts.
                mCommand = New SqliteCommand("Select * From BackImage Where PageGuid=?")
                mCommand.Parameters.Add(New SqliteParameter("PageGuid", pageGuid))
                mConnect.Open()
                mCommand.Connection = mConnect
                ' SingleRow means only the first row with this PageGuid is used.
                mDataReader = mCommand.ExecuteReader(CommandBehavior.SingleRow)
                If mDataReader.Read Then
                    Dim bytes As Byte() = mDataReader.Item("BackImage")
                    Dim stream As New IO.MemoryStream(bytes)
                    ' The stored blob replaces the blank bitmap as the page background.
                    _backBitmap = Bitmap.FromStream(stream)
                Else
                    Dim strBackImage As String
                    ' With no stored blob, the same file fallback as in the table-creation branch
                    ' runs, and its result is saved so the next load finds a blob.
                    strBackImage = AppHelpers.ToStringOrEmpty(_currentPageRow.Item("FBackImage"))
                    If Len(strBackImage) = 0 Then
                        _backBitmap = New Bitmap(mW, mH)
                        SaveBackgroundImage(pageGuid, _backBitmap)
                    Else
                        '解析相对路径
                        Dim billFile As IO.FileInfo
                        Dim strBillPath As String
                        billFile = New IO.FileInfo(FileName)
                        strBillPath = billFile.DirectoryName
                        strBillPath = IIf(Strings.Right(strBillPath, 1) = "\", strBillPath, strBillPath & "\")
                        strBackImage = Replace(strBackImage, "BillFilePath\", strBillPath)
                        mFile = New IO.FileInfo(strBackImage)
                        If mFile.Exists Then
                            Dim ImgSource As Image = Image.FromFile(mFile.FullName)
                            Dim imageWidth As Integer
                            Dim imageHeight As Integer
                            With ImgSource
                                imageWidth = CSng(.Width / .HorizontalResolution * 96)
                                imageHeight = CSng(.Height / .VerticalResolution * 96)
                            End With
                            ImgX = New Bitmap(imageWidth, imageHeight)
                            g = Graphics.FromImage(ImgX)
                            g.DrawImage(ImgSource, _
                                0, _
                                0, _
                                imageWidth, _
                                imageHeight)
                            ImgSource.Dispose()
                            g.Dispose()
                            g = Graphics.FromImage(_backBitmap)
                            g.DrawImage(ImgX, _
                                0, _
                                0 _
                                )
                            g.Dispose()
                            SaveBackgroundImage(pageGuid, ImgX)
                            GoTo DrawPage
                        Else
                            _backBitmap = New Bitmap(mW, mH)
                            SaveBackgroundImage(pageGuid, _backBitmap)
                        End If
                    End If
                End If
            End If
' Every branch ends here, by a jump or by falling through.
DrawPage:
            ImgX = Nothing : g = Nothing
            ' Forces a collection once the references to the intermediate bitmap and graphics are
            ' dropped.
            System.GC.Collect()
            pctBack.Image = _backBitmap
            ' _backImage is a separate copy of the background, so it and the canvas image are
            ' distinct objects.
            _backImage = _backBitmap.Clone
            ' Keeps the canvas behind its sibling controls.
            pctBack.SendToBack()
            '加载IMG到Bill中
            Call LoadPageTables(pageGuid)
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        Finally
            ' Runs on every exit, including the jumps and errors, so the wait message never stays.
            DesignBill.StatusMessagePanel.Text = ""
            ' Closed here also after the jump to DrawPage or an error.
            If Not mDataReader Is Nothing Then mDataReader.Close()
            If Not mConnect Is Nothing Then mConnect.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Adds an A4 page after the existing ones and makes it the current page.
    ''' </summary>
    Private Sub AddPage()
        Dim mRow As DataRow
        Const mPaperName As String = "A4"
        Dim pageGuid As String

        mRow = _dataSet.Tables("S_Pages").NewRow
        With mRow
            .BeginEdit()
            pageGuid = BillLayoutSerializer.GuidGenerator.NewGuid
            .Item("FGuid") = pageGuid
            ' The page number is one more than PageInfo/MaxIndex in S_Ini, defaulting to 0, so the
            ' first page is 1 and gets caption 第1页. The new maximum is written back before the row
            ' is added.
            Dim mPageCount As Integer = CInt(Val(BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "PageInfo", "MaxIndex", 0)) + 1)
            Call BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_Ini"), "PageInfo", "MaxIndex", CStr(mPageCount))
            .Item("FPage") = mPageCount
            .Item("FSize") = 9
            .Item("FPaperName") = mPaperName
            ' Millimetres are converted through 25.4 per inch at Scale units per inch, e.g. a
            ' Scale of 96 would give 210 * 96 / 25.4 = 793.7, rounded to 794.
            .Item("FWidth") = Math.Round(210 * Scale / 25.4)
            .Item("FHeight") = Math.Round(297 * Scale / 25.4)
            .Item("FCaption") = "第" & CStr(mPageCount) & "页"
            .EndEdit()
        End With
        _dataSet.Tables("S_Pages").Rows.Add(mRow)
        ' All S_Pages rows are sorted by FPage and the last index is taken, so this is the new
        ' page only while it has the highest FPage.
        _currentPage = _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1
        Call LoadPageBackground(pageGuid)
    End Sub
    ''' <summary>
    ''' Returns the name part of FileName without folder or extension, accepting both "/" and "\" as
    ''' separators.
    ''' </summary>
    Private Function GetFileBaseName() As String
        Dim filePath As String   '路径名
        Dim intPos As Integer
        Dim intDot As Integer
        filePath = Replace(FileName, "/", "\")
        intPos = InStrRev(filePath, "\")
        ' With no separator at all, FileName comes back unchanged, extension included.
        If intPos <= 0 Then
            Return FileName
        End If
        ' The first dot after the last separator ends the name, e.g. "D:\bills\order.v2.db" gives
        ' "order". With no dot, InStr returns 0 and the whole remainder is returned.
        intDot = InStr(intPos + 1, filePath, ".")
        If intDot <= intPos Then
            Return Mid(filePath, intPos + 1)
        Else
            Return Mid(filePath, intPos + 1, intDot - intPos - 1)
        End If
    End Function
    ''' <summary>
    ''' Looks up the S_Class row whose FCode equals classCode and creates it if absent. The last "_"
    ''' segment picks the name: "X_Header" becomes 单据头, "X_Footer" becomes 单据尾, and "X_Line1"
    ''' becomes "分录_Line1". After an error the message is shown and Nothing is returned.
    ''' </summary>
    Private Function GetOrCreateClassGuid(ByVal classCode As String) As String
        Dim mFGuid As String
        Dim mBuf() As String
        Dim mDtRow As DataRow
        Dim mDataTable As DataTable
        Dim mDataRow() As DataRow
        Dim mControlType As String
        Try
            '查询所对应的ID
            mDataTable = _dataSet.Tables("S_Class")
            ' The filter is built by concatenating classCode, so the match is on the exact FCode
            ' text.
            mDataRow = mDataTable.Select("FCode='" & classCode & "'")
            If mDataRow.Length <= 0 Then
                mDtRow = mDataTable.NewRow
                With mDtRow
                    .BeginEdit()
                    mFGuid = BillLayoutSerializer.GuidGenerator.NewGuid
                    .Item("FGuid") = mFGuid
                    .Item("FCode") = classCode
                    ' A code without "_" splits into itself, so it gets FName "分录_" plus the whole
                    ' code unless it is exactly "Header" or "Footer".
                    mBuf = Split(classCode, "_")
                    mControlType = mBuf(mBuf.Length - 1)
                    Select Case mControlType
                        Case "Header"
                            .Item("FName") = "单据头"
                        Case "Footer"
                            .Item("FName") = "单据尾"
                        Case Else
                            .Item("FName") = "分录_" & mBuf(mBuf.Length - 1)
                    End Select
                    .Item("FIsTree") = False
                    .Item("FIsEnum") = False
                    .Item("FParent") = _billName
                    .Item("FCreateTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    .Item("FUpdateTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
                    .Item("FDescription") = ""
                    .Item("FIsSystem") = False
                    .Item("FTableInfo") = -1
                    .Item("FScript") = ""
                    .EndEdit()
                End With
                ' Once the row is in S_Class, a later call with the same code finds it and returns
                ' the same guid.
                mDataTable.Rows.Add(mDtRow)
            Else
                ' An existing row's guid is returned without changing any of its fields.
                mFGuid = CStr(mDataRow(0).Item("FGuid"))
            End If
            GetOrCreateClassGuid = mFGuid
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' sender must be a Table, because it is assigned to one directly.
    ''' </summary>
    Private Sub HandleControlClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tables.Click
        Dim mCtl As Control
        Dim isSelected As Boolean
        Dim mTable As Table
        Try
            ' _isModified stays False unless the clicked table has both columns and rows and its
            ' properties are shown.
            _isModified = False
            mTable = sender
            ' _tableList is a one-based Collection; entries match by Name, so any control with the
            ' clicked table's name counts as selected.
            For i As Integer = 1 To _tableList.Count
                mCtl = _tableList.Item(i)
                If mCtl.Name = mTable.Name Then
                    isSelected = True
                    Exit For
                End If
            Next
            ' A Shift-click on a table that is not in _tableList skips ClearSelection.
            If Not isSelected And Not (_modifierKeys = EnumShiftCtrlAlt.Shift) Then
                ' Clicking a table outside the current selection without Shift starts a new
                ' selection.
                Call ClearSelection()
            End If
            Call SelectControl(mTable)
            Call SetLabelsFor(mTable, True)
            If mTable.TableCols.Count > 0 And mTable.TableRows.Count > 0 Then
                Call ShowTableProperties(mTable)
                _isModified = True
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
        ' Set after the Try block, so a click marks the design dirty even when an error was shown.
        _isDirty = True
    End Sub
End Class
End Namespace

' Handles the designer's toolbar commands for a bill layout held in a DataSet of pages, controls,
' rows and columns. ExecuteCommand maps each command name to a routine. The page navigation
' commands call BindTables before they change _currentPage, then reload the background of the page
' at that index among the S_Pages rows sorted by FPage. DeletePage removes a page's background
' image rows from the SQLite store and its dependent DataSet rows. SavePages sends every page's
' paper settings through an hjxPrinter document and back, and the two vertical layout routines
' rearrange the selected controls from a layout snapshot.
Imports Mono.Data.Sqlite
Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form
#Region "字段声明"
#End Region
    ''' <summary>
    ''' 删除当前页
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeletePage()
        ' The page's GUID links its BackImage rows and its S_Controls rows, so it is read before
        ' _currentPageRow is deleted at the end.
        Dim FGuid As String = _currentPageRow.Item("FGuid")
        Dim canCommand As SqliteCommand
        Dim canread As SqliteDataReader
        ' A separate connection is built from the shared connection string, so the state of
        ' _connection is left untouched; this connection is closed and disposed below.
        Dim canConnection As SqliteConnection = New SqliteConnection(_connection.ConnectionString)
        canCommand = New SqliteCommand("Select * From BackImage Where PageGuid=?")
        canCommand.Parameters.AddWithValue("@PageGuid", FGuid)
        canConnection.Open()
        canCommand.Connection = canConnection
        ' The select only checks whether any background row exists for the page. When one is
        ' found, the reader is closed before the same command is reused for the delete on this
        ' connection.
        canread = canCommand.ExecuteReader(CommandBehavior.SingleRow)
        If canread.Read Then
            canread.Close()
            ' The command keeps its parameter, so the delete matches the same page GUID as the
            ' select.
            canCommand.CommandText = "Delete From BackImage Where PageGuid=?"
            canCommand.ExecuteNonQuery()
        End If
        canCommand.Dispose()
        If canConnection.State <> ConnectionState.Closed Then
            canConnection.Close()
        End If
        canConnection.Dispose()
        ' Every control on this page, with its row and column definitions, is removed before the
        ' page row itself.
        Dim PRoWS() As DataRow = _dataSet.Tables("S_Controls").Select("S_Pages='" & FGuid & "'")
        For pidx As Integer = 0 To PRoWS.Length - 1
            Dim CntGuid As String = PRoWS(pidx).Item("FGuid")
            Dim RRowS() As DataRow = _dataSet.Tables("S_Row").Select("S_Controls='" & CntGuid & "'")
            For ridx As Integer = 0 To RRowS.Length - 1
                RRowS(ridx).Delete()
            Next
            Dim CRowS() As DataRow = _dataSet.Tables("S_Col").Select("S_Controls='" & CntGuid & "'")
            For cidx As Integer = 0 To CRowS.Length - 1
                CRowS(cidx).Delete()
            Next
            PRoWS(pidx).Delete()
        Next
        ' Only DataSet rows are marked deleted here; the page and control deletions stay pending
        ' in the DataSet.
        _currentPageRow.Delete()
    End Sub
    ''' <summary>
    ''' 保存页面设置
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SavePages()
        Try
            Dim pdoc As hjxPrinter.Document = New hjxPrinter.DocumentClass
            Dim pageSetup As hjxPrinter.Page
            Dim currentPageNumber As Integer = 1
            ' Pages are visited in FPage order, so the document's page list built by AddPage lines
            ' up with the sorted rows. The second loop relies on the same order to read the pages
            ' back.
            For pageIndex As Integer = 0 To _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1
                Dim pageRow As DataRow = _dataSet.Tables("S_Pages").Select("", "FPage")(pageIndex)
                ' currentPageNumber holds the 1-based position of the current page, matching the 1-based
                ' Pages(pageIndex + 1) used below. If no row matches, it stays 1.
                If pageRow.Item("FGuid") = _currentPageRow.Item("FGuid") Then
                    currentPageNumber = pageIndex + 1
                End If
                pageSetup = New hjxPrinter.PageClass
                pageSetup.ID = CInt(AppHelpers.ToDoubleOrZero(pageRow.Item("FPage")))
                pageSetup.PaperName = pageRow.Item("FPaperName")
                pageSetup.PaperSize = pageRow.Item("FSize")
                ' Stored sizes and margins are pixels at the form's Scale; they are converted to
                ' millimetres and rounded to whole numbers for the printer page.
                pageSetup.PaperWidth = Math.Round(AppHelpers.PixelsToMillimeters(CLng(pageRow.Item("FWidth")), CShort(Scale)))
                pageSetup.PaperHeight = Math.Round(AppHelpers.PixelsToMillimeters(CLng(pageRow.Item("FHeight")), CShort(Scale)))
                pageSetup.PaperTop = Math.Round(AppHelpers.PixelsToMillimeters(CLng(AppHelpers.ToDoubleOrZero(pageRow.Item("FTop"))), CShort(Scale)))
                pageSetup.PaperLeft = Math.Round(AppHelpers.PixelsToMillimeters(CLng(AppHelpers.ToDoubleOrZero(pageRow.Item("FLeft"))), CShort(Scale)))
                ' Any stored orientation other than 2 is sent as 1, so a stored 0 or 3 becomes 1
                ' and only 2 stays 2.
                pageSetup.Orientation = CByte(IIf(AppHelpers.ToDoubleOrZero(pageRow.Item("FOrientation")) <> 2, 1, 2))
                pageSetup.DeviceName = AppHelpers.ToStringOrEmpty(pageRow.Item("FDeviceName"))
                pdoc.AddPage(pageSetup)
            Next
            ' PageSetting receives the 1-based number of the page being edited. Afterwards every
            ' page's settings are copied back from pdoc, not just the current page's.
            pdoc.PageSetting(currentPageNumber)
            For pageIndex As Integer = 0 To _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1
                Dim rwPage As DataRow = _dataSet.Tables("S_Pages").Select("", "FPage")(pageIndex)
                Dim pdPage As hjxPrinter.Page = pdoc.Pages(pageIndex + 1)
                rwPage.BeginEdit()
                rwPage.Item("FPaperName") = pdPage.PaperName
                rwPage.Item("FSize") = pdPage.PaperSize
                ' Millimetre values are turned back into pixels at the current Scale. The outgoing
                ' values were rounded, so a round trip can shift a stored pixel size slightly.
                rwPage.Item("FWidth") = AppHelpers.MillimetersToPixels(pdPage.PaperWidth, CShort(Scale))
                rwPage.Item("FHeight") = AppHelpers.MillimetersToPixels(pdPage.PaperHeight, CShort(Scale))
                rwPage.Item("FTop") = AppHelpers.MillimetersToPixels(pdPage.PaperTop, CShort(Scale))
                rwPage.Item("FLeft") = AppHelpers.MillimetersToPixels(pdPage.PaperLeft, CShort(Scale))
                rwPage.Item("FOrientation") = pdPage.Orientation
                rwPage.Item("FDeviceName") = pdPage.DeviceName
                rwPage.EndEdit()
            Next

            ' The current page's background is reloaded after its row has been rewritten.
            LoadPageBackground(_currentPageRow.Item("FGuid"))
        Catch exp As Exception
            AppHelpers.ShowMessage(exp.Message, exp.StackTrace)
        End Try
        ' _isDirty is set even when an exception was caught above.
        _isDirty = True
    End Sub
    ''' <summary>
    ''' 执行工具栏命令
    ''' </summary>
    ''' <param name="F_Name">命令名称</param>
    Private Sub ExecuteCommand(ByVal F_Name As String)
        Try
            Dim Strguid As String
            Select Case F_Name
                Case "Issuance"
                    If PublishBill() = True Then
                        MsgBox("发布成功", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    Else
                        MsgBox("发布失败", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    End If
                Case "PageSet"
                    SavePages()
                Case "SaveXml"
                    ExportXml()
                Case "SaveAs"
                    SaveAs()
                Case "Save"
                    If SaveBill() = True Then
                        MsgBox("保存成功", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    Else
                        MsgBox("保存失败", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    End If
                Case "Open"
                    ShowOpenDialog()
                Case "PageDel"
                    ' The last remaining page cannot be deleted.
                    If _dataSet.Tables("S_Pages").Select("", "FPage").Length <= 1 Then
                        MsgBox("至少需要一页", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                        Return
                    End If
                    ' If the last page in FPage order is deleted, _currentPage moves back one so
                    ' it still indexes a row; otherwise it keeps its value and now points at the
                    ' page that followed. For example, with 3 pages and _currentPage = 2, it
                    ' becomes 1 of the 2 remaining pages, since Select skips deleted rows.
                    If _currentPage = _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1 Then
                        DeletePage()
                        _currentPage -= 1
                    Else
                        DeletePage()
                    End If
                    Strguid = _dataSet.Tables("S_Pages").Select("", "FPage")(_currentPage).Item("FGuid")
                    LoadPageBackground(Strguid)
                Case "PageF"
                    If _currentPage = 0 Then Exit Sub
                    ' BindTables runs while the page being left is still current, before
                    ' _currentPage changes.
                    BindTables()
                    _currentPage = 0
                    Strguid = _dataSet.Tables("S_Pages").Select("", "FPage")(_currentPage).Item("FGuid")
                    LoadPageBackground(Strguid)
                Case "PageP"
                    If _currentPage <= 0 Then Exit Sub
                    BindTables()
                    _currentPage -= 1
                    Strguid = _dataSet.Tables("S_Pages").Select("", "FPage")(_currentPage).Item("FGuid")
                    LoadPageBackground(Strguid)
                Case "PageN"
                    ' Moving past the last sorted page is ignored, just as PageP ignores moving
                    ' before index 0.
                    If _currentPage >= _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1 Then Exit Sub
                    BindTables()
                    _currentPage += 1
                    Strguid = _dataSet.Tables("S_Pages").Select("", "FPage")(_currentPage).Item("FGuid")
                    '绑定数据
                    LoadPageBackground(Strguid)
                Case "PageL"
                    If _currentPage = _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1 Then Exit Sub
                    BindTables()
                    _currentPage = _dataSet.Tables("S_Pages").Select("", "FPage").Length - 1
                    Strguid = _dataSet.Tables("S_Pages").Select("", "FPage")(_currentPage).Item("FGuid")
                    LoadPageBackground(Strguid)
                Case "PageAdd"
                    BindTables()
                    AddPage()
                Case "BackImage"
                    ChooseBackgroundImage()
                Case "New"
                    ' OpenFile runs only when NewFile returns True.
                    If NewFile() = False Then Exit Sub
                    OpenFile()
                Case "AlignLeft"
                    AlignLeft()
                Case "AlignTop"
                    AlignTop()
                Case "AlignCenter"
                    CenterHorizontally()
                Case "AlignRight"
                    AlignRight()
                Case "AlignMiddle"
                    CenterVertically()
                Case "AlignBottom"
                    AlignBottom()
                Case "SameAll"
                    MatchSize()
                Case "SameHeight"
                    MatchHeight()
                Case "SameWidth"
                    MatchWidth()
                Case "HSpaceSame"
                    DistributeHorizontally()
                Case "HSpaceRemove"
                    TileHorizontally()
                Case "VSpaceSame"
                    SpaceVertically()
                Case "VSpaceRemove"
                    StackVertically()
                Case "ImageEdit"
                    Dim Gp As Graphics
                    Dim Strguid1 As String
                    ' The edited image is cloned into _backImage and painted over a white fill on
                    ' pctBack's image, which is then kept as _backBitmap. The edited image is
                    ' saved for the current page.
                    _backImage = EditImagefun.ImageEdit(_backImage).Clone
                    Gp = Graphics.FromImage(pctBack.Image)
                    Gp.FillRectangle(Brushes.White, 0, 0, pctBack.Width, pctBack.Height)
                    Gp.DrawImage(_backImage, 0, 0)
                    Gp.Dispose()
                    _backBitmap = pctBack.Image
                    pctBack.Refresh()
                    Strguid1 = _currentPageRow.Item("FGuid")
                    SaveBackgroundImage(Strguid1, _backImage)
                Case "Exit"
                    Me.Close()
            End Select
        Catch exp As Exception
            AppHelpers.ShowMessage(exp.Message, exp.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' 垂直紧靠排列
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StackVertically()
        ' Runs only when _tableList holds at least two entries.
        If _tableList.Count > 1 Then
            Dim dtLayout As DataTable = CaptureLayout()
            ' The CaptureLayout rows are sorted by FTop. The topmost control keeps its top and
            ' each next control starts at the previous one's bottom. For example, tops 10, 50 and
            ' 120 with heights 20, 30 and 15 become 10, 30 and 60.
            dtLayout.DefaultView.Sort = "FTop"
            Dim layoutRow As DataRowView = dtLayout.DefaultView.Item(0)
            Dim Top As Integer = layoutRow.Item("FTop")
            Dim Ctl As Control
            For i As Integer = 0 To dtLayout.DefaultView.Count - 1
                layoutRow = dtLayout.DefaultView.Item(i)
                Dim CtlName As String = layoutRow.Item("FName")
                Ctl = Tables(CtlName)
                Ctl.Top = Top
                Top = Top + Ctl.Height
                ' The resize handles are moved to follow each repositioned control.
                PositionResizeHandles(Ctl)
            Next
        End If
    End Sub
    ''' <summary>
    ''' 垂直间距相同
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SpaceVertically()
        If _tableList.Count > 1 Then
            Dim dtLayout As DataTable = CaptureLayout()
            Dim Ctl As Control
            Dim row As DataRow
            Dim totalHeight As Integer
            ' The first row in FBottom Desc order holds the lowest bottom edge. The span from the
            ' highest top down to this edge stays fixed.
            dtLayout.DefaultView.Sort = "FBottom Desc"
            Dim layoutRow As DataRowView = dtLayout.DefaultView.Item(0)
            Dim Bottom As Integer = layoutRow.Item("FBottom")

            dtLayout.DefaultView.Sort = "FTop"
            layoutRow = dtLayout.DefaultView.Item(0)

            Dim iTop As Integer = layoutRow.Item("FTop")
            For i As Integer = 0 To dtLayout.Rows.Count - 1
                row = dtLayout.Rows(i)
                totalHeight = totalHeight + row.Item("FHeight")
            Next
            ' The free space in the span is shared across count minus one gaps. For example, top
            ' 0, bottom 200 and heights 40, 40, 40 give (200 - 0 - 120) / 2 = 40, so the tops
            ' become 0, 80 and 160. Assigning the quotient to an Integer rounds it.
            Dim gap As Integer = (Bottom - iTop - totalHeight) / (dtLayout.Rows.Count - 1)
            ' When the heights add up to more than the span, the gap would be negative; the
            ' controls are then stacked edge to edge instead.
            If gap < 0 Then gap = 0
            ' The view is still sorted by FTop, so controls are placed from top to bottom.
            For i As Integer = 0 To dtLayout.DefaultView.Count - 1
                layoutRow = dtLayout.DefaultView.Item(i)
                Dim CtlName As String = layoutRow.Item("FName")
                Ctl = Tables(CtlName)
                Ctl.Top = iTop
                iTop += (Ctl.Height + gap)
                PositionResizeHandles(Ctl)
            Next
        End If
    End Sub
End Class
End Namespace

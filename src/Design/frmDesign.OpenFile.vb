Imports System.Data.SqlClient

Imports ClassLib.Public
Imports ClassLib.ValidateFunc
Imports ClassLib.DataConverter
Imports ClassLib.DBUtility
Imports ClassLib.ComFunction
Imports CommonClass
Imports BillControls

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens FileName: a new connection on it, the bill's tables, its name and code from the file
    ''' name, and its first page, or a new page when it has none. An empty FileName opens nothing.
    ''' </summary>
    Private Sub OpenFile()
        ' Nothing is opened and no state changes when FileName is empty, so a previous connection
        ' and data set stay in place.
        If FileName = "" Then Exit Sub
        _connection = New CommonClass.Connection(FileName)
        ' These are the tables that LoadPageTables, LoadCell and LoadPageBackground later read
        ' from _dataSet.
        _dataSet = _connection.GetDataSet("S_Ini", "S_Pages", "S_Controls", "S_Row", "S_Col", "S_Class", "S_ClassField")
        ' The bill's name, code and id all get the same base name of the file.
        _billName = GetFileBaseName()
        _billCode = _billName
        _billId = _billName
        If EditToDesignName = "" Then Me.Text = "单据设计器-" & FileName
        ' AddPage sets _currentPage again, to the index of the page it adds.
        _currentPage = 0
        If _dataSet.Tables("S_Pages").Rows.Count = 0 Then
            AddPage()
        Else
            ' Pages are sorted by FPage, so the page with the lowest number opens first and
            ' matches _currentPage = 0.
            LoadPageBackground(_dataSet.Tables("S_Pages").Select("", "FPage")(0).Item("FGuid"))
        End If
        ' Cleared last, so a freshly opened file counts as unchanged even when AddPage has just
        ' added a page row.
        _isDirty = False
    End Sub

    ''' <summary>
    ''' Builds the tables of one page from S_Controls, S_Row and S_Col, the reverse of
    ''' BillLayoutSerializer.SavePageLayout.
    ''' </summary>
    Private Sub LoadPageTables(ByVal pageGuid As String)
        Dim ctlRow, cellRow As DataRow
        Dim classRows() As DataRow
        Dim t As Table
        For Each ctlRow In _dataSet.Tables("S_Controls").Select("S_Pages='" & pageGuid & "'")
            t = New Table
            t.ID = ctlRow("FGuid")
            t.TableID = ctlRow("S_Class")
            classRows = _dataSet.Tables("S_Class").Select("FGuid='" & t.TableID & "'")
            ' When no S_Class row matches, TableName and TableCaption keep the Table's own
            ' defaults.
            If classRows.Length > 0 Then
                t.TableName = classRows(0)("FCode")
                t.TableCaption = classRows(0)("FName")
            End If
            t.Tag = CreateLabels(t, ctlRow("FType"))
            t.BackColor = Color.FromArgb(ctlRow("FBackColor"))
            ' FTabIndex is stored scaled down. For example, a stored 2 gives 2 * 9 + 2 = 20.
            t.TabIndex = CInt(ctlRow("FTabIndex") * 9 + 2)
            t.Transparency = ctlRow("FTransparency")
            t.Visible = ctlRow("FVisible")
            t.AllowEdit = ctlRow("FAllowEdit")
            t.IsPrint = ctlRow("FIsPrint")
            t.IsLock = ctlRow("FIsLock")
            t.Location = New Point(ctlRow("FLeft"), ctlRow("FTop"))
            t.Size = New Size(ctlRow("FWidth"), ctlRow("FHeight"))
            ' Sorting by FIndex adds rows, and below columns, in their stored order.
            For Each cellRow In _dataSet.Tables("S_Row").Select("S_Controls='" & t.ID & "'", "FIndex")
                Dim newRow As New TableRow
                newRow.Top = cellRow("FTop")
                newRow.Height = cellRow("FHeight")
                newRow.AlignV = cellRow("FAlignV")
                newRow.SplitRow = cellRow("FSplitRow")
                LoadCell(newRow, cellRow, _dataSet.Tables("S_Row"))
                t.TableRows.Add(newRow)
            Next
            For Each cellRow In _dataSet.Tables("S_Col").Select("S_Controls='" & t.ID & "'", "FIndex")
                Dim newCol As New TableCol
                newCol.Left = cellRow("FLeft")
                newCol.Width = cellRow("FWidth")
                newCol.AlignH = cellRow("FAlignH")
                newCol.SplitCol = cellRow("FSplitCol")
                LoadCell(newCol, cellRow, _dataSet.Tables("S_Col"))
                t.TableCols.Add(newCol)
            Next
            ' The table draws over _backBitmap, so the background must be loaded before this sub
            ' runs, as LoadPageBackground does.
            t.ParentBitmap = _backBitmap
            ' Names run "1", "2", … in load order, because Tables is cleared for each page.
            ' SelectControl and HandleControlClick match tables by this Name.
            t.Name = CStr(Tables.Count + 1)
            pctBack.Controls.Add(t)
            Tables.Add(t)
            ' Each table loaded later ends up above the earlier ones.
            t.BringToFront()
        Next
    End Sub

    ''' <summary>The members a row and a column share, read from its S_Row or S_Col row.</summary>
    Private Sub LoadCell(ByVal cell As Object, ByVal cellRow As DataRow, ByVal cellTable As DataTable)
        ' LoadFieldInfo can give Nothing. In that case the field members are left unchanged below.
        Dim fieldInfo As Hashtable = LoadFieldInfo(cellTable, cellRow("FGuid"))
        ' cell is typed Object, so these members are resolved at run time and it works for both
        ' TableRow and TableCol.
        cell.ID = cellRow("FGuid")
        cell.Format = AppHelpers.ToStringOrEmpty(cellRow("FFormat"))
        cell.Para = AppHelpers.ToStringOrEmpty(cellRow("FPara"))
        cell.Pre = AppHelpers.ToStringOrEmpty(cellRow("FPre"))
        cell.Suf = AppHelpers.ToStringOrEmpty(cellRow("FSuf"))
        cell.FontName = AppHelpers.ToStringOrEmpty(cellRow("FFontName"))
        ' Only the text fields go through ToStringOrEmpty. The numeric, flag and colour fields are
        ' converted directly, so a DBNull in them throws.
        cell.FontSize = CSng(cellRow("FFontSize"))
        cell.FontUnderline = cellRow("FFontUnderline")
        cell.FontStrikethrough = cellRow("FFontStrikethrough")
        cell.FontBold = cellRow("FFontBold")
        cell.FontItalic = cellRow("FFontItalic")
        ' Colours are stored as ARGB integers.
        cell.FontColor = Color.FromArgb(cellRow("FFontColor"))
        cell.WordWrap = cellRow("FWordWrap")
        If Not fieldInfo Is Nothing Then
            cell.FieldID = fieldInfo("FieldID")
            cell.FieldName = fieldInfo("FieldName")
            cell.FieldCaption = fieldInfo("FieldCaption")
        End If
    End Sub

    ''' <summary>
    ''' Adds c to the selected tables, once, matched by Name, and makes it the active one.
    ''' </summary>
    Private Sub SelectControl(ByVal c As Control)
        Dim i As Integer
        ' Collection indexes start at 1. With no match the loop ends with i = Count + 1, which the
        ' next line tests.
        For i = 1 To _tableList.Count
            If CType(_tableList(i), Control).Name = c.Name Then Exit For
        Next
        If i > _tableList.Count Then _tableList.Add(c)
        ' The active control and handles are updated even when c was already selected.
        Tables.ActiveControl = c
        PositionResizeHandles(c)
    End Sub

    ''' <summary>
    ''' 选中标记上色: colours the handles of table c blue.
    ''' </summary>
    Private Sub ColorTitle(ByVal c As Control)
        ' The Tag must be a Hashtable whose "Labels" entry holds the table's Labels, as
        ' CreateLabels builds at load. Those labels are indexed from 0.
        Dim tableLabels As Labels = CType(c.Tag, Hashtable)("Labels")
        For i As Integer = 0 To tableLabels.Count - 1
            tableLabels(i).BackColor = Color.Blue
        Next
    End Sub

End Class
End Namespace

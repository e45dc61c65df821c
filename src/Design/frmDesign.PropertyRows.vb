' Fills the designer's property table _f4Table with one row per editable property, grouped by
' FType into BaseInfo, RowInfo, ColInfo, RowColInfo and CellInfo entries. It also creates the
' hidden button and combo box that live inside F4Grid. InitializeGrid has to run before
' UpdateRowValue, because UpdateRowValue only changes rows that already exist and never adds one.
' Each seeded row gets only its type, indexes, key and caption here. The value, value caption and
' visibility columns are written later, row by row, through UpdateRowValue, which finds a row by
' the pair of FType and FKey.
Imports System.Data.SqlClient
Imports System.data
Imports ClassLib.ValueConvert
Imports ClassLib.DataConvert
Imports BillControls
Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    '获取或设置按F4按钮
    '获取或设置按F4下拉列表

    Private Sub InitializeGrid()
        ' One DataRow variable is reused for every property, and each block gives it a fresh row
        ' from NewRow, so no row is modified again after it has been added.
        Dim drNew As DataRow
        ' Everything, including the creation of the editor controls, is inside one Try. An
        ' exception in any block therefore stops the remaining rows from being added and leaves
        ' F4Button and F4ComboBox unassigned.
        Try
            '添加栏目
            drNew = _f4Table.NewRow
            ' BeginEdit and EndEdit bracket the field writes, so the row's values are committed as
            ' one edit before the row is added.
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            ' Every row seeded here gets -1 for both FRowIndex and FColIndex, a value no
            ' zero-based index takes, so none of these rows points at a specific grid row or
            ' column when created.
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "S_Class"
            drNew.Item("FKeyCaption") = "数据表"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            ' S_ClassField is filed under RowColInfo rather than BaseInfo, so a lookup for it
            ' through UpdateRowValue must pass "RowColInfo" as the type.
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "S_ClassField"
            drNew.Item("FKeyCaption") = "字段名"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FTabIndex"
            drNew.Item("FKeyCaption") = "顺序"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FTransparency"
            drNew.Item("FKeyCaption") = "透明度"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FAllowEdit"
            drNew.Item("FKeyCaption") = "可编辑"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FIsPrint"
            drNew.Item("FKeyCaption") = "可打印"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FIsLock"
            drNew.Item("FKeyCaption") = "锁定"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FLeft"
            drNew.Item("FKeyCaption") = "左"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FTop"
            drNew.Item("FKeyCaption") = "顶"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            ' FWidth appears here under BaseInfo and again under ColInfo further down; only the
            ' FType value tells the two rows apart.
            drNew.Item("FKey") = "FWidth"
            drNew.Item("FKeyCaption") = "宽"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            ' FHeight likewise repeats under RowInfo. For example, UpdateRowValue("RowInfo",
            ' "FHeight", "20", "20") builds the filter FType='RowInfo' and FKey='FHeight', which
            ' matches the row-height entry below and leaves this BaseInfo row unchanged.
            drNew.Item("FKey") = "FHeight"
            drNew.Item("FKeyCaption") = "高"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            ' The seeded set is fixed: one RowInfo group and one ColInfo group are added whatever
            ' FRowCount and FColCount later hold, since nothing here reads those values.
            drNew.Item("FKey") = "FRowCount"
            drNew.Item("FKeyCaption") = "行数"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "BaseInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FColCount"
            drNew.Item("FKeyCaption") = "列数"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FHeight"
            drNew.Item("FKeyCaption") = "行高"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FAlignV"
            drNew.Item("FKeyCaption") = "上下对齐"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FSplitRow"
            drNew.Item("FKeyCaption") = "行拆分"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "ColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FWidth"
            drNew.Item("FKeyCaption") = "列宽"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "ColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FAlignH"
            drNew.Item("FKeyCaption") = "左右对齐"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "ColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FSplitCol"
            drNew.Item("FKeyCaption") = "列拆分"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            ' Table order is the order of the Add calls, not grouping by FType, so the RowColInfo
            ' entries from here to FWordWrap are separated from the S_ClassField row of the same
            ' type seeded second.
            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFormat"
            drNew.Item("FKeyCaption") = "格式"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FPara"
            drNew.Item("FKeyCaption") = "格式参数"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FPre"
            drNew.Item("FKeyCaption") = "前缀"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FSuf"
            drNew.Item("FKeyCaption") = "后缀"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontName"
            drNew.Item("FKeyCaption") = "字体"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontSize"
            drNew.Item("FKeyCaption") = "字号"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontBold"
            drNew.Item("FKeyCaption") = "粗体"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontItalic"
            drNew.Item("FKeyCaption") = "斜体"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontUnderline"
            drNew.Item("FKeyCaption") = "下划线"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FFontStrikethrough"
            drNew.Item("FKeyCaption") = "删除线"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)


            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "RowColInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FWordWrap"
            drNew.Item("FKeyCaption") = "自动换行"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            '合并
            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            ' The two CellInfo rows are the only rows of that type and are added last, after all
            ' row and column settings.
            drNew.Item("FType") = "CellInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FSpanRow"
            drNew.Item("FKeyCaption") = "跨行"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            drNew = _f4Table.NewRow
            drNew.BeginEdit()
            drNew.Item("FType") = "CellInfo"
            drNew.Item("FRowIndex") = -1
            drNew.Item("FColIndex") = -1
            drNew.Item("FKey") = "FSpanCol"
            drNew.Item("FKeyCaption") = "跨列"
            drNew.EndEdit()
            _f4Table.Rows.Add(drNew)

            ' The button is created once, hidden, and added to F4Grid's Controls, so it is drawn
            ' over the grid in the grid's own coordinates. Nothing in this method positions it or
            ' sets Visible to True.
            F4Button = New Button
            F4Button.Text = "*"
            ' Copying lblNote's BackColor needs lblNote to exist already, so this method depends
            ' on the form's own controls being created first. If lblNote were Nothing, the
            ' exception would land in the Catch below and the combo box would never be created.
            F4Button.BackColor = lblNote.BackColor
            F4Button.FlatStyle = FlatStyle.Popup
            F4Button.Size = New Size(18, 19)
            F4Button.Visible = False
            Me.F4Grid.Controls.Add(F4Button)


            ' The combo box follows the same pattern: hidden, empty text and parented to F4Grid.
            ' No items are added here, so its list starts empty.
            F4ComboBox = New ComboBox
            F4ComboBox.Text = ""
            F4ComboBox.Size = New Size(107, 20)
            F4ComboBox.Visible = False
            Me.F4Grid.Controls.Add(F4ComboBox)

        Catch ex As Exception
            ' The message and stack trace are shown and the method then returns normally, so a
            ' caller cannot tell from the return that seeding stopped partway.
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a value, its caption and a visibility flag into the property row whose FType equals
    ''' propertyType and whose FKey equals key. Both are needed because FKey alone is not unique: FHeight and
    ''' FWidth each occur under two types.
    ''' </summary>
    Private Sub UpdateRowValue(ByVal propertyType As String, _
                   ByVal key As String, _
                   ByVal value As String, _
                   ByVal caption As String, _
                   Optional ByVal visible As Boolean = True)
        Dim r As DataRow()
        Dim drNew As DataRow
        ' Single quotes are doubled because DataTable.Select takes string literals in single
        ' quotes. An unescaped quote in propertyType or key would end the literal early and break the
        ' filter expression.
        r = _f4Table.Select("FType='" & Replace(propertyType, "'", "''") & "' and FKey='" & Replace(key, "'", "''") & "'")
        ' When nothing matches, nothing is written and no row is created, so a type and key pair
        ' that InitializeGrid never seeded is silently ignored. The same happens to a call made
        ' before InitializeGrid. For example, a key of a'b reaches the filter as 'a''b' and simply
        ' finds no row.
        If r.Length <= 0 Then
            Exit Sub
        End If
        ' Only the first match is updated. InitializeGrid adds each FType and FKey pair once, so
        ' at most one row matches a seeded pair.
        drNew = r(0)
        drNew.BeginEdit()
        ' value and caption are written as passed, without conversion or checks, into two separate
        ' columns, so the stored value and the caption shown with it can differ.
        drNew.Item("FValue") = value
        ' visible is optional and defaults to True, so callers that leave it out mark the row visible.
        drNew.Item("FVisible") = visible
        drNew.Item("FValueCaption") = caption
        ' This method catches no exceptions, so a failure while writing any of the three fields
        ' reaches the caller, unlike InitializeGrid, which shows its errors in a message.
        drNew.EndEdit()
    End Sub

End Class
End Namespace

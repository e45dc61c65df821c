' Drives the in-place editors of the F4Grid property grid. Column 0 of each grid row holds a
' property name and column 1 its value. When the current cell changes, ShowCellEditor lays
' F4ComboBox or F4Button over the value cell. F4Button's click opens a row/column dialog or a
' field picker for Tables.ActiveControl. The key handlers filter typing, and all the handlers
' share the _editStarted, _isEditing and _isDirty flags with the rest of the form, so
' EditTableLayout relies on ShowCellEditor having shown the button for the current row first.
Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses an editor from the property name in column 0 and places it over the value cell in
    ''' column 1. It resets _editStarted so that FilterKeyPress can record the first key it accepts
    ''' for the new row.
    ''' </summary>
    Private Sub ShowCellEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles F4Grid.CurrentCellChanged
        Try
            Dim dr() As DataRow
            Dim fm As EnumFormat
            Dim myCol As Microsoft.VisualBasic.Collection
            Dim i As Integer
            Dim myCol2 As Microsoft.VisualBasic.Collection
            Dim j As Integer
            Dim formatText As String
            Dim value As Object

            _editStarted = False
            Dim nRowIndex As Integer = F4Grid.CurrentRowIndex
            ' A CurrentRowIndex of -1 means there is no current row, so no editor is placed.
            If nRowIndex = -1 Then
                Return
            End If
            F4Grid.Focus()
            Select Case CStr(F4Grid.Item(nRowIndex, 0))
                Case "数据表"
                    _isEditing = False
                    Me.F4Button.Visible = False
                    Me.F4ComboBox.Visible = False
                ' These rows are edited through a dialog, so only the button is shown, 18 pixels
                ' in from the right edge of the value cell (a cell whose Right is 200 puts it at X
                ' 182).
                Case "字段名", "行数", "列数"
                    F4ComboBox.Visible = False
                    Me.F4Button.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).Right - 18, F4Grid.GetCellBounds(nRowIndex, 1).Y)
                    Me.F4Button.Visible = True
                ' Each of these rows is a two-choice flag. Setting Text to the cell's value shows
                ' the current choice, and the combo sits one pixel above the cell top to line up
                ' with it.
                Case "可编辑", "自动换行", "粗体", "下划线", "斜体", "删除线", "锁定", "可打印"
                    Me.F4Button.Visible = False
                    F4ComboBox.Items.Clear()
                    F4ComboBox.Items.Add("是")
                    F4ComboBox.Items.Add("否")
                    F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    F4ComboBox.Visible = True
                Case "上下对齐"
                    F4Button.Visible = False
                    F4ComboBox.Items.Clear()
                    F4ComboBox.Items.Add("顶部对齐")
                    F4ComboBox.Items.Add("居中")
                    F4ComboBox.Items.Add("底部对齐")
                    F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    F4ComboBox.Visible = True
                Case "左右对齐"
                    F4Button.Visible = False
                    F4ComboBox.Items.Clear()
                    F4ComboBox.Items.Add("左对齐")
                    F4ComboBox.Items.Add("居中")
                    F4ComboBox.Items.Add("右对齐")
                    F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    F4ComboBox.Visible = True
                Case "字体"
                    Me.F4Button.Visible = False
                    BillLayoutSerializer.FillFontNames(F4ComboBox)
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                    F4ComboBox.Visible = True
                Case "格式"
                    F4ComboBox.Items.Clear()
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    ' A ColsBox binds its field through its first row, other tables through their
                    ' first column.
                    Dim controlTag As Hashtable = CType(Tables.ActiveControl.Tag, Hashtable)
                    Dim fid As String = If(controlTag("ControlType") = "ColsBox", Tables.ActiveControl.TableRows(1).FieldID, Tables.ActiveControl.TableCols(1).FieldID)
                    dr = _dataSet.Tables("S_ClassField").Select("FGuid='" & fid & "'")
                    If dr.Length > 0 Then
                        ' A ColsBox is offered the Whole set of formats and other tables the All
                        ' set.
                        fm = CType(IIf(controlTag("ControlType") = "ColsBox", EnumFormat.Whole, EnumFormat.All), EnumFormat)
                        value = dr(0)("FFieldType")
                        ' The format list depends on the bound field's FFieldType. Types 2 and 3
                        ' get number formats and 4 and 5 get date formats; any other type gets no
                        ' editor and ends editing.
                        Select Case value
                            Case 2, 3
                                myCol = AppHelpers.GetNumberFormatItems(fm)
                                ' Microsoft.VisualBasic.Collection is 1-based, so the loop runs
                                ' from 1 to Count inclusive.
                                For i = 1 To myCol.Count
                                    F4ComboBox.Items.Add(myCol.Item(i))
                                Next
                                F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                                Me.F4Button.Visible = False
                                F4ComboBox.Visible = True
                            Case 4, 5
                                myCol2 = AppHelpers.GetDateFormatItems(fm)
                                For j = 1 To myCol2.Count
                                    F4ComboBox.Items.Add(myCol2.Item(j))
                                Next
                                F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                                Me.F4Button.Visible = False
                                F4ComboBox.Visible = True
                            Case Else
                                _isEditing = False
                                Me.F4Button.Visible = False
                                Me.F4ComboBox.Visible = False
                        End Select
                    End If
                Case "格式参数"
                    F4ComboBox.Items.Clear()
                    F4ComboBox.Location = New Point(F4Grid.GetCellBounds(nRowIndex, 1).X, F4Grid.GetCellBounds(nRowIndex, 1).Y - 1)
                    ' The choices for 格式参数 depend on the value one row above. This assumes 格式 is
                    ' listed directly above it in the grid.
                    formatText = AppHelpers.ToStringOrEmpty(F4Grid.Item(nRowIndex - 1, 1))
                    Select Case formatText
                        ' Only these three formats take a padding choice, one of the thirteen
                        ' listed; any other format leaves the row without an editor.
                        Case "<数字大写>", "<人民币大写>", "<人民币大写(数字)>"
                            F4ComboBox.Items.Add("不补零")
                            F4ComboBox.Items.Add("个位补零")
                            F4ComboBox.Items.Add("十位补零")
                            F4ComboBox.Items.Add("百位补零")
                            F4ComboBox.Items.Add("千位补零")
                            F4ComboBox.Items.Add("万位补零")
                            F4ComboBox.Items.Add("十万位补零")
                            F4ComboBox.Items.Add("百万位补零")
                            F4ComboBox.Items.Add("千万位补零")
                            F4ComboBox.Items.Add("亿位补零")
                            F4ComboBox.Items.Add("十亿位补零")
                            F4ComboBox.Items.Add("百亿位补零")
                            F4ComboBox.Items.Add("千亿位补零")
                            F4ComboBox.Text = CStr(F4Grid.Item(nRowIndex, 1))
                            Me.F4Button.Visible = False
                            F4ComboBox.Visible = True
                        Case Else
                            _isEditing = False
                            Me.F4Button.Visible = False
                            Me.F4ComboBox.Visible = False
                    End Select
                Case Else
                    Me.F4ComboBox.Visible = False
                    Me.F4Button.Visible = False
            End Select
            ' Over the grid's own edit box, so that a click opens them.
            F4ComboBox.BringToFront()
            F4Button.BringToFront()
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the dialog for the row whose button was clicked. 列数 and 行数 open frmRowCol modally, with
    ''' RowCol set to "ColInfo" or "RowInfo". Afterwards the table is refreshed and
    ''' ShowTableProperties refills the grid, so the counts shown match what the dialog changed.
    ''' </summary>
    Private Sub EditTableLayout(ByVal sender As Object, ByVal e As System.EventArgs) Handles F4Button.Click
        Try
            Dim nRowIndex As Integer = F4Grid.CurrentRowIndex
            Select Case CStr(F4Grid.Item(nRowIndex, 0))
                Case "列数"
                    Dim rowColForm As frmRowCol = New frmRowCol
                    rowColForm.ds = _dataSet
                    rowColForm.cn = _connection
                    ' The dialog gets a copy of _f4Table rather than the table itself.
                    rowColForm.dtF4 = _f4Table.Copy
                    rowColForm.aTable = Tables.ActiveControl
                    rowColForm.RowCol = "ColInfo"
                    rowColForm.DPI = Scale
                    rowColForm.ShowDialog()
                    rowColForm.Dispose()
                    rowColForm = Nothing
                    Tables.ActiveControl.Refresh()
                    ShowTableProperties(Tables.ActiveControl)
                Case "行数"
                    Dim rowColForm As frmRowCol = New frmRowCol
                    rowColForm.ds = _dataSet
                    rowColForm.cn = _connection
                    rowColForm.dtF4 = _f4Table.Copy
                    rowColForm.DPI = Scale
                    rowColForm.aTable = Tables.ActiveControl
                    rowColForm.RowCol = "RowInfo"
                    rowColForm.ShowDialog()
                    rowColForm.Dispose()
                    rowColForm = Nothing
                    Tables.ActiveControl.Refresh()
                    ShowTableProperties(Tables.ActiveControl)
                Case "字段名"
                    Dim table As BillControls.Table = Tables.ActiveControl
                    Dim controlTag As Hashtable = CType(Tables.ActiveControl.Tag, Hashtable)
                    Dim controlType As String = CStr(controlTag("ControlType"))
                    ' With Ctrl held, the click clears the field binding on the first row
                    ' (ColsBox) or first column, along with the displayed caption, and no dialog
                    ' is opened.
                    If _modifierKeys = EnumShiftCtrlAlt.Ctrl Then
                        If controlType = "ColsBox" Then
                            table.TableRows(1).FieldID = ""
                            table.TableRows(1).FieldName = ""
                            table.TableRows(1).FieldCaption = ""
                        Else
                            table.TableCols(1).FieldID = ""
                            table.TableCols(1).FieldName = ""
                            table.TableCols(1).FieldCaption = ""
                        End If
                        F4TextBox.Text = ""
                        F4Grid.Item(nRowIndex, 1) = ""
                    Else
                        Dim fieldForm As frmField = New frmField
                        fieldForm.DataStore = _dataSet
                        fieldForm.DbConnection = _connection
                        fieldForm.TableID = table.TableID
                        fieldForm.TableName = table.TableName
                        fieldForm.TableCaption = table.TableCaption
                        ' A ColsBox binds through TableRows(1) and every other table through
                        ' TableCols(1), both here and when writing back below.
                        If controlType = "ColsBox" Then
                            fieldForm.FieldID = table.TableRows(1).FieldID
                            fieldForm.FieldCaption = table.TableRows(1).FieldCaption
                        Else
                            fieldForm.FieldID = table.TableCols(1).FieldID
                            fieldForm.FieldCaption = table.TableCols(1).FieldCaption
                        End If
                        fieldForm.ShowDialog()
                        ' The chosen field is written back only if the dialog reports Ok;
                        ' otherwise the old binding stays.
                        If fieldForm.Ok Then
                            If controlType = "ColsBox" Then
                                table.TableRows(1).FieldID = fieldForm.FieldID
                                table.TableRows(1).FieldName = fieldForm.FieldName
                                table.TableRows(1).FieldCaption = fieldForm.FieldCaption
                            Else
                                table.TableCols(1).FieldID = fieldForm.FieldID
                                table.TableCols(1).FieldName = fieldForm.FieldName
                                table.TableCols(1).FieldCaption = fieldForm.FieldCaption
                            End If
                            F4TextBox.Text = fieldForm.FieldCaption
                            F4Grid.Item(nRowIndex, 1) = fieldForm.FieldCaption
                        End If
                        fieldForm.Dispose()
                        fieldForm = Nothing
                    End If
            End Select
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
        ' The form is marked dirty after every click, even when a dialog was cancelled or an
        ' exception was shown.
        _isDirty = True
    End Sub

    ''' <summary>
    ''' The editors were placed using cell bounds taken at the last cell change. After a scroll they
    ''' would sit over the wrong cell, so they are hidden until the next cell change.
    ''' </summary>
    Private Sub HideEditors(ByVal sender As Object, ByVal e As System.EventArgs) Handles F4Grid.Scroll
        F4ComboBox.Visible = False
        Me.F4Button.Visible = False
    End Sub

    ''' <summary>
    ''' Every key is swallowed, so the combo's value can change only by picking from its list, yet
    ''' the form is still marked dirty.
    ''' </summary>
    Private Sub SuppressKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles F4ComboBox.KeyPress
        _isDirty = True
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Filters keys typed into F4TextBox by property. 格式 accepts any key, and 数据表, 格式参数, 行数 and 列数
    ''' accept none. The rows in the third group accept digits and backspace (code 8). The rows in
    ''' the fourth group also accept the period (code 46), so they can take decimal values.
    ''' Properties not listed are not filtered.
    ''' </summary>
    Private Sub FilterKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles F4TextBox.KeyPress
        _isDirty = True
        Try
            Dim nRowIndex As Integer = F4Grid.CurrentRowIndex

            Select Case CStr(F4Grid.Item(nRowIndex, 0))
                Case "格式"
                Case "数据表", "格式参数", "行数", "列数"
                    e.Handled = True
                Case "透明度", "顺序", "行拆分", "列拆分"
                    If Char.IsNumber(e.KeyChar) Or Asc(e.KeyChar) = 8 Then
                    Else
                        e.Handled = True
                    End If
                Case "左", "顶", "宽", "高", "字号"
                    If Char.IsNumber(e.KeyChar) Or Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 46 Then
                    Else
                        e.Handled = True
                    End If
            End Select
            ' _editStarted latches: once one key has been accepted since the last cell change it
            ' stays True. For example, a rejected letter followed by an accepted digit leaves it
            ' True, and a later rejected key does not clear it.
            _editStarted = CBool(IIf(_editStarted, True, Not e.Handled))
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

End Class
End Namespace

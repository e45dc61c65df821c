' Manages the table controls on the bill design surface: it creates a table where a rectangle
' (Shape) was drawn, gives it eight sizing handles, selects tables that touch a drawn rectangle,
' and shows or colours their handles. A toolbar click stores the pushed button in _pendingButton,
' and AddTableFromButton reads that button's Tag to decide what to build, then clears it. Every
' table keeps its handles in a hashtable held in its Tag under "Labels", and the form-level
' aLabels field is repointed at whichever handle set was touched last. The selected tables are
' kept in _tableList, which ClearSelection empties after hiding their handles. Key events keep
' _modifierKeys in step with the Shift, Alt and Ctrl keys.
Imports BillControls
Imports CommonClass


Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form



#Region "窗体级变量与常量"

#End Region

#Region "Labels状态改变"
    ''' <summary>
    ''' Colours the active table's handles blue and every other table's white. A null activeCtl
    ''' makes them all white. Tables whose Tag is not a handle hashtable are skipped. The active
    ''' table's handles are left in the form-level aLabels field, whose events resize it.
    ''' </summary>
    Private Sub SetLabelsFor(ByVal activeCtl As Control, ByVal showLabels As Boolean)
        Dim labelColor As Color
        Dim tableCtl As Control
        Dim tagTable As Hashtable
        Try
            Dim i As Integer
            ' _tableList is a VB Collection, so it is indexed from 1 to Count, not from 0.
            For i = 1 To _tableList.Count
                tableCtl = CType(_tableList(i), Control)
                tagTable = CType(tableCtl.Tag, Hashtable)
                If Not activeCtl Is Nothing Then
                    ' Matching is by Name rather than by reference, so the active table is
                    ' whichever listed table carries the same Name.
                    labelColor = IIf(activeCtl.Name = tableCtl.Name, Color.Blue, Color.White)
                Else
                    labelColor = Color.White
                End If
                If Not tagTable Is Nothing Then
                    aLabels = CType(tagTable("Labels"), Labels)
                    Dim j As Integer
                    For j = 0 To aLabels.Count - 1
                        aLabels(j).BackColor = labelColor
                        aLabels(j).Visible = showLabels
                        If showLabels Then
                            aLabels(j).BringToFront()
                        End If
                    Next
                End If
            Next
            ' This step is needed because the loop leaves aLabels on the last table it processed,
            ' not on the active one.
            If Not activeCtl Is Nothing AndAlso Not activeCtl.Tag Is Nothing Then aLabels = CType(activeCtl.Tag, Hashtable)("Labels")
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub
#End Region

    Private Sub OnControlBarButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbControl.ButtonClick
        Dim i As Integer
        Dim buttonKey As String
        Dim otherKey As String
        ' Every button is visited: the clicked one toggles and all others are unpushed, so at most
        ' one tool stays pushed. The menu item with the same key as the button's Tag mirrors each
        ' state, so every Tag must be a key in MenuItemA_D.
        For i = 0 To tbControl.Buttons.Count - 1
            If e.Button.Tag = tbControl.Buttons(i).Tag Then
                e.Button.Pushed = Not e.Button.Pushed '设置按钮状态
                If e.Button.Pushed Then
                    ' The pushed button stays pending until AddTableFromButton uses its Tag, and
                    ' the cross cursor shows that a drawing tool is active.
                    _pendingButton = e.Button
                    pnlBack.Cursor = Cursors.Cross
                Else
                    ' Clicking the pushed button again cancels the pending tool.
                    _pendingButton = Nothing
                End If
                buttonKey = CStr(e.Button.Tag)
                MenuItemA_D.Item(buttonKey).Checked = e.Button.Pushed
            Else
                '将上次的选中去掉
                tbControl.Buttons(i).Pushed = False
                otherKey = CStr(tbControl.Buttons(i).Tag)
                MenuItemA_D.Item(otherKey).Checked = False
            End If
        Next
    End Sub

#Region "创建Label(画线)"
    Private Function CreateLabels(ByVal ownerTable As Table, ByVal S_ControlType As String) As System.Collections.Hashtable
        Dim hsLabels As System.Collections.Hashtable
        Dim i As Integer
        hsLabels = New Hashtable
        ' Building a new handle set also makes it the current aLabels, so the table that is being
        ' created becomes the target of handle events.
        aLabels = New BillControls.Labels(pctBack)
        For i = 0 To 7
            aLabels.Add()
            aLabels(i).BringToFront()
            ' Each handle's Tag points back to its owning table, so a handle event can find the
            ' table it resizes.
            aLabels(i).Tag = ownerTable
        Next

        ' The cursors pair opposite handles: 0 and 7 use NW-SE, 1 and 6 use N-S, 2 and 5 use
        ' NE-SW, and 3 and 4 use W-E.
        aLabels(0).Cursor = Cursors.SizeNWSE
        aLabels(0).Name = "Labels(0)"
        aLabels(1).Cursor = Cursors.SizeNS
        aLabels(1).Name = "Labels(1)"
        aLabels(2).Cursor = Cursors.SizeNESW
        aLabels(2).Name = "Labels(2)"
        aLabels(3).Cursor = Cursors.SizeWE
        aLabels(3).Name = "Labels(3)"
        aLabels(4).Cursor = Cursors.SizeWE
        aLabels(4).Name = "Labels(4)"
        aLabels(5).Cursor = Cursors.SizeNESW
        aLabels(5).Name = "Labels(5)"
        aLabels(6).Cursor = Cursors.SizeNS
        aLabels(6).Name = "Labels(6)"
        aLabels(7).Cursor = Cursors.SizeNWSE
        aLabels(7).Name = "Labels(7)"

        ' SetLabelsFor reads the "Labels" key back when it colours and shows handles;
        ' "ControlType" stores the Tag of the button that made the table.
        hsLabels("Labels") = aLabels
        hsLabels("ControlType") = S_ControlType
        Return hsLabels
    End Function
#End Region

#Region "鼠标的坐标是否处在控件上"
    Private Sub RefreshTableSelection()
        Dim hitCount As Integer
        Dim ControlContainer As Control
        Dim CtlRect As Rectangle
        Try
            Dim SelectCtlRect As Rectangle
            ' The drawn rectangle is taken as it is now, and each visible table's bounds are
            ' tested against it.
            SelectCtlRect = New Rectangle(Shape.Location, Shape.Size)
            For i As Integer = 1 To Tables.Count
                ControlContainer = Tables(i)
                CtlRect = New Rectangle(ControlContainer.Location, ControlContainer.Size)
                If ControlContainer.Visible Then
                    If RectanglesOverlap(SelectCtlRect, CtlRect) Then
                        hitCount += 1
                        ' Each visible table that touches the rectangle is selected, so one drag
                        ' can select several tables.
                        SelectControl(ControlContainer)
                    End If
                End If
            Next
            ' Handles are shown for all selected tables, and only the active table's handles are
            ' blue.
            SetLabelsFor(Tables.ActiveControl, True)
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' True when rect1 and rect2 share any point, edges included: a corner of rect2 within rect1,
    ''' or rect1 inside or across rect2. Right is Left + Width, so with rect1 at Left 0, Width 10
    ''' and rect2 starting at Left 10, rect2 still counts as touching.
    ''' </summary>
    Private Function RectanglesOverlap(ByVal rect1 As Rectangle, ByVal rect2 As Rectangle) As Boolean
        Dim overlap As Boolean
        Dim left1, top1, right1, bottom1 As Integer
        Dim left2, top2, right2, bottom2 As Integer
        Try
            left1 = rect1.Left
            top1 = rect1.Top
            right1 = rect1.Right
            bottom1 = rect1.Bottom
            left2 = rect2.Left
            top2 = rect2.Top
            right2 = rect2.Right
            bottom2 = rect2.Bottom
            ' The first four branches test whether a corner of rect2 (top-left, bottom-left,
            ' bottom-right, top-right in that order) lies inside rect1, edges included.
            If left2 >= left1 And left2 <= right1 And (top2 >= top1 And top2 <= bottom1) Then
                overlap = True
            ElseIf left2 >= left1 And left2 <= right1 And (bottom2 >= top1 And bottom2 <= bottom1) Then
                overlap = True
            ElseIf right2 >= left1 And right2 <= right1 And (bottom2 >= top1 And bottom2 <= bottom1) Then
                overlap = True
            ElseIf right2 >= left1 And right2 <= right1 And (top2 >= top1 And top2 <= bottom1) Then
                overlap = True
            ElseIf left2 <= right1 And right2 >= left1 And top2 <= bottom1 And bottom2 >= top1 Then
                overlap = True
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
        ' If an exception occurs, overlap keeps its default of False.
        Return overlap
    End Function
#End Region

#Region " 创建控件时为其设置基本属性 "
    Private Sub AddTableFromButton()
        Dim fieldInfo As System.Collections.Hashtable
        Dim tableCaption As String
        Dim tableID As String
        Dim tableName As String
        Dim entryIndex As Integer
        Try
            Dim NewTable As Table
            Dim newCol As TableCol
            Dim newRow As TableRow
            Dim labelsInfo As System.Collections.Hashtable

            NewTable = New Table
            NewTable.ID = BillLayoutSerializer.GuidGenerator.NewGuid

            ' The button Tag picks the backing class: "Table" is an entry table, "Audit" is the
            ' footer, and any other Tag is the header.
            Select Case _pendingButton.Tag
                Case "Table"   '分录
                    ' The entry counter in the S_Ini table is raised and saved before the name
                    ' lookup, so each entry table gets a new number. For example, a stored Count
                    ' of 2 gives entryIndex 3, the caption 分录_3 and the name key EntryTable_3.
                    entryIndex = CInt(CDbl(BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "EntryTable", "Count", CStr(0))) + 1)
                    BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_Ini"), "EntryTable", "Count", entryIndex.ToString())
                    tableName = BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "TableName", "EntryTable_" & entryIndex, "")
                    tableCaption = "分录_" & entryIndex.ToString()
                    ' When no name is stored yet, one is built from _billCode and the index, saved
                    ' under TableName, and its class and field are created.
                    If tableName = "" Then
                        tableName = "Bill_" & _billCode & "_Entry_" & entryIndex.ToString()
                        BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_Ini"), "TableName", "EntryTable_" & entryIndex, tableName)
                        tableID = GetOrCreateClassGuid(tableName)
                        fieldInfo = BillLayoutSerializer.AddClassField(_connection, _dataSet, tableID, tableName, tableCaption)
                    Else
                        ' When a name is already stored, its class guid is reused.
                        tableID = GetOrCreateClassGuid(tableName)
                    End If

                Case "Audit"   '单据尾
                    tableName = BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "TableName", "FooterTable", "")
                    tableCaption = "单据尾"
                    If tableName = "" Then
                        tableName = "Bill_" & _billCode & "_Footer"
                        BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_Ini"), "TableName", "FooterTable", tableName)
                        tableID = GetOrCreateClassGuid(tableName)
                        fieldInfo = BillLayoutSerializer.AddClassField(_connection, _dataSet, tableID, tableName, tableCaption)
                    Else
                        tableID = GetOrCreateClassGuid(tableName)
                    End If

                Case Else      '单据头
                    tableName = BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "TableName", "HeaderTable", "")
                    tableCaption = "单据头"
                    If tableName = "" Then
                        tableName = "Bill_" & _billCode & "_Header"
                        BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_Ini"), "TableName", "HeaderTable", tableName)
                        tableID = GetOrCreateClassGuid(tableName)
                        fieldInfo = BillLayoutSerializer.AddClassField(_connection, _dataSet, tableID, tableName, tableCaption)
                    Else
                        tableID = GetOrCreateClassGuid(tableName)
                    End If
            End Select

            ' CreateLabels also makes these handles the current aLabels.
            labelsInfo = CreateLabels(NewTable, CStr(_pendingButton.Tag))
            ' The new table takes the drawn rectangle's position and size.
            NewTable.Location = Shape.Location
            NewTable.Size = Shape.Size
            NewTable.ParentBitmap = _backBitmap
            NewTable.Tag = labelsInfo
            ' The Name is taken before the table is added, so the first table is named "1".
            ' SetLabelsFor matches tables on this Name.
            NewTable.Name = CStr(Tables.Count + 1)
            pctBack.Controls.Add(NewTable)
            Tables.Add(NewTable)
            NewTable.Refresh()
            NewTable.BringToFront()
            NewTable.TableID = tableID
            NewTable.TableName = tableName
            NewTable.TableCaption = tableCaption
            ' The field information bound by the Select below always comes from this call.
            fieldInfo = BillLayoutSerializer.AddClassField(_connection, _dataSet, NewTable.TableID, NewTable.TableName, NewTable.TableCaption)

            newRow = New TableRow
            newRow.ID = BillLayoutSerializer.GuidGenerator.NewGuid
            newRow.Height = -1
            NewTable.TableRows.Add(newRow)

            newCol = New TableCol
            newCol.ID = BillLayoutSerializer.GuidGenerator.NewGuid
            newCol.Width = -1
            NewTable.TableCols.Add(newCol)

            ' The same Tag now sets the colour and binds the field: most types bind it to the
            ' first column, RowsBox and ColsBox bind it to the first row, and Audit gets neither.
            Select Case _pendingButton.Tag
                Case "TextBox"
                    NewTable.BackColor = Color.LightSkyBlue
                    NewTable.TableCols(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableCols(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableCols(1).FieldCaption = CStr(fieldInfo("FieldCaption"))

                Case "RowsBox"
                    NewTable.BackColor = Color.Aqua
                    NewTable.TableRows(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableRows(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableRows(1).FieldCaption = CStr(fieldInfo("FieldCaption"))

                Case "ColsBox"
                    NewTable.BackColor = Color.SeaGreen
                    NewTable.TableRows(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableRows(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableRows(1).FieldCaption = CStr(fieldInfo("FieldCaption"))

                Case "Table"
                    NewTable.BackColor = Color.Teal
                    NewTable.TableCols(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableCols(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableCols(1).FieldCaption = CStr(fieldInfo("FieldCaption"))

                Case "ImageBox"
                    NewTable.BackColor = Color.Olive
                    NewTable.TableCols(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableCols(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableCols(1).FieldCaption = CStr(fieldInfo("FieldCaption"))

                Case "Audit"

                Case "CheckBox"
                    NewTable.BackColor = Color.RosyBrown
                    NewTable.TableCols(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableCols(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableCols(1).FieldCaption = CStr(fieldInfo("FieldCaption"))
                    NewTable.TableCols(1).AlignH = StringAlignment.Center

                Case "PayPassword"
                    NewTable.BackColor = Color.Yellow
                    NewTable.TableCols(1).FieldID = CStr(fieldInfo("FieldID"))
                    NewTable.TableCols(1).FieldName = CStr(fieldInfo("FieldName"))
                    NewTable.TableCols(1).FieldCaption = CStr(fieldInfo("FieldCaption"))
            End Select

            ' The tool state is reset here (cursor, button, menu check and pending button), so the
            ' next drag on the surface does not create another table.
            pnlBack.Cursor = Cursors.Default
            _pendingButton.Pushed = False
            MenuItemA_D.Item(_pendingButton.Tag).Checked = False
            _pendingButton = Nothing
            ' The last item in Tables is the table just added.
            SelectControl(Tables(Tables.Count))
            ShowTableProperties(NewTable)
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
        ' The form is marked dirty after the Try block, so this also happens after a caught
        ' failure.
        _isDirty = True
    End Sub

    Private Function LoadFieldInfo(ByVal dataTable As System.Data.DataTable, ByVal S_TableName As String) As System.Collections.Hashtable
        Dim reDataRows() As DataRow
        Dim dataCr As DataRow
        Dim hsTable As System.Collections.Hashtable
        Dim FieldGuidCoding As String
        ' The row whose FGuid equals S_TableName is looked up, with single quotes doubled so the
        ' Select filter stays valid.
        reDataRows = dataTable.Select("FGuid='" & Replace(S_TableName, "'", "''") & "'")
        If reDataRows.Length > 0 Then
            ' The row's S_ClassField value is followed to a row in the S_ClassField table.
            FieldGuidCoding = AppHelpers.ToStringOrEmpty(reDataRows(0)("S_ClassField"))
            If FieldGuidCoding <> "" Then
                reDataRows = _dataSet.Tables("S_ClassField").Select("FGuid='" & Replace(FieldGuidCoding, "'", "''") & "'")
                If reDataRows.Length > 0 Then
                    dataCr = reDataRows(0)

                    ' The keys FieldID, FieldCaption and FieldName match those that
                    ' AddTableFromButton reads from its field information.
                    hsTable = New System.Collections.Hashtable
                    hsTable("FieldID") = dataCr("FGUID")
                    hsTable("FieldCaption") = dataCr("FName")
                    hsTable("FieldName") = dataCr("FCode")
                End If
            End If
        End If
        ' Nothing is returned if either lookup finds no row or the S_ClassField value is empty.
        Return hsTable
    End Function
#End Region

#Region "键盘事件过程"
    ''' <summary>
    ''' The handler runs on both key down and key up, so _modifierKeys follows presses and releases.
    ''' </summary>
    Private Sub UpdateModifierKeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, Me.KeyUp
        ' Only one modifier is recorded, with Shift taking priority over Alt and Alt over Ctrl, so
        ' Shift+Ctrl is stored as Shift.
        If e.Shift Then
            _modifierKeys = EnumShiftCtrlAlt.Shift
        ElseIf e.Alt Then
            _modifierKeys = EnumShiftCtrlAlt.Alt
        ElseIf e.Control Then
            _modifierKeys = EnumShiftCtrlAlt.Ctrl
        Else
            _modifierKeys = EnumShiftCtrlAlt.None
        End If
    End Sub

    Private Sub OnFormKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Each key release also passes the event to ResizeRulers.
        ResizeRulers(sender, e)
    End Sub
#End Region

#Region "删除焦点控件(是一个子函数)"
    Private Sub ClearSelection()
        Try
            ' Handles must be hidden while _tableList still holds the selected tables; once the
            ' list is replaced, SetLabelsFor would loop over nothing and the handles would stay
            ' visible.
            SetLabelsFor(Tables.ActiveControl, False)
            ' An empty Collection means no table is selected.
            _tableList = New Collection
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub
#End Region


End Class
End Namespace

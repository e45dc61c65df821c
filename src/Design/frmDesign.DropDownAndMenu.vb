' Handles the designer form's property panel, menus and toolbar, and the save prompt before
' closing. F4Grid lists property names in column 0 and values in column 1; choosing a value in
' F4ComboBox writes that property to every table in _tableList. A value is applied only when the
' combo's DropDown (MarkChanged) has set _editStarted, which AppInfo clears. Menu items either
' toggle panels, raise MainMenuClick, replay a control toolbar button or go to ExecuteCommand, the
' same target toolbar tags use. _isDirty, set by every edit handler, decides in ConfirmSaveChanges
' whether the user is asked to save before the dataset is released.
Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form
#Region "窗体设计器生成的代码"

#End Region

    ''' <summary>
    ''' Marks the bill changed but leaves _editStarted False, so a later selection change in the
    ''' combo without a fresh drop-down only sets _isDirty.
    ''' </summary>
    Private Sub AppInfo(ByVal sender As Object, ByVal e As System.EventArgs)
        _isDirty = True

        Try
            _editStarted = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ApplyCellFormat(ByVal sender As Object, ByVal e As EventArgs) Handles F4ComboBox.SelectedIndexChanged
        Dim i As Integer
        Dim objTable As BillControls.Table
        Dim tmpFormat As String

        _isDirty = True
        Try
            ' Changes are applied only after MarkChanged has set _editStarted. While AppInfo has it
            ' cleared, the row is marked dirty but no table is touched.
            If Me._editStarted Then
                ' The grid's current row names the property being edited; -1 means no row is
                ' selected, and then nothing is applied or written back.
                Me._currentRow = Me.F4Grid.CurrentRowIndex
                If Me._currentRow > -1 Then
                    ' Column 0 holds the property label, which picks the branch; a label with no
                    ' matching Case changes no table but still gets the combo text written into
                    ' column 1 below.
                    Select Case CStr(Me.F4Grid(Me._currentRow, 0))
                        Case "可编辑"
                            ' The loop runs from 1 to Count, so _tableList is read as 1-based:
                            ' with three tables it visits indices 1, 2 and 3.
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                ' Boolean properties are True only when the combo text is exactly
                                ' "是"; any other text gives False. Font and text settings below go
                                ' to TableCols(1) only, the first column of each table.
                                objTable.AllowEdit = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "可打印"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.IsPrint = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "锁定"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.IsLock = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "下划线"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).FontUnderline = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "删除线"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).FontStrikethrough = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "粗体"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).FontBold = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "斜体"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).FontItalic = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "自动换行"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).WordWrap = IIf(Me.F4ComboBox.Text = "是", True, False)
                            Next
                        Case "上下对齐"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                ' The combo's list order is cast straight to StringAlignment (Near
                                ' 0, Center 1, Far 2), so index 1 gives Center. This property is
                                ' set on TableRows(1), not on a column.
                                objTable.TableRows(1).AlignV = CType(Me.F4ComboBox.SelectedIndex, System.Drawing.StringAlignment)
                            Next
                        Case "左右对齐"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).AlignH = CType(Me.F4ComboBox.SelectedIndex, System.Drawing.StringAlignment)
                            Next
                        Case "格式"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).Format = Me.F4ComboBox.Text
                                tmpFormat = Me.F4ComboBox.Text
                                ' After a format change, Para is kept only for the three formats
                                ' listed here; any other format clears it.
                                Select Case tmpFormat
                                    Case "<人民币大写>", "<人民币大写(数字)>", "<数字大写>"
                                    Case Else
                                        objTable.TableCols(1).Para = ""
                                End Select
                            Next
                        Case "格式参数"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                ' Para stores the selected index as text, so the third item in the
                                ' list is saved as "2".
                                objTable.TableCols(1).Para = CStr(Me.F4ComboBox.SelectedIndex)
                            Next
                        Case "字体"
                            For i = 1 To Me._tableList.Count
                                objTable = CType(Me._tableList(i), BillControls.Table)
                                objTable.TableCols(1).FontName = Me.F4ComboBox.Text
                            Next
                    End Select

                    ' Writes the shown combo text back into the grid's value column, so alignment
                    ' rows show the item text and not its index.
                    Me.F4Grid(Me._currentRow, 1) = Me.F4ComboBox.Text
                End If
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

#Region "自定义方法"
    ''' <summary>
    ''' This is the only place that turns on _editStarted, which ApplyCellFormat needs before it
    ''' changes anything.
    ''' </summary>
    Private Sub MarkChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F4ComboBox.DropDown
        _editStarted = True
        _isDirty = True
    End Sub
    Private Sub OnToolBarButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbTool.ButtonClick
        ExecuteCommand(CStr(e.Button.Tag))
    End Sub
    Private Sub OnMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemA_D.Click
        Dim intTemp As Integer
        ' The sender is assigned straight to RichMenuItem, so every item routed here must be one;
        ' the item's Name is the command key.
        Dim objMenuItem As CommonClass.RichMenuItem = sender
        Dim strName As String = objMenuItem.Name

        Select Case strName
            Case "TextBox", "ColsBox", "RowsBox", "Table", "ImageBox", "CheckBox", "PayPassword"
                ' Replays a click on each control toolbar button whose Tag equals the item name,
                ' so the menu and the control bar insert controls the same way.
                For intTemp = 0 To tbControl.Buttons.Count - 1
                    If tbControl.Buttons(intTemp).Tag = objMenuItem.Name Then
                        OnControlBarButtonClick(tbControl.Buttons(intTemp), New System.Windows.Forms.ToolBarButtonClickEventArgs(tbControl.Buttons(intTemp)))
                    End If
                Next
            Case "ToolBar"
                ' The check mark and the bar's visibility are flipped together, so the menu always
                ' shows the bar's current state.
                objMenuItem.Checked = Not objMenuItem.Checked
                tbTool.Visible = objMenuItem.Checked
            Case "ControlBar"
                objMenuItem.Checked = Not objMenuItem.Checked
                tbControl.Visible = objMenuItem.Checked
            Case "StatusBar"
                ' Here only the check mark changes; no control's visibility is set.
                objMenuItem.Checked = Not objMenuItem.Checked
            Case "F4"
                objMenuItem.Checked = Not objMenuItem.Checked
                F4Panel.Visible = objMenuItem.Checked
            Case "Exit"
                Close()
            Case "Windows", "WindowCascade", "WindowTileHor", "WindowTileVer", "WindowArrange", "WindowArrange", "WindowCloseAll", "About", "HelpDoc", "Regist"
                ' Window and help commands are not handled by the designer; they are passed to
                ' whoever handles MainMenuClick.
                RaiseEvent MainMenuClick(objMenuItem.Name)
            Case Else
                ' Any other name is treated as a command string, just as toolbar button tags are.
                ExecuteCommand(objMenuItem.Name)
        End Select
    End Sub
    ''' <summary>
    ''' Returns True when the caller may go on closing. It is False on Cancel, when the chosen save
    ''' fails, and when anything else throws, which is shown; closing then stops.
    ''' </summary>
    Private Function ConfirmSaveChanges() As Boolean
        Dim rslt As Microsoft.VisualBasic.MsgBoxResult
        Try
            If Not Me._isDirty Then

                ' With no unsaved changes the dataset is released at once and closing may go on
                ' without a prompt. It is set to Nothing after Dispose so the Is Nothing check
                ' stops a second Dispose.
                If Not Me._dataSet Is Nothing Then

                    Me._dataSet.Dispose()
                    Me._dataSet = Nothing
                    System.GC.Collect()

                End If

                ConfirmSaveChanges = True
                Exit Function
            End If
            ' Yes saves and then releases the dataset, No releases it and drops the changes, and
            ' Cancel keeps everything and blocks closing.
            rslt = MsgBox("是否保存本次的修改?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, BillLayoutSerializer.PromptCaption)
            If rslt = MsgBoxResult.Yes Then
                ' Saving happens before the dataset is disposed; a failed save is reported as the
                ' Save command reports it and keeps the dataset and the designer open.
                If SaveBill() = False Then
                    MsgBox("保存失败", MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    ' Leaving here without assigning the result returns the Boolean default False,
                    ' so the close is stopped.
                    Exit Function
                End If

                If Not Me._dataSet Is Nothing Then

                    Me._dataSet.Dispose()
                    Me._dataSet = Nothing
                    System.GC.Collect()

                End If
                ConfirmSaveChanges = True
            ElseIf rslt = MsgBoxResult.Cancel Then
                ConfirmSaveChanges = False
            Else

                ' Answering No discards the edits: nothing is saved, yet the dataset is still
                ' released and closing is allowed.
                If Not Me._dataSet Is Nothing Then

                    Me._dataSet.Dispose()
                    Me._dataSet = Nothing
                    System.GC.Collect()

                End If
                ConfirmSaveChanges = True
            End If
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try

    End Function

#End Region

End Class
End Namespace

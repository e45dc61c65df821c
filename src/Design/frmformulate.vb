' Lets the user build a formula string from the non-system fields of a class (types 0 to 3, text
' and numeric per the type comments below) and returns it through the public mExpressions field
' after OK. On load, BindData fills lstfx with operators and lstAll with fields from the
' S_ClassField and S_Class tables. Picking a field narrows lstfx to operators that suit its type.
' Add and Delete edit the formula pieces in lstSelect, and OK joins them. BindData and
' lstAll_SelectedIndexChanged share the DefaultView of S_ClassField and each overwrites its
' RowFilter.
Imports CommonClass

Namespace Design
    Public Class frmformulate
        ''' <summary>
        ''' Dataset whose S_ClassField and S_Class tables supply the field list; when it is Nothing,
        ''' BindData fills only the operator list.
        ''' </summary>
        Private ds As DataSet
        ''' <summary>
        ''' Name of one field left out of the field list; empty means no field is excluded.
        ''' </summary>
        Private mFieldCaption As String = String.Empty
        ''' <summary>
        ''' Read by the caller after OK; btnOk_Click appends the selected items to whatever this
        ''' already holds.
        ''' </summary>
        Public mExpressions As String = String.Empty

        ''' <summary>
        ''' Only stores the inputs; the lists are filled later by BindData in the Load handler.
        ''' </summary>
        Public Sub New(ByRef aDataSet As DataSet, ByRef FieldCaption As String)
            MyBase.New()

            '该调用是 Windows 窗体设计器所必需的。
            InitializeComponent()

            Me.Icon = PublicInfo.GetIcon("Main")

            '在 InitializeComponent() 调用之后添加任何初始化

            Me.ds = aDataSet
            Me.mFieldCaption = FieldCaption
        End Sub

        Private Sub frmformulate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            BindData()
        End Sub

        ''' <summary>
        ''' Builds mExpressions from the lstSelect items in list order and closes the dialog with
        ''' OK.
        ''' </summary>
        Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
            Try
                Dim I As Integer
                Dim K As Integer
                Dim strtemp As String
                '检查
                If lstAll.Items.Count = 0 Then Exit Sub
                ' If either list is empty the dialog stays open and no result is set.
                If lstSelect.Items.Count = 0 Then Exit Sub
                '生成公式
                For I = 0 To lstSelect.Items.Count - 1
                    ' Items are joined with no separator, so "[A]+" followed by "[B]" gives
                    ' "[A]+[B]".
                    mExpressions = mExpressions & lstSelect.Items(I)
                Next
                If mExpressions <> "" Then
                    strtemp = Microsoft.VisualBasic.Left(mExpressions, 3)
                    ' An expression starting with SUM or MID is kept exactly as built.
                    Select Case strtemp
                        Case "SUM"
                        Case "MID"
                        Case Else
                            ' A single plain item such as "[Qty]" yields an empty result.
                            If lstSelect.Items.Count = 1 Then
                                mExpressions = ""
                            Else
                                ' Strips prefixes of the form "[分录_K]." for K from 1 to 10, so
                                ' "[分录_1].[Qty]*[分录_1].[Price]" becomes "[Qty]*[Price]"; any other
                                ' prefix stays in place.
                                For K = 1 To 10
                                    Do While InStr(mExpressions, "[分录_" & K & "].") <> 0
                                        mExpressions = Replace(mExpressions, "[分录_" & K & "].", "")
                                    Loop
                                Next
                            End If
                    End Select
                End If
                ' Reached only when both lists had items and no exception was raised.
                Me.DialogResult = DialogResult.OK
            Catch ex As Exception
                Fun.MsgInfo(ex.Message, ex.StackTrace)
            End Try
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Me.DialogResult = DialogResult.Cancel
        End Sub

        ''' <summary>
        ''' Adds the selected field, combined with the selected operator, to lstSelect.
        ''' </summary>
        Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
            Try
                Dim item As String = String.Empty '拼接字符串专用
                Dim op As String = String.Empty '拼接字符串专用	
                Dim fieldText As String = String.Empty
                Dim listed As String = String.Empty
                Dim Flag As Boolean = False '标记
                Dim K As Integer
                Dim mview As New System.Windows.Forms.ListBox.SelectedObjectCollection(lstAll)
                ' Nothing happens unless a field is selected in lstAll.
                If mview.Count = 0 Then Exit Sub
                If lstAll.SelectedIndex > -1 Then fieldText = lstAll.Items(lstAll.SelectedIndex)
                ' Picking a field clears lstfx, so op stays empty until an operator is clicked
                ' again; the item is then the bare field, e.g. "[Qty]".
                If lstfx.SelectedIndex > -1 Then op = lstfx.Items(lstfx.SelectedIndex)
                ' A field and a binary operator, e.g. "[Qty]" and "+", give "[Qty]+".
                item = fieldText & op
                '检查是否已存在
                For K = 0 To lstSelect.Items.Count - 1
                    listed = lstSelect.Items(K)
                    ' An exact duplicate of an existing item is not added again.
                    If listed = item Then
                        Flag = True
                        Exit For
                    End If
                Next
                ' SUM and MID can only start an empty formula.
                If lstSelect.Items.Count > 0 Then
                    Select Case op
                        Case "SUM"
                            Flag = True
                        Case "MID"
                            Flag = True
                    End Select
                End If
                '添加
                If Flag = False Then
                    If item <> "" Then
                        Select Case op
                            Case "SUM"
                                ' SUM and MID wrap the field and end the formula, so Add is
                                ' disabled until an item is deleted. MID always gets the fixed
                                ' arguments 1,1, e.g. "MID{[Name],1,1}".
                                lstSelect.Items.Add("SUM{" & fieldText & "}")
                                btnAdd.Enabled = False
                            Case "MID"
                                lstSelect.Items.Add("MID{" & fieldText & ",1,1}")
                                btnAdd.Enabled = False
                            Case Else
                                lstSelect.Items.Add(item)
                        End Select
                    End If
                End If
                ' Clearing the selection also raises lstAll_SelectedIndexChanged, which exits at
                ' once because nothing is selected.
                lstAll.SelectedIndex = -1
                If lstAll.SelectedIndex <> -1 Then lstAll.SetSelected(lstAll.SelectedIndex, False)
                lstSelect.SelectedIndex = -1
            Catch ex As Exception
                Fun.MsgInfo(ex.Message, ex.StackTrace)
            End Try
        End Sub

        Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
            Try
                Dim mview As New System.Windows.Forms.ListBox.SelectedObjectCollection(lstSelect)
                ' Removes the selected formula item, if any, and re-enables Add, which a SUM or
                ' MID item may have disabled.
                If mview.Count = 0 Then Exit Sub
                If lstSelect.SelectedIndex > -1 Then
                    lstSelect.Items.Remove(lstSelect.Items(lstSelect.SelectedIndex))
                    btnAdd.Enabled = True
                End If
                lstSelect.SelectedIndex = -1
                If lstSelect.SelectedIndex <> -1 Then lstSelect.SetSelected(lstSelect.SelectedIndex, False)
                lstAll.SelectedIndex = -1
            Catch ex As Exception
                Fun.MsgInfo(ex.Message, ex.StackTrace)
            End Try
        End Sub

        '=========================================================================================================================================

        Private Sub lstfx_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstfx.DoubleClick
            ' Double-clicking an operator adds the current field with it, unless a SUM or MID item
            ' has disabled Add.
            If btnAdd.Enabled = True Then
                Me.btnAdd_Click(Nothing, Nothing)
            End If
        End Sub

        Private Sub lstSelect_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelect.DoubleClick
            ' Double-clicking a formula item removes it.
            Me.btnDel_Click(Nothing, Nothing)
        End Sub

        '=========================================================================================================================================

        Private Sub BindData()
            ' Fills lstfx with all six operators, then fills lstAll from S_ClassField rows with
            ' FIsSystem=0 and FFieldType up to 3, minus the excluded name.
            Try
                Dim dv As DataView
                Dim I As Integer
                Dim F_Name As String
                Dim Flag As Boolean
                Dim K As Integer
                Dim drr() As DataRow
                lstfx.Items.Clear()
                lstfx.Items.Add("+")
                lstfx.Items.Add("-")
                lstfx.Items.Add("*")
                lstfx.Items.Add("/")
                lstfx.Items.Add("SUM")
                lstfx.Items.Add("MID")
                lstfx.SelectedIndex = 0
                Dim tpAll As New System.Windows.Forms.ToolTip
                tpAll.SetToolTip(btnAdd, "添加已选字段名")
                tpAll.SetToolTip(btnDel, "移除已选字段名")
                If ds Is Nothing Then Exit Sub
                dv = ds.Tables("S_ClassField").DefaultView
                If mFieldCaption = "" Then
                    dv.RowFilter = "FIsSystem=0 and FFieldType<=3"
                Else
                    ' Single quotes are doubled so the name can sit inside a RowFilter string
                    ' literal.
                    dv.RowFilter = "FIsSystem=0 and FName<>'" & Replace(mFieldCaption, "'", "''") & "' and FFieldType<=3"
                End If
                If dv.Count > 0 Then
                    For I = 0 To dv.Count - 1
                        F_Name = "[" & Fun.Nes(dv.Item(I).Item("FName")) & "]"
                        Flag = False
                        For K = 0 To lstAll.Items.Count - 1
                            ' A field is skipped when its bare bracketed name is already in the
                            ' list.
                            If lstAll.Items(K) = F_Name Then
                                Flag = True
                                Exit For
                            End If
                        Next
                        If Flag = False Then
                            If F_Name <> "" Then
                                ' If the field's owning S_Class row (matched by FGuid) has an
                                ' FCode like '%_Entry_%', the field is listed with that class's
                                ' name as a prefix, e.g. "[Entry].[Qty]"; otherwise it is listed
                                ' as just "[Qty]".
                                drr = ds.Tables("S_Class").Select("FCode Like '%_Entry_%' And FGuid='" & Fun.Nes(dv.Item(I).Item("S_Class")) & "'")
                                If drr.Length > 0 Then
                                    lstAll.Items.Add(Fun.Nes("[" & Fun.Nes(drr(0).Item("FName"))) & "]." & F_Name)
                                Else
                                    lstAll.Items.Add(F_Name)
                                End If
                            End If
                        End If
                    Next
                End If
                ' Selecting the first field raises lstAll_SelectedIndexChanged, which replaces the
                ' six operators with those that fit its type. That handler also resets the shared
                ' DefaultView's RowFilter, so it runs only after the loop above has finished.
                If lstAll.Items.Count > 0 Then lstAll.SelectedIndex = 0
            Catch ex As Exception
                Fun.MsgInfo(ex.Message, ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the syntax and a one-line description of the chosen operator in labfx.
        ''' </summary>
        Private Sub lstfx_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstfx.SelectedValueChanged
            Dim mvalue As String = String.Empty
            If lstfx.SelectedIndex > -1 Then
                mvalue = lstfx.Items(lstfx.SelectedIndex)
                Select Case mvalue
                    Case "+"
                        labfx.Text = "[数字字段名]+[数字字段名]..." + vbCrLf + "数值相加。"
                    Case "-"
                        labfx.Text = "[数字字段名]-[数字字段名]..." + vbCrLf + "数值相减。"
                    Case "*"
                        labfx.Text = "[数字字段名]*[数字字段名]..." + vbCrLf + "数值相乘。"
                    Case "/"
                        labfx.Text = "[数字字段名]/[数字字段名]..." + vbCrLf + "数值相除。"
                    Case "SUM"
                        labfx.Text = "SUM{[数字字段名]}" + vbCrLf + "计算所有数值的和。"
                    Case "MID"
                        labfx.Text = "MID{[文本字段名],开始数值,结束数值}" + vbCrLf + "从文本字符串中指定的起始位置起返回指定长度的字符。"
                    Case Else
                        labfx.Text = ""
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Narrows lstfx to the operators that fit the selected field's type.
        ''' </summary>
        Private Sub lstAll_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAll.SelectedIndexChanged
            Try
                Dim dv As DataView
                Dim F_Name As String
                Dim mFiedType As Integer
                Dim mObject() As String

                If lstAll.Items.Count = 0 Then Exit Sub
                If lstAll.SelectedItems.Count = 0 Then Exit Sub
                F_Name = String.Empty
                If lstAll.SelectedIndex > -1 Then F_Name = lstAll.Items(lstAll.SelectedIndex)
                If F_Name <> "" Then
                    ' A prefixed item is reduced to its field name: "[Entry].[Qty]" splits at the
                    ' dot into "[Entry]" and "[Qty]", the brackets become spaces, and Trim leaves
                    ' "Qty".
                    mObject = F_Name.Split(".")
                    If mObject.Length > 1 Then F_Name = mObject(1)
                    If InStr(F_Name, "[") > 0 Then F_Name = Replace(F_Name, "[", " ")
                    If InStr(F_Name, "]") > 0 Then F_Name = Replace(F_Name, "]", " ")
                    F_Name = Trim(F_Name)
                End If
                dv = ds.Tables("S_ClassField").DefaultView
                ' With no wildcard in F_Name, the Like test matches the name itself; this
                ' overwrites the RowFilter that BindData set on the same DefaultView.
                dv.RowFilter = "FIsSystem=0 And FName like '" & Replace(F_Name, "'", "''") & "' "
                If dv.Count > 0 Then
                    mFiedType = CInt(Fun.vNes(dv.Item(0).Item("FFieldType")))
                    ' The list is cleared only when the field is found, so an unmatched name keeps
                    ' the previous operators; a type outside 0 to 3 leaves the list empty.
                    lstfx.Items.Clear()
                    Select Case mFiedType
                        Case 0, 1   '文本
                            lstfx.Items.Add("MID")
                        Case 2, 3   '数字、金额
                            lstfx.Items.Add("+")
                            lstfx.Items.Add("-")
                            lstfx.Items.Add("*")
                            lstfx.Items.Add("/")
                            ' SUM is offered only for prefixed entry fields, whose items contain
                            ' "].".
                            If InStr(lstAll.Items(lstAll.SelectedIndex), "].") > 0 Then lstfx.Items.Add("SUM")
                        Case Else
                    End Select
                End If
            Catch ex As Exception
                Fun.MsgInfo(ex.Message, ex.StackTrace)
            End Try
        End Sub

    End Class
End Namespace

' Handles opening, saving, copying, exporting and publishing a bill design. Saving and publishing
' both go through BindTables, which writes the visible page layouts into the shared _dataSet, then
' _connection.SaveData, then AcceptChanges. Publishing first merges duplicate fields within each
' class, assigns each field a unique code and rebuilds field actions before it saves. After
' saving, it runs the queued SQL, issues every class and records the bill definition and an
' issuance flag. Errors are shown through AppHelpers.ShowMessage rather than thrown.
Imports System.Math
Imports ClassLib
Imports System.Data.SqlClient
Imports BillControls
Imports System.Runtime.InteropServices
Imports CommonClass
Namespace Design
	Partial Public Class frmDesign
		Inherits System.Windows.Forms.Form

		Private Sub ShowOpenDialog()
			Try
				With Me.ofdOpenFile
					.FileName = ""
					.Filter = "票据文件(*.Bill)|*.Bill"
					.Title = "打开文件"
					.ShowDialog()
				End With
				' FileName was cleared before ShowDialog, so an empty name here means no file was
				' chosen; the dialog result itself is not checked.
				If ofdOpenFile.FileName <> "" Then
					EditToDesignName = ""
					EditToDesignBillID = ""
					Me.Text = "单据设计器-" & ofdOpenFile.FileName
					FileName = ofdOpenFile.FileName

					OpenFile()
				End If
			Catch ex As Exception
				AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
			End Try
		End Sub

		Private Sub SaveAs()
			Try
				Dim tmpFileName As String
				With Me.NewFileDialog
					.FileName = ""
					.Filter = "票据文件|*.Bill"
					.Title = "另存为"
					.ShowDialog()
				End With
				If NewFileDialog.FileName <> "" Then
					' A failed save stops here, before any new file is created.
					If Not SaveBill() Then
						MsgBox("保存失败", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
						Exit Sub
					End If
					tmpFileName = NewFileDialog.FileName
					' The copy is made from the current FileName, and FileName is then switched so
					' that later work applies to the copy rather than the original.
					FileCopy(FileName, tmpFileName)
					FileName = tmpFileName

					OpenFile()
				End If
			Catch ex As Exception
				AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
			End Try
		End Sub

		Private Sub ExportXml()
			Try
				Dim tmpFileName As String
				With Me.NewFileDialog
					.FileName = ""
					.Filter = "XML文件|*.xml"
					.Title = "存为XML文件"
					.ShowDialog()
					If NewFileDialog.FileName <> "" Then
						tmpFileName = NewFileDialog.FileName
						' IgnoreSchema writes only row data with no inline schema, so column types
						' are not carried in the exported file.
						_dataSet.WriteXml(tmpFileName, XmlWriteMode.IgnoreSchema)
					End If
				End With
			Catch ex As Exception
				AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
			End Try
		End Sub

		'保存表结构
		Private Sub BindTables()
			Dim n As Integer
			' Tables is indexed from 1, and hidden tables are skipped; each saved layout is keyed
			' by the current page's FGuid and scaled by Scale.
			For n = 1 To Tables.Count
				If Tables.Item(n).Visible Then
					BillLayoutSerializer.SavePageLayout(_dataSet, _currentPageRow("FGuid"), Tables.Item(n), Scale)
				End If
			Next
		End Sub

		Private Function PublishBill() As Boolean
			Try
				Dim sql As String
				Dim dt As DataTable
				Dim keepGuid As String, fieldName As String, dupGuid As String
				Dim vGuid As String, vName As String, nFName As String
				Dim i As Integer, j As Integer, action As String
				Dim fieldView As DataRowView, fieldRow As DataRow
				Dim sameRowFields As DataRow(), billTables As DataRow(), expressions As String()
				Dim headers As String, entries As String, footers As String
				Dim issuer As ClassLib.GeneralClass
				DesignBill.StatusMessagePanel.Text = "请稍候，正在发布..."
				' Statements for merged duplicates are collected here and run only after SaveData
				' succeeds.
				Dim cmd As New Microsoft.VisualBasic.Collection
				With _dataSet.Tables("S_ClassField").DefaultView
					' In the first pass, fields are sorted by FOrder, so for a repeated FName
					' within a class the earliest field is kept. Each later one is queued for
					' deletion, and its S_Row and S_Col references are pointed at the kept GUID.
					.RowFilter = "FIsSystem=0"
					.Sort = "FOrder"
					For i = 0 To .Count - 1
						fieldView = .Item(i)
						If fieldView("S_Class") <> "" Then
							keepGuid = fieldView("FGuid")
							fieldName = fieldView("FName")
							sameRowFields = _dataSet.Tables("S_ClassField").Select("S_Class='" & fieldView("S_Class") & "' And FName='" & Replace(fieldName, "'", "''") & "' and FGuid<>'" & fieldView("FGuid") & "' And FIsSystem=0")
							For j = 0 To sameRowFields.Length - 1
								fieldRow = sameRowFields(j)
								dupGuid = fieldRow("FGuid")
								cmd.Add("Delete From S_ClassField  Where FGuid='" & Replace(dupGuid, "'", "''") & "'")
								cmd.Add("Update S_Row Set S_ClassField ='" & Replace(keepGuid, "'", "''") & "' Where S_ClassField='" & Replace(dupGuid, "'", "''") & "'")
								cmd.Add("Update S_Col Set S_ClassField ='" & Replace(keepGuid, "'", "''") & "' Where S_ClassField='" & Replace(dupGuid, "'", "''") & "'")
								fieldRow.BeginEdit()
								' Clearing S_Class stops this duplicate from being treated as a
								' keeper when the loop reaches it, and the next filter excludes it
								' from coding.
								fieldRow("S_Class") = ""
								fieldRow.EndEdit()
							Next
						End If
					Next

					.RowFilter = "FIsSystem=0 and S_Class<>''"
					.Sort = "FOrder"
					For i = 0 To .Count - 1
						fieldView = .Item(i)
						If fieldView("S_Class") <> "" Then
							vGuid = fieldView("FGuid")
							vName = fieldView("FName")
							' The base code comes from the pinyin initials of FName and is then
							' checked against the other FCodes in the same class.
							nFName = AppHelpers.GetPinYinInitials(_connection, vName, False, 50)
							sameRowFields = _dataSet.Tables("S_ClassField").Select("S_Class='" & fieldView("S_Class") & "' And FCode='" & Replace(nFName, "'", "''") & "' and FGuid<>'" & fieldView("FGuid") & "'")
							' The counter is kept in S_Ini under the key "<S_Class>_<code>". For
							' example, if the stored value is 0, "je" becomes "je_1", and the next
							' clash becomes "je_2". A field numbered so in an earlier publish keeps
							' its code.
							If sameRowFields.Length > 0 Then '如果在当前行中已经有重复的字段，则给名称加一个序号
								Dim tmpIndex As Integer
								If Microsoft.VisualBasic.Left(AppHelpers.ToStringOrEmpty(fieldView("FCode")), Len(nFName) + 1) = nFName & "_" Then
									nFName = fieldView("FCode")
								Else
									tmpIndex = BillLayoutSerializer.ReadIniValue(_dataSet.Tables("S_Ini"), "SameFieldName", fieldView("S_Class") & "_" & nFName, 0) + 1
									BillLayoutSerializer.WriteIniValue(_dataSet.Tables("S_ini"), "SameFieldName", fieldView("S_Class") & "_" & nFName, tmpIndex)
									nFName = nFName & "_" & tmpIndex.ToString
								End If
							End If
							fieldView.BeginEdit()
							fieldView("FCode") = nFName
							fieldView.EndEdit()
						End If
					Next
				End With

				With _dataSet.Tables("S_ClassField")
					' Clearing every row first means rows skipped below, such as merged
					' duplicates, keep no stale relation data.
					For i = 0 To .Rows.Count - 1
						fieldRow = .Rows(i)
						fieldRow("FRelationFields") = ""
					Next

					For i = 0 To .Rows.Count - 1
						fieldRow = .Rows(i)
						If fieldRow("S_Class") <> "" Then
							' Each semicolon-separated expression is converted on its own and the
							' parts are joined again with ";". For example, "a;b" becomes "A;B;"
							' and the trailing separator is then trimmed.
							expressions = Split(AppHelpers.ToStringOrEmpty(fieldRow("FExpressions")), ";")
							action = ""
							For j = 0 To expressions.Length - 1
								action = action & AppHelpers.BuildFieldExpression(_dataSet, expressions(j)) & ";"
							Next
							If Len(action) > 0 Then
								action = Microsoft.VisualBasic.Left(action, Len(action) - 1)
							End If
							fieldRow("FAction") = action
							AppHelpers.UpdateRelationFields(_dataSet, fieldRow)
						End If
					Next
				End With

				BindTables()

				' Exit Function returns the default False, so on a failed save the queued SQL,
				' class issuing and bill definition steps are all skipped.
				If _connection.SaveData(_dataSet) = False Then Exit Function

				_dataSet.AcceptChanges()
				_connection.ExecuteNonQuerys(cmd)

				dt = _dataSet.Tables("S_Class")
				' Every S_Class row, system ones included, is issued once its data is saved.
				For i = 0 To dt.Rows.Count - 1
					fieldRow = dt.Rows(i)
					issuer = New ClassLib.GeneralClass(_connection, fieldRow("FGuid"))
					issuer.Issue()
				Next

				'发布单据数据库保存表信息
				cmd = New Microsoft.VisualBasic.Collection
				' C_BillDef is emptied, so after the insert below it holds only the current bill.
				cmd.Add("Delete From C_BillDef")

				' In DataTable filters only % and * are wildcards, so this matches codes ending in
				' "_Header". Matching codes are joined with "|", for example "A_Header|B_Header".
				billTables = _dataSet.Tables("S_Class").Select("FCode Like '%_Header' And FIsSystem=0")
				For i = 0 To billTables.Length - 1
					If i = 0 Then
						headers = billTables(i)("FCode")
					Else
						headers = headers & "|" & billTables(i)("FCode")
					End If
				Next

				' Entry tables are matched anywhere "_Entry_" appears in the code and are joined
				' with "|" in the same way.
				billTables = _dataSet.Tables("S_Class").Select("FCode Like '%_Entry_%' And FIsSystem=0")
				For i = 0 To billTables.Length - 1
					If i = 0 Then
						entries = billTables(i)("FCode")
					Else
						entries = entries & "|" & billTables(i)("FCode")
					End If
				Next

				billTables = _dataSet.Tables("S_Class").Select("FCode Like '%_Footer' And FIsSystem=0")
				For i = 0 To billTables.Length - 1
					If i = 0 Then
						footers = billTables(i)("FCode")
					Else
						footers = footers & "|" & billTables(i)("FCode")
					End If
				Next

				sql = "InSert Into C_BillDef (FGuid,FCode,FName,FHelpCode,FDescription,FHeadTable,FEntryTables,FFootTable) "
				sql = sql & "Values('" & BillLayoutSerializer.GuidGenerator.NewGuid & "','" & Replace(_billCode, "'", "''") & "','" & Replace(_billId, "'", "''") & "',null,null,"
				sql = sql & "'" & Replace(headers, "'", "''") & "',"
				' An empty entry or footer list is stored as SQL null, while the header list is
				' always quoted.
				sql = sql & IIf(entries = "", "null,", "'" & Replace(entries, "'", "''") & "',")
				sql = sql & IIf(footers = "", "null)", "'" & Replace(footers, "'", "''") & "')")
				cmd.Add(sql)

				' Deleting before inserting leaves a single Issuance row set to 'True'.
				cmd.Add("Delete From T_Ini Where FFileName='ini' And FSection='Design' And FKeyName='Issuance'")
				cmd.Add("Insert Into T_ini (FFileName,FSection,FKeyName,FKeyValue) Values('ini','Design','Issuance','True')")
				_connection.ExecuteNonQuerys(cmd)

				Return True
			Catch ex As Exception
				AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
			Finally
				DesignBill.StatusMessagePanel.Text = ""
			End Try
			Return False
		End Function

		Private Function SaveBill() As Boolean
			Try
				Dim Name As String, m_field As String

				DesignBill.StatusMessagePanel.Text = "请稍候，正在保存..."

				' If the pay-password field is not found, the user may set it up now; declining
				' does not stop the save.
				If Not FindPayPasswordField(m_field, Name) Then
					If MsgBox("支付密码生成要素尚未设置。" & vbCrLf & "是否现在进行设置？", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "金蝶提示") = MsgBoxResult.Yes Then
						' The status text is cleared before the setup dialog opens and is not
						' restored afterwards.
						DesignBill.StatusMessagePanel.Text = ""
						ShowPayPassword("PayPassword", m_field, Name)
					End If
				End If

				BindTables()

				If _connection.SaveData(_dataSet) = False Then
					Return False
				End If

				_dataSet.AcceptChanges()
				' The dirty flag is cleared only after both the database save and AcceptChanges
				' have succeeded.
				_isDirty = False
				Return True
			Catch ex As Exception
				AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
			Finally
				DesignBill.StatusMessagePanel.Text = ""
			End Try
			Return False
		End Function
	End Class
End Namespace

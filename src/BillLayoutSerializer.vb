''' <summary>
''' Keeps bill-designer data in DataSet tables and supplies small display helpers for the designer.
''' ReadIniValue and WriteIniValue use any table with FSection, FKeyName and FKeyValue columns as a
''' key-value store. SavePageLayout upserts a table control, its rows and its columns into
''' S_Controls, S_Row and S_Col, matching on FGuid. AddClassField appends field definitions to
''' S_ClassField and numbers them with a per-class counter kept in S_Ini through the two ini
''' helpers. GuidGenerator is shared state that gives new rows their keys.
''' </summary>
Friend Module BillLayoutSerializer
    Public PromptCaption As String = "金蝶提示"
    ''' <summary>
    ''' Shared by WriteIniValue and AddClassField, so every row either of them creates gets a fresh
    ''' key from the same generator.
    ''' </summary>
    Public GuidGenerator As New CommonClass.MyGuid


    '得到DataTable中的值
    Public Function ReadIniValue(ByVal dt As DataTable, ByVal section As String, ByVal keyName As String, ByVal defaultValue As String) As String
        Try
            Dim tpbrsTemp As DataRow()
            tpbrsTemp = dt.Select("FSection='" & section & "' and FKeyName='" & keyName & "'")
            ' Only the first matching row is read; with no match the caller's default comes back
            ' unchanged. If an exception occurs, the message is shown and no Return runs, so the
            ' caller gets Nothing.
            If tpbrsTemp.Length > 0 Then
                defaultValue = AppHelpers.ToStringOrEmpty(tpbrsTemp(0).Item("FKeyValue"))
            End If

            Return defaultValue
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Function


    ''' <summary>
    ''' Upserts one setting and returns True. When an exception occurs, it shows the message and
    ''' returns False. A new row is keyed with a new FGuid and added in the Added state; an existing
    ''' row has only its FKeyValue overwritten. Nothing is accepted or saved to a database here.
    ''' </summary>
    Public Function WriteIniValue(ByVal dt As DataTable, ByVal section As String, ByVal keyName As String, ByVal keyValue As String) As Boolean
        Dim tpPtrRow As DataRow
        Dim tpbrsTemp As DataRow()
        Try
            tpbrsTemp = dt.Select("FSection='" & section & "' and FKeyName='" & keyName & "'")
            ' When no row matches, a new row is created. When several match, only the first one is
            ' updated.
            If tpbrsTemp.Length <= 0 Then
                tpPtrRow = dt.NewRow
                tpPtrRow.BeginEdit()
                tpPtrRow.Item("FGuid") = GuidGenerator.NewGuid
                tpPtrRow.Item("FSection") = section
                tpPtrRow.Item("FKeyName") = keyName
                tpPtrRow.Item("FKeyValue") = keyValue
                tpPtrRow.EndEdit()
                dt.Rows.Add(tpPtrRow)
            Else
                tpPtrRow = tpbrsTemp(0)
                tpPtrRow.BeginEdit()
                tpPtrRow.Item("FKeyValue") = keyValue
                tpPtrRow.EndEdit()
            End If
            Return True
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            Return False
        End Try
    End Function


    Public Function BoolToYesNo(ByVal value As Boolean) As String
        ' IIf returns Object, so the Chinese yes/no text is converted to String on return.
        Return IIf(value, "是", "否")
    End Function

    ''' <summary>
    ''' Maps an alignment code to Chinese display text and reuses the direction parameter as the
    ''' result. Code 0 gives left or top, code 2 gives right or bottom, and any other code (1, -1,
    ''' 99) gives centred. Any direction other than "H" is treated as vertical, so GetAlignText(2,
    ''' "V") returns the bottom-aligned text.
    ''' </summary>
    Public Function GetAlignText(ByVal align As Integer, Optional ByVal direction As String = "H") As String
        Select Case align
            Case 0
                If direction = "H" Then
                    direction = "左对齐"
                Else
                    direction = "顶部对齐"
                End If
            Case 2
                If direction = "H" Then
                    direction = "右对齐"
                Else
                    direction = "底部对齐"
                End If
            Case Else
                direction = "居中"
        End Select
        Return direction
    End Function


    ''' <summary>
    ''' Writes a designer table control into three tables, matching each record by its ID. When no
    ''' row matches, a new row is added first and then filled in. Records are only inserted or
    ''' updated; an S_Row or S_Col record whose ID no longer appears in the control is left in
    ''' place.
    ''' </summary>
    Public Sub SavePageLayout(ByVal ds As DataSet, ByVal pageID As String, ByVal billTable As BillControls.Table, ByVal dpi As Integer)
        Dim tpPtrDR As DataRow
        Dim tpKey As String
        Dim tpView As DataRow()
        Dim tempHash As Hashtable
        Dim tpCount As Integer
        tpKey = billTable.ID
        tpView = ds.Tables("S_Controls").Select("FGuid='" & billTable.ID & "'")
        ' The new row joins S_Controls before any column is set, so the columns it needs must
        ' accept nulls until EndEdit.
        If tpView.Length = 0 Then
            tpPtrDR = ds.Tables("S_Controls").NewRow
            ds.Tables("S_Controls").Rows.Add(tpPtrDR)
        Else
            tpPtrDR = tpView(0)
        End If
        With tpPtrDR
            .BeginEdit()
            .Item("FGuid") = tpKey
            ' Tag is assigned straight to a Hashtable and must contain a "ControlType" entry. Any
            ' other Tag type raises a cast error, and this Sub has no handler for it.
            tempHash = billTable.Tag
            .Item("FType") = tempHash("ControlType")
            .Item("S_Pages") = pageID
            .Item("FBackColor") = billTable.BackColor.ToArgb
            ' The "/" operator is floating-point division. A TabIndex of 11 stores 1 and a
            ' TabIndex of 20 stores 2.
            .Item("FTabIndex") = (billTable.TabIndex - 2) / 9
            .Item("FTransparency") = billTable.Transparency
            .Item("FVisible") = billTable.Visible

            .Item("FAllowEdit") = billTable.AllowEdit
            .Item("FIsPrint") = billTable.IsPrint
            .Item("FIsLock") = billTable.IsLock

            .Item("FLeft") = billTable.Left
            .Item("FTop") = billTable.Top
            .Item("FWidth") = billTable.Width
            .Item("FHeight") = billTable.Height
            .Item("FColCount") = billTable.TableCols.Count
            .Item("FRowCount") = billTable.TableRows.Count
            .Item("S_Class") = billTable.TableID
            .EndEdit()

            ' With bound the control row when it began, so assigning tpPtrDR inside these loops
            ' does not redirect the With target. Rows are addressed from 1 to Count, and that
            ' 1-based position is stored in FIndex.
            For tpCount = 1 To billTable.TableRows.Count
                tpView = ds.Tables("S_Row").Select("FGuid='" & billTable.TableRows(tpCount).ID & "'")
                If tpView.Length = 0 Then
                    tpPtrDR = ds.Tables("S_Row").NewRow
                    ds.Tables("S_Row").Rows.Add(tpPtrDR)
                Else
                    tpPtrDR = tpView(0)
                End If

                tpPtrDR.BeginEdit()
                tpPtrDR.Item("FGuid") = billTable.TableRows(tpCount).ID
                ' Each row record points back to its control through S_Controls, using the
                ' control's ID.
                tpPtrDR.Item("S_Controls") = tpKey
                tpPtrDR.Item("FIndex") = tpCount
                tpPtrDR.Item("FTop") = billTable.TableRows(tpCount).Top
                tpPtrDR.Item("FHeight") = billTable.TableRows(tpCount).Height
                tpPtrDR.Item("FAlignV") = billTable.TableRows(tpCount).AlignV
                tpPtrDR.Item("FSplitRow") = billTable.TableRows(tpCount).SplitRow
                tpPtrDR.Item("FFormat") = billTable.TableRows(tpCount).Format
                tpPtrDR.Item("FPara") = billTable.TableRows(tpCount).Para
                tpPtrDR.Item("FPre") = billTable.TableRows(tpCount).Pre
                tpPtrDR.Item("FSuf") = billTable.TableRows(tpCount).Suf
                tpPtrDR.Item("FFontName") = billTable.TableRows(tpCount).FontName
                tpPtrDR.Item("FFontSize") = billTable.TableRows(tpCount).FontSize
                tpPtrDR.Item("FFontUnderline") = billTable.TableRows(tpCount).FontUnderline
                tpPtrDR.Item("FFontStrikethrough") = billTable.TableRows(tpCount).FontStrikethrough
                tpPtrDR.Item("FFontBold") = billTable.TableRows(tpCount).FontBold
                tpPtrDR.Item("FFontItalic") = billTable.TableRows(tpCount).FontItalic
                ' Colours are stored as ARGB integers so that they fit a numeric column.
                tpPtrDR.Item("FFontColor") = billTable.TableRows(tpCount).FontColor.ToArgb
                tpPtrDR.Item("FWordWrap") = billTable.TableRows(tpCount).WordWrap

                tpPtrDR.Item("S_ClassField") = billTable.TableRows(tpCount).FieldID
                tpPtrDR.EndEdit()
            Next

            ' Columns follow the same upsert pattern as rows, keyed by column ID and linked by
            ' S_Controls.
            For tpCount = 1 To billTable.TableCols.Count
                tpView = ds.Tables("S_Col").Select("FGuid='" & billTable.TableCols(tpCount).ID & "'")
                If tpView.Length = 0 Then
                    tpPtrDR = ds.Tables("S_Col").NewRow
                    ds.Tables("S_Col").Rows.Add(tpPtrDR)
                Else
                    tpPtrDR = tpView(0)
                End If
                tpPtrDR.BeginEdit()
                tpPtrDR.Item("FGuid") = billTable.TableCols(tpCount).ID
                tpPtrDR.Item("S_Controls") = tpKey
                tpPtrDR.Item("FIndex") = tpCount
                tpPtrDR.Item("FLeft") = billTable.TableCols(tpCount).Left
                tpPtrDR.Item("FWidth") = billTable.TableCols(tpCount).Width
                tpPtrDR.Item("FAlignH") = billTable.TableCols(tpCount).AlignH
                tpPtrDR.Item("FFormat") = billTable.TableCols(tpCount).Format
                tpPtrDR.Item("FPara") = billTable.TableCols(tpCount).Para
                tpPtrDR.Item("FPre") = billTable.TableCols(tpCount).Pre
                tpPtrDR.Item("FSuf") = billTable.TableCols(tpCount).Suf
                tpPtrDR.Item("FSplitCol") = billTable.TableCols(tpCount).SplitCol

                tpPtrDR.Item("FFontName") = billTable.TableCols(tpCount).FontName
                tpPtrDR.Item("FFontSize") = billTable.TableCols(tpCount).FontSize
                tpPtrDR.Item("FFontUnderline") = billTable.TableCols(tpCount).FontUnderline
                tpPtrDR.Item("FFontStrikethrough") = billTable.TableCols(tpCount).FontStrikethrough
                tpPtrDR.Item("FFontBold") = billTable.TableCols(tpCount).FontBold
                tpPtrDR.Item("FFontItalic") = billTable.TableCols(tpCount).FontItalic
                tpPtrDR.Item("FFontColor") = billTable.TableCols(tpCount).FontColor.ToArgb
                tpPtrDR.Item("FWordWrap") = billTable.TableCols(tpCount).WordWrap
                tpPtrDR.Item("S_ClassField") = billTable.TableCols(tpCount).FieldID
                tpPtrDR.EndEdit()
            Next
        End With
    End Sub

    ''' <summary>
    ''' Replaces the combo's items with the name of each installed font family, in the order the
    ''' collection returns them. The collection is disposed once the names have been copied.
    ''' </summary>
    Public Sub FillFontNames(ByVal combo As System.Windows.Forms.ComboBox)
        Dim tpInstalledFontCollection As System.Drawing.Text.InstalledFontCollection
        Dim tempFF As FontFamily()
        tpInstalledFontCollection = New System.Drawing.Text.InstalledFontCollection
        tempFF = tpInstalledFontCollection.Families
        combo.Items.Clear()
        Dim tpA As Integer = 0
        For tpA = 0 To tempFF.Length - 1
            combo.Items.Add(tempFF(tpA).Name)
        Next
        tpInstalledFontCollection.Dispose()
    End Sub

    ''' <summary>
    ''' Creates one S_ClassField row for a class and returns a Hashtable with its FieldID,
    ''' FieldCaption and FieldName. The first call for a classID also adds the system rows. On an
    ''' exception the message is shown and Nothing is returned.
    ''' </summary>
    Public Function AddClassField(ByVal conn As CommonClass.Connection, ByVal ds As DataSet, _
    ByVal classID As String, ByVal tableName As String, ByVal entryName As String) As Hashtable

        Try
            Dim j As Integer
            Dim tpNewField As DataRow
            Dim tpTable As DataTable
            Dim tempID As String
            Dim tempHash As Hashtable
            Dim tempNewRow As DataRow
            tpTable = ds.Tables("S_ClassField")
            tpNewField = tpTable.NewRow
            tempID = GuidGenerator.NewGuid
            ' The per-class counter lives in S_Ini under section "FieldCount" with the classID as
            ' key. It is read (default 0) and written back already incremented before the row is
            ' built, so successive calls get 0, 1, 2 and so on. The counter still moves forward if
            ' a later step fails.
            j = CInt(ReadIniValue(ds.Tables("S_Ini"), "FieldCount", classID, 0))
            WriteIniValue(ds.Tables("S_Ini"), "FieldCount", classID, j + 1)
            tempHash = New Hashtable

            With tpNewField
                .BeginEdit()
                .Item("FGUID") = tempID
                .Item("FAllowEdit") = True
                .Item("FTableName") = "C_" & tableName
                .Item("FSource") = 1
                .Item("FOrder") = j
                .Item("FFieldType") = 0
                .Item("S_Class") = classID
                .Item("FClassLevel") = 3
                ' Any j above 0 produces an ordinary user field. Only the very first call per
                ' class, with j equal to 0, takes the Else branch.
                If j <> 0 Then
                    ' Any name that does not contain "Header", compared case-insensitively, is
                    ' treated as an entry or footer table.
                    If InStr(tableName, "Header", CompareMethod.Text) = 0 Then
                        ' An entry name is cut from "Entry_", so "Bill_Entry_1" becomes "Entry1_";
                        ' a footer name has none and is kept whole, "Bill_X_Footer" giving
                        ' "BillXFooter_". FTableName was already set from the unchanged name.
                        tableName = Replace(Mid(tableName, Math.Max(InStr(tableName, "Entry_", CompareMethod.Text), 1)), "_", "", 1, -1, 0) & "_"
                    Else
                        tableName = "Header"
                    End If
                    ' A header field is named "字段" followed by j. Other tables get the entry name
                    ' without underscores, a dot, then the same text: entryName "Entry_1" with j =
                    ' 3 gives "Entry1.字段3".
                    .Item("FName") = (IIf(tableName = "Header", "", Replace(entryName, "_", "") & ".") & "字段") & j.ToString
                    ' The code comes from the helper applied to "字段" plus j, so it depends only on
                    ' j and not on the table.
                    .Item("FCode") = AppHelpers.GetPinYinInitials(conn, "字段" & j.ToString, False, 50)
                    .Item("FIsSystem") = False
                Else
                    ' On the first call the fixed Guid, Code and Name rows are added, with FOrder
                    ' -3, -2 and -1 and FClassLevel 2. Their FTableName uses the caller's
                    ' tableName, because the Else branch rewrites it only afterwards.
                    tempNewRow = tpTable.NewRow
                    tempNewRow.Item("FGUID") = GuidGenerator.NewGuid
                    tempNewRow.Item("FAllowEdit") = True
                    tempNewRow.Item("FTableName") = "C_" & tableName
                    tempNewRow.Item("FSource") = 1
                    tempNewRow.Item("FOrder") = -3
                    tempNewRow.Item("FName") = "内码"
                    tempNewRow.Item("FCode") = "Guid"
                    tempNewRow.Item("FIsSystem") = True
                    tempNewRow.Item("S_Class") = classID
                    tempNewRow.Item("FClassLevel") = 2
                    tpTable.Rows.Add(tempNewRow)

                    tempNewRow = tpTable.NewRow
                    tempNewRow.Item("FGUID") = GuidGenerator.NewGuid
                    tempNewRow.Item("FAllowEdit") = True
                    tempNewRow.Item("FTableName") = "C_" & tableName
                    tempNewRow.Item("FSource") = 1
                    tempNewRow.Item("FOrder") = -2
                    tempNewRow.Item("FName") = "代码"
                    tempNewRow.Item("FCode") = "Code"
                    tempNewRow.Item("FIsSystem") = True
                    tempNewRow.Item("S_Class") = classID
                    tempNewRow.Item("FClassLevel") = 2
                    tpTable.Rows.Add(tempNewRow)

                    tempNewRow = tpTable.NewRow
                    tempNewRow.Item("FGUID") = GuidGenerator.NewGuid
                    tempNewRow.Item("FAllowEdit") = True
                    tempNewRow.Item("FTableName") = "C_" & tableName
                    tempNewRow.Item("FSource") = 1
                    tempNewRow.Item("FOrder") = -1
                    tempNewRow.Item("FName") = "名称"
                    tempNewRow.Item("FCode") = "Name"
                    tempNewRow.Item("FIsSystem") = True
                    tempNewRow.Item("S_Class") = classID
                    tempNewRow.Item("FClassLevel") = 2
                    tpTable.Rows.Add(tempNewRow)

                    ' The field being created becomes the system BillID field, with FFieldType -1,
                    ' in place of a numbered user field.
                    .Item("FCode") = "BillID"
                    .Item("FName") = "单据内码"
                    .Item("FFieldType") = -1
                    .Item("FObject") = "Bill0000-0000-0000-0000-000000000000"
                    .Item("FIsSystem") = True
                    If InStr(tableName, "Header", CompareMethod.Text) = 0 Then
                        tableName = Replace(Mid(tableName, Math.Max(InStr(tableName, "Entry_", CompareMethod.Text), 1)), "_", "", 1, -1, 0) & "_"
                    Else
                        tableName = "Header"
                    End If
                End If
                ' The caption and name are copied while the row is still being edited, so the
                ' caller receives the same FName and FCode that go into the table.
                tempHash.Item("FieldID") = tempID
                tempHash.Item("FieldCaption") = .Item("FName")
                tempHash.Item("FieldName") = .Item("FCode")

                .EndEdit()
                ' The main field row is added last, after any system rows, and only once all its
                ' values are set.
                tpTable.Rows.Add(tpNewField)
                Return tempHash
            End With
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Returns BaseDirectory with forward slashes turned into backslashes and exactly one trailing
    ''' backslash added when it is missing, so "C:/App" becomes "C:\App\". The result is typed
    ''' Object. If an exception occurs, the message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetAppDirectory() As Object
        Try
            Dim domain As AppDomain
            Dim directory As String
            domain = AppDomain.CurrentDomain
            directory = domain.BaseDirectory
            directory = Replace(directory, "/", "\")
            GetAppDirectory = IIf(Right(directory, 1) = "\", directory, directory & "\")
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Function

End Module

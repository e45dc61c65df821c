''' <summary>
''' 函数
''' </summary>
Friend Module AppHelpers

    ''' <summary>
    ''' 显示错误信息
    ''' </summary>
    ''' <param name="message">错误信息</param>
    ''' <param name="stackTrace">堆栈消息</param>
    Public Sub ShowMessage(ByVal message As String, ByVal stackTrace As String)
        ' ReturnLetter sends caught exceptions here instead of rethrowing them, so a failed lookup
        ' shows up as a message and does not stop GetPinYinInitials.
        Dim messageForm As New CommonClass.Message(message, stackTrace, BillLayoutSerializer.PromptCaption)
        messageForm.Show()
    End Sub

#Region "单位转换"
    ''' <summary>
    ''' 将厘米转换成逻辑点
    ''' </summary>
    ''' <param name="centimeters">厘米</param>
    ''' <param name="dpi">屏幕的密度</param>
    ''' <returns>返回逻辑点</returns>
    Public Function CentimetersToPixels(ByVal centimeters As Double, Optional ByVal dpi As Short = 96) As Long
        ' Centimetres are turned into inches (2.54 cm each) and then multiplied by dpi. The Double
        ' result is implicitly converted to Long, which rounds to the nearest integer, with halves
        ' going to the even neighbour. For example, 1 cm at 96 dpi gives 96 / 2.54 = 37.795, which
        ' is returned as 38.
        Return centimeters * dpi / 2.54
    End Function
    ''' <summary>
    ''' 将逻辑点转换成厘米
    ''' </summary>
    ''' <param name="pixels">逻辑点</param>
    ''' <param name="dpi">屏幕的密度</param>
    ''' <returns>返回厘米</returns>
    Public Function PixelsToCentimeters(ByVal pixels As Long, Optional ByVal dpi As Short = 96) As Double
        ' This is the inverse of CentimetersToPixels, rounded to two decimals, so a round trip is
        ' not exact. For example, 38 px at 96 dpi gives 38 / 96 * 2.54 = 1.00542, which is
        ' returned as 1.01.
        Return Math.Round(pixels / dpi * 2.54, 2)
    End Function

    ''' <summary>
    ''' 将毫米转换成逻辑点
    ''' </summary>
    ''' <param name="millimeters">毫米</param>
    ''' <param name="dpi">屏幕的密度</param>
    ''' <returns>返回逻辑点</returns>
    Public Function MillimetersToPixels(ByVal millimeters As Double, Optional ByVal dpi As Short = 96) As Long
        ' This works the same way as CentimetersToPixels, with 25.4 mm per inch. For example, 10
        ' mm at 96 dpi gives 37.795, which is returned as 38.
        Return millimeters * dpi / 25.4
    End Function
    ''' <summary>
    ''' 将逻辑点转换成毫米
    ''' </summary>
    ''' <param name="pixels">逻辑点</param>
    ''' <param name="dpi">屏幕的密度</param>
    ''' <returns>返回毫米</returns>
    Public Function PixelsToMillimeters(ByVal pixels As Long, Optional ByVal dpi As Short = 96) As Double
        ' Unlike PixelsToCentimeters, the result is not rounded. For example, 38 px at 96 dpi
        ' returns 10.0541...
        Return pixels / dpi * 25.4
    End Function

    ''' <summary>
    ''' 将缇转换成逻辑点
    ''' </summary>
    ''' <param name="twips">缇</param>
    ''' <param name="dpi">屏幕密度</param>
    ''' <returns>逻辑点</returns>
    Public Function TwipsToPixels(ByVal twips As Long, Optional ByVal dpi As Short = 96) As Long
        ' The result is converted to a whole Long, like the other pixel conversions. At 96 dpi,
        ' 1440 twips gives 1440 * 96 / 1440.18 = 95.988, which is returned as 96.
        Return twips * dpi / 1440.18
    End Function

    ''' <summary>
    ''' 将逻辑点转换成缇
    ''' </summary>
    ''' <param name="pixels">逻辑点</param>
    ''' <param name="dpi">屏幕密度</param>
    ''' <returns>缇</returns>
    Public Function PixelsToTwips(ByVal pixels As Long, Optional ByVal dpi As Short = 96) As Long
        ' The factors 25.4 and 56.7 multiply to 1440.18, the same divisor that TwipsToPixels uses,
        ' so the two functions stay inverse up to rounding. For example, 96 px at 96 dpi gives
        ' 1440.18, which is returned as 1440.
        Return pixels / dpi * 25.4 * 56.7
    End Function

#End Region

    ''' <summary>
    ''' 值是否为空，为空返回空字符串。
    ''' </summary>
    ''' <param name="value">值</param>
    ''' <returns>值是不为空，返回本身值，否则为空字符串</returns>
    Public Function ToStringOrEmpty(ByVal value As Object) As String
        ' IIf evaluates both branches and returns Object, which is implicitly converted to String
        ' on return. Only DBNull is mapped to the empty string; any other value is converted as it
        ' stands.
        Return IIf(IsDBNull(value), "", value)
    End Function

    ''' <summary>
    ''' 值是否为空，为空返回0。
    ''' </summary>
    ''' <param name="value">值</param>
    ''' <returns>值是不为空，返回本身值，否则为0</returns>
    Public Function ToDoubleOrZero(ByVal value As Object) As Double
        ' DBNull becomes 0. Any other value goes through the implicit conversion to Double, so a
        ' number, or a numeric string such as "12.5", comes back as that number.
        Return IIf(IsDBNull(value), 0, value)
    End Function

#Region "名称自动获取拼音码"
    ''' <summary>
    ''' 获取首字母缩写
    ''' </summary>
    ''' <param name="connection">数据库连接</param>
    ''' <param name="text">字符串</param>
    ''' <param name="firstLetterOnly">只取字符串的第一个字符</param>
    ''' <param name="maxLength">最大长度</param>
    Public Function GetPinYinInitials(ByVal connection As CommonClass.Connection, ByVal text As String, Optional ByVal firstLetterOnly As Boolean = False, Optional ByVal maxLength As Integer = 50) As String
        ' The code is built one character at a time. Each character goes through ReturnLetter,
        ' which may return a whole syllable, a single letter, the character itself or nothing, and
        ' the pieces are joined and then cut to maxLength. For example, "中3" with a table value
        ' "ZHONG" for 中 yields "ZHONG3", or "Z3" when firstLetterOnly is True.
        Dim letters As String
        Dim index As Integer
        Dim length As Integer
        ' Mid and Len use one-based positions, so the loop runs from 1 through length inclusive.
        ' An empty text skips the loop entirely.
        index = 1
        length = Len(text)

        While index <= length
            ' letters starts as Nothing, which & treats as an empty string. For the same reason, a
            ' Nothing returned by ReturnLetter after a failure adds nothing to the result.
            letters = letters & ReturnLetter(connection, Mid(text, index, 1), firstLetterOnly)
            index = index + 1
        End While
        ' Truncation happens only after the whole text is processed, so every character is still
        ' looked up even when maxLength is reached early.
        Return Left(letters, maxLength)
    End Function
    ''' <summary>
    ''' 获取单个字符的首字母
    ''' </summary>
    ''' <param name="connection">数据库连接</param>
    ''' <param name="character">字符</param>
    ''' <param name="firstLetterOnly">只取字符串的第一个字符</param>
    Private Function ReturnLetter(ByVal connection As CommonClass.Connection, ByVal character As String, ByVal firstLetterOnly As Boolean) As String
        Dim letter As String
        Dim adoTable As DataTable
        Try

            Dim adoDataset As DataSet
            Dim sql As String
            ' Single quotes in the character are doubled so that the SQL string literal stays
            ' valid. The query fetches that character's entry from S_PinYin.
            sql = "Select FPinYin From S_PinYin Where FText='" & Replace(character, "'", "''") & "'"
            adoDataset = connection.ExecuteQuerys(sql)
            ' The three fallbacks below (no data set, no table, no row) share one rule. A
            ' character without an entry is kept only if, ignoring case, it lies between "A" and
            ' "Z" or between "0" and "9"; otherwise it becomes the empty string.
            If Not adoDataset Is Nothing Then
                If adoDataset.Tables.Count > 0 Then
                    adoTable = adoDataset.Tables(0)
                    If adoTable.Rows.Count > 0 Then
                        Dim adoDataRow As DataRow
                        adoDataRow = adoTable.Rows(0)
                        ' When a row exists, its first column is used: either the whole value, or
                        ' only its first character when firstLetterOnly is set. For example, a
                        ' value "ZHONG" gives "Z".
                        character = IIf(firstLetterOnly, Left(adoDataRow.Item(0), 1), adoDataRow.Item(0))
                    Else
                        ' UCase is used only for the test, so a lowercase "a" passes and is
                        ' returned unchanged as "a". A "-" or a space fails the test and is
                        ' dropped.
                        If Not (UCase(character) >= "A" And UCase(character) <= "Z" Or UCase(character) >= "0" And UCase(character) <= "9") Then
                            character = ""
                        End If
                    End If
                Else
                    If Not (UCase(character) >= "A" And UCase(character) <= "Z" Or UCase(character) >= "0" And UCase(character) <= "9") Then
                        character = ""
                    End If
                End If
            Else
                If Not (UCase(character) >= "A" And UCase(character) <= "Z" Or UCase(character) >= "0" And UCase(character) <= "9") Then
                    character = ""
                End If
            End If
            letter = character
        Catch ex As Exception
            ' On any failure the message is shown and letter is never assigned. Nothing is
            ' returned, so the character contributes nothing to the caller's result.
            ShowMessage(ex.Message, ex.StackTrace)
        End Try

        Return letter
    End Function
#End Region

    ''' <summary>
    ''' 增加名称补零
    ''' </summary>
    ''' <param name="zeroType">0:不补零,1:个位补零,2:十位补零,3:百位补零,4:千位补零,5:万位补零,6:十万位补零,7:百万位补零,8:千万位补零,9:亿位补零,10:十亿位补零,11:百亿位补零,12:千亿位补零</param>
    ''' <returns>补零名称</returns>
    Public Function GetZeroPaddingName(ByVal zeroType As String) As String
        ' zeroType is a numeric string, and its integer part picks an entry in the 13-name table.
        ' Int truncates, so "3" and "3.9" both give "百位补零". Only values from 0 to 12 index the
        ' table.
        If IsNumeric(zeroType) Then
            Dim names() As String = {"不补零", "个位补零", "十位补零", "百位补零", "千位补零", "万位补零", "十万位补零", "百万位补零", "千万位补零", "亿位补零", "十亿位补零", "百亿位补零", "千亿位补零"}
            Return names(Int(zeroType))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' 数字格式
    ''' </summary>
    ''' <param name="formatType">格式集合类型</param>
    Public Function GetNumberFormatItems(ByVal formatType As Design.EnumFormat) As Collection
        ' The returned Collection is one-based and always starts with an empty string as its first
        ' item. Whole adds complete number formats, Part adds single-digit-position placeholders,
        ' and All adds both, with the Whole entries first. Any other value gets only the empty
        ' entry.
        Dim items As Collection
        items = New Collection
        items.Add("")

        If formatType = Design.EnumFormat.All Or formatType = Design.EnumFormat.Whole Then
            items.Add("0")
            items.Add("0.0")
            items.Add("0.00")
            items.Add("0.000")
            items.Add("0.0000")

            items.Add("#,##0.0")
            items.Add("#,##0.00")
            items.Add("#,##0.000")
            items.Add("#,##0.0000")

            items.Add("0%")
            items.Add("0.00%")
            items.Add("0.000%")
            items.Add("0.0000%")

            items.Add("0‰")
            items.Add("0.00‰")
            items.Add("0.000‰")
            items.Add("0.0000‰")

            ' Entries in angle brackets are labels for special renderings (amount in words,
            ' Chinese numerals), not numeric format patterns.
            items.Add("<人民币大写>")
            items.Add("<数字大写>")
            items.Add("<英文大写金额>")
        End If

        ' Each Part entry names one digit position, from thousandths up to hundreds of billions.
        ' Every position comes in three variants (小写, 汉字, 大写), giving 45 entries in all.
        If formatType = Design.EnumFormat.All Or formatType = Design.EnumFormat.Part Then
            items.Add("<千分位(小写)>")
            items.Add("<百分位(小写)>")
            items.Add("<十分位(小写)>")
            items.Add("<个位(小写)>")
            items.Add("<十位(小写)>")
            items.Add("<百位(小写)>")
            items.Add("<千位(小写)>")
            items.Add("<万位(小写)>")
            items.Add("<十万位(小写)>")
            items.Add("<百万位(小写)>")
            items.Add("<千万位(小写)>")
            items.Add("<亿位(小写)>")
            items.Add("<十亿位(小写)>")
            items.Add("<百亿位(小写)>")
            items.Add("<千亿位(小写)>")

            items.Add("<千分位(汉字)>")
            items.Add("<百分位(汉字)>")
            items.Add("<十分位(汉字)>")
            items.Add("<个位(汉字)>")
            items.Add("<十位(汉字)>")
            items.Add("<百位(汉字)>")
            items.Add("<千位(汉字)>")
            items.Add("<万位(汉字)>")
            items.Add("<十万位(汉字)>")
            items.Add("<百万位(汉字)>")
            items.Add("<千万位(汉字)>")
            items.Add("<亿位(汉字)>")
            items.Add("<十亿位(汉字)>")
            items.Add("<百亿位(汉字)>")
            items.Add("<千亿位(汉字)>")

            items.Add("<千分位(大写)>")
            items.Add("<百分位(大写)>")
            items.Add("<十分位(大写)>")
            items.Add("<个位(大写)>")
            items.Add("<十位(大写)>")
            items.Add("<百位(大写)>")
            items.Add("<千位(大写)>")
            items.Add("<万位(大写)>")
            items.Add("<十万位(大写)>")
            items.Add("<百万位(大写)>")
            items.Add("<千万位(大写)>")
            items.Add("<亿位(大写)>")
            items.Add("<十亿位(大写)>")
            items.Add("<百亿位(大写)>")
            items.Add("<千亿位(大写)>")
        End If

        ' For All, the collection holds 66 items: the empty entry, 20 Whole formats and 45 Part
        ' placeholders.
        Return items
    End Function

    ''' <summary>
    ''' 日期时间格式
    ''' </summary>
    ''' <param name="formatType">格式集合类型</param>
    Public Function GetDateFormatItems(ByVal formatType As Design.EnumFormat) As Collection
        ' This follows the same layout as GetNumberFormatItems: an empty first entry, then the
        ' Whole patterns, then the Part pieces.
        Dim items As Collection
        items = New Collection
        items.Add("")
        If formatType = Design.EnumFormat.All Or formatType = Design.EnumFormat.Whole Then
            ' The patterns use YYYY/YY for the year, MM/M for the month and DD/D for the day.
            ' HH/H, NN/N and SS/S cover hours, minutes and seconds; N marks minutes, as in the
            ' classic VB Format codes, which leaves M for the month.
            items.Add("YYYY-MM-DD")
            items.Add("YYYY-M-D")
            items.Add("YY-MM-DD")
            items.Add("YY-M-D")

            items.Add("YYYY年MM月DD日")
            items.Add("YY年MM月DD日")
            items.Add("YYYY年M月D日")
            items.Add("YY年M月D日")

            items.Add("YYYY-MM-DD HH:NN:SS")
            items.Add("YYYY-M-D H:N:S")
            items.Add("YY-M-D H:N:S")
            items.Add("YY-M-D H:N")
            items.Add("M-D H:N")
            items.Add("H:N:S")

            items.Add("YYYY年M月D日  H:N:S")
            items.Add("YYYY年M月D日  H:N")
            items.Add("YY年M月D日  H:N:S")
            items.Add("YY年M月D日  H:N")

            ' The bracketed 大写 and 汉字 entries are named renderings, not patterns built from the
            ' codes above.
            items.Add("<大写日期(YYYY年M月M日)>")
            items.Add("<大写日期(YY年M月M日)>")
            items.Add("<大写日期(M月M日)>")
            items.Add("<汉字日期(YYYY年M月M日)>")
            items.Add("<汉字日期(YY年M月M日)>")
            items.Add("<汉字日期(M月M日)>")
        End If

        If formatType = Design.EnumFormat.All Or formatType = Design.EnumFormat.Part Then
            items.Add("YYYY")
            items.Add("YY")
            items.Add("MM")
            items.Add("M")
            items.Add("DD")
            items.Add("D")
            items.Add("HH")
            items.Add("H")
            items.Add("NN")
            items.Add("N")
            items.Add("SS")
            items.Add("S")
            ' In this Part list, W is the only code not used in any Whole pattern.
            items.Add("W")

            items.Add("<大写年(YYYY)>")
            items.Add("<大写年(YY)>")
            items.Add("<大写月(MM)>")
            items.Add("<大写月(M)>")
            items.Add("<大写日(DD)>")
            items.Add("<大写日(D)>")
            items.Add("<大写星期(W)>")

            items.Add("<汉字年(YYYY)>")
            items.Add("<汉字年(YY)>")
            items.Add("<汉字月(MM)>")
            items.Add("<汉字月(M)>")
            items.Add("<汉字日(DD)>")
            items.Add("<汉字日(D)>")
            items.Add("<汉字星期(W)>")
        End If

        ' For All, the collection holds 52 items: the empty entry, 24 Whole formats and 27 Part
        ' items.
        Return items
    End Function

    ''' <summary>
    ''' 字段关联设置
    ''' </summary>
    ''' <param name="classDataSet">数据集</param>
    ''' <param name="fieldRow">字段集</param>
    Public Sub UpdateRelationFields(ByVal classDataSet As DataSet, ByVal fieldRow As DataRow)
        Dim ExpressLeft As String
        Dim TableExpression As String
        Dim FieldLeftFlag As Integer
        Dim FieldRightFlag As Integer
        Dim FieldEndFlag As Integer
        Dim ValueLeftFlag As Integer
        Dim ValueRightFlag As Integer
        Dim ClassTableName As String
        Dim FieldName As String
        Dim ClassCode As String
        Dim ClassGuid As String
        Dim FieldClassGuid As String
        Dim CurrentClassGuid As String
        Dim TheFieldName As String
        Dim ValueFieldName As String
        Dim DataRowClass() As DataRow
        Dim DataRowClassField() As DataRow
        Dim DataRowValueField() As DataRow

        ' Dependencies are recorded in reverse. For every field that fieldRow's formula reads,
        ' fieldRow's code is added to that field's FRelationFields list in classDataSet, so each
        ' source field lists the formula fields that read it. Spaces are removed first so the
        ' bracket searches below work on compact text.
        ExpressLeft = Replace(ToStringOrEmpty(fieldRow("FExpressions")), " ", "")

        If Len(ExpressLeft) > 0 Then
            ' The text before the first "{" names the function. SUM, MAX, MIN and AVERAGE read a
            ' field of another class, and any other prefix is handled as a same-class formula.
            ' Text with no "{" at all is a plain same-class formula.
            If InStr(ExpressLeft, "{") <> 0 Then
                FieldLeftFlag = InStr(ExpressLeft, "{")
                TableExpression = UCase(Left(ExpressLeft, FieldLeftFlag - 1))

                Select Case TableExpression
                    Case "SUM", "MAX", "MIN", "AVERAGE"
                        '统计函数取关联资料中的值
                        FieldLeftFlag = InStr(ExpressLeft, "{[")
                        ' Take "SUM{[Order].[Amount]}" as an example. "{[" is at position 4 and
                        ' "]." at 11, so the class name is Mid(…, 6, 5) = "Order". ".[" at 12 and
                        ' "]" at 20 then give the field name "Amount".
                        If FieldLeftFlag > 0 Then
                            FieldRightFlag = InStr(FieldLeftFlag, ExpressLeft, "].")
                            If FieldRightFlag > FieldLeftFlag Then
                                ClassTableName = Mid(ExpressLeft, FieldLeftFlag + 2, FieldRightFlag - FieldLeftFlag - 2)
                                FieldLeftFlag = InStr(ExpressLeft, ".[")
                                FieldRightFlag = InStr(FieldLeftFlag, ExpressLeft, "]")
                                If FieldRightFlag > FieldLeftFlag Then
                                    FieldName = Mid(ExpressLeft, FieldLeftFlag + 2, FieldRightFlag - FieldLeftFlag - 2)
                                    ' The class code comes from the class that owns fieldRow, not
                                    ' from the referenced class. Select(...)(0) requires that
                                    ' class row to exist in S_Class; if it is missing, an
                                    ' exception is raised here.
                                    ClassCode = CType(classDataSet.Tables("S_Class").Select("FGuid='" & fieldRow("S_Class") & "'")(0)("FCode"), String)
                                    DataRowClass = classDataSet.Tables("S_Class").Select("FName='" & ClassTableName & "'")

                                    If DataRowClass.Length > 0 Then
                                        ClassGuid = CType(DataRowClass(0)("FGuid"), String)
                                        ' DataRowClass is reused here to hold the matching
                                        ' S_ClassField rows of the referenced class, not class
                                        ' rows.
                                        DataRowClass = classDataSet.Tables("S_ClassField").Select("S_Class='" & ClassGuid & "' and FName='" & FieldName & "'")

                                        ' Entries take the form {ClassCode}.[FieldCode] because
                                        ' the dependent field sits in another class. An entry
                                        ' already there is not appended again.
                                        For a As Integer = 0 To DataRowClass.Length - 1
                                            ' Because each entry ends with "]", the InStr test
                                            ' does not mistake {C1}.[F1] for part of {C1}.[F10]. A
                                            ' new entry is appended after a comma.
                                            If ToStringOrEmpty(DataRowClass(a)("FRelationFields")) = "" Then
                                                DataRowClass(a)("FRelationFields") = "{" & ClassCode & "}.[" & fieldRow("FCode") & "]"
                                            ElseIf InStr(CType(DataRowClass(a)("FRelationFields"), String), "{" & ClassCode & "}.[" & fieldRow("FCode") & "]") = 0 Then
                                                DataRowClass(a)("FRelationFields") = DataRowClass(a)("FRelationFields") & ",{" & ClassCode & "}.[" & fieldRow("FCode") & "]"
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If

                    Case Else
                        ' Braces are replaced by parentheses one for one, so character positions
                        ' do not change. From here on only the [name] tokens matter, and each is
                        ' looked up in fieldRow's own class.
                        ExpressLeft = Replace(Replace(ExpressLeft, "{", "("), "}", ")")
                        FieldLeftFlag = 0
                        FieldClassGuid = CType(fieldRow("S_Class"), String)
                        ' FieldEndFlag starts at 0, so the first search begins at position 1. Each
                        ' pass looks for the next "[" after the previous "]" and then the "]" that
                        ' follows it. For example, "ROUND([Price]*[Qty],2)" yields Price and then
                        ' Qty.
                        Do
                            FieldLeftFlag = InStr(FieldEndFlag + 1, ExpressLeft, "[")
                            FieldEndFlag = InStr(FieldLeftFlag + 1, ExpressLeft, "]")

                            ' When either bracket is missing, -1 is stored so the loop condition
                            ' fails and the scan ends. The same test stops the scan when the only
                            ' "]" found lies before the missing "[".
                            If FieldEndFlag > FieldLeftFlag And FieldLeftFlag > 0 Then
                                TheFieldName = Mid(ExpressLeft, FieldLeftFlag + 1, FieldEndFlag - FieldLeftFlag - 1)
                                ' A name with no matching field in the class is skipped, because
                                ' the loop below then runs zero times.
                                DataRowClassField = classDataSet.Tables("S_ClassField").Select("S_Class='" & FieldClassGuid & "' and FName='" & TheFieldName & "'")

                                For b As Integer = 0 To DataRowClassField.Length - 1
                                    If ToStringOrEmpty(DataRowClassField(b)("FRelationFields")) = "" Then
                                        ' Same-class entries are plain "[code]" with no class
                                        ' prefix. For example, field F03 reading [Price] gives
                                        ' Price's list "[F03]", and a later F04 makes it
                                        ' "[F03],[F04]".
                                        DataRowClassField(b)("FRelationFields") = "[" & fieldRow("FCode") & "]"
                                    ElseIf InStr(CType(DataRowClassField(b)("FRelationFields"), String), "[" & fieldRow("FCode") & "]") = 0 Then
                                        DataRowClassField(b)("FRelationFields") = DataRowClassField(b)("FRelationFields") & ",[" & fieldRow("FCode") & "]"
                                    End If
                                Next
                            Else
                                FieldEndFlag = -1
                            End If
                        Loop While FieldEndFlag > FieldLeftFlag
                End Select
            Else
                '取当前资料中的值
                CurrentClassGuid = CType(fieldRow("S_Class"), String)
                ' This is the same scan as in the brace case, on the unchanged text. For
                ' "[Price]*[Qty]", the passes find Price (brackets at 1 and 7) and Qty (at 9 and
                ' 13); the next search finds no "[", so the loop ends.
                Do
                    ValueLeftFlag = InStr(ValueRightFlag + 1, ExpressLeft, "[")
                    ValueRightFlag = InStr(ValueLeftFlag + 1, ExpressLeft, "]")

                    If ValueRightFlag > ValueLeftFlag And ValueLeftFlag > 0 Then
                        ValueFieldName = Mid(ExpressLeft, ValueLeftFlag + 1, ValueRightFlag - ValueLeftFlag - 1)
                        DataRowValueField = classDataSet.Tables("S_ClassField").Select("S_Class='" & CurrentClassGuid & "' and FName='" & ValueFieldName & "'")

                        For c As Integer = 0 To DataRowValueField.Length - 1
                            If ToStringOrEmpty(DataRowValueField(c)("FRelationFields")) = "" Then
                                DataRowValueField(c)("FRelationFields") = "[" & fieldRow("FCode") & "]"
                            ElseIf InStr(CType(DataRowValueField(c)("FRelationFields"), String), "[" & fieldRow("FCode") & "]") = 0 Then
                                DataRowValueField(c)("FRelationFields") = DataRowValueField(c)("FRelationFields") & ",[" & fieldRow("FCode") & "]"
                            End If
                        Next
                    Else
                        ValueRightFlag = -1
                    End If
                Loop While ValueRightFlag > ValueLeftFlag
            End If
        End If

    End Sub

    ''' <summary>
    ''' 生成字段公式
    ''' </summary>
    ''' <param name="classDataSet">数据集</param>
    ''' <param name="expression">字段公式</param>
    ''' <returns>活跃状态公式和非活跃状态公式</returns>
    Public Function BuildFieldExpression(ByVal classDataSet As DataSet, ByVal expression As String) As String
        Dim Result As String
        Dim FunctionName As String
        Dim ClassLeftFlag As Integer
        Dim ClassRightFlag As Integer
        Dim ClassTableName As String
        Dim ClassRows() As DataRow
        Dim ClassCode As String
        Dim ClassGuid As String
        Dim FieldName As String
        Dim FieldCode As String
        Dim ExpressionType As String
        Dim ClassFieldTable As DataTable
        Dim ExpressionText As String
        Dim ActivePassiveTable As Hashtable
        Dim FieldLeftFlag As Integer
        Dim FieldRightFlag As Integer
        Dim FieldRows() As DataRow
        Dim TheFieldName As String
        Dim AllowEdit As Boolean

        ' A formula written with display names is turned into pipe-separated definitions keyed by
        ' field codes. Each definition is: a leading part (All or Active), the field code list, a
        ' type (SUM, Calc or Fun) and the rewritten expression. Several definitions are joined by
        ' ";".
        expression = Trim(Replace(expression, " ", ""))

        If Len(expression) > 0 Then
            If InStr(expression, "{") <> 0 Then
                ClassLeftFlag = InStr(expression, "{")
                ' The function name is the upper-cased text before the first "{", so "sum{...}" is
                ' treated as SUM.
                FunctionName = UCase(Left(expression, ClassLeftFlag - 1))

                Select Case FunctionName
                    Case "SUM"
                        ' SUM expects the form "{[Class].[Field]}". The class name starts two
                        ' characters after "{" and ends at the first "]." found from the "{".
                        ClassRightFlag = InStr(ClassLeftFlag, expression, "].")
                        ClassTableName = Mid(expression, ClassLeftFlag + 2, ClassRightFlag - ClassLeftFlag - 2)
                        ClassRows = classDataSet.Tables("S_Class").Select("FName='" & ClassTableName & "'")
                        If ClassRows.Length > 0 Then
                            ClassCode = CType(ClassRows(0)("FCode"), String)
                            ClassGuid = CType(ClassRows(0)("FGuid"), String)
                            ClassLeftFlag = InStr(expression, ".[")
                            If ClassLeftFlag > 0 Then
                                ClassRightFlag = InStr(ClassLeftFlag, expression, "]")
                                If ClassRightFlag > ClassLeftFlag Then
                                    FieldName = Mid(expression, ClassLeftFlag + 2, ClassRightFlag - ClassLeftFlag - 2)
                                    ClassRows = classDataSet.Tables("S_ClassField").Select("S_Class='" & ClassGuid & "' and FName='" & FieldName & "'")
                                    If ClassRows.Length > 0 Then
                                        FieldCode = CType(ClassRows(0)("FCode"), String)
                                        ' Here ClassCode belongs to the summed class itself,
                                        ' unlike UpdateRelationFields, which writes the code of
                                        ' the class that owns the formula. For example, class
                                        ' Order coded C02 with field Amount coded F05 gives
                                        ' "All|{C02}.[F05]|SUM|{C02}.[F05]". If the class or field
                                        ' is not found, Result stays unassigned.
                                        Result = "All|{" & ClassCode & "}.[" & FieldCode & "]|" & FunctionName & "|{" & ClassCode & "}.[" & FieldCode & "]"
                                    End If
                                End If
                            End If
                        End If
                    ' MAX, MIN and AVERAGE produce no definition: Result stays unassigned and is
                    ' returned as Nothing.
                    Case "MAX", "MIN", "AVERAGE"
                    Case Else
                        ' Braces are turned into parentheses before the recursive call, so that
                        ' call takes the brace-free branch. Without the replacement, the call
                        ' would see the same "{" and recurse again.
                        expression = Replace(Replace(expression, "{", "("), "}", ")")
                        expression = BuildFieldExpression(classDataSet, expression)
                        Return expression
                End Select
            Else
                ' Each [Name] token is looked up by FName across the whole S_ClassField table,
                ' with no class filter. The first match supplies both the code and the FAllowEdit
                ' flag.
                ClassFieldTable = classDataSet.Tables("S_ClassField")
                ActivePassiveTable = New Hashtable
                ' The two lists start with only their prefixes. A trailing comma after the loop
                ' shows that at least one field was added to that list.
                ActivePassiveTable("Active") = "Active|"
                ActivePassiveTable("Passive") = "All|"
                ExpressionText = expression

                Do
                    FieldLeftFlag = InStr(FieldRightFlag + 1, expression, "[")
                    FieldRightFlag = InStr(FieldLeftFlag + 1, expression, "]")

                    If FieldRightFlag > FieldLeftFlag And FieldLeftFlag > 0 Then
                        TheFieldName = Mid(expression, FieldLeftFlag + 1, FieldRightFlag - FieldLeftFlag - 1)
                        FieldRows = ClassFieldTable.Select("FName='" & TheFieldName & "'")
                        If FieldRows.Length > 0 Then
                            ' Replace rewrites every occurrence of the bracketed name in
                            ' ExpressionText. The scan itself still walks the original expression,
                            ' so its positions stay valid.
                            ExpressionText = Replace(ExpressionText, "[" & TheFieldName & "]", "[" & CType(FieldRows(0)("FCode"), String) & "]")
                            AllowEdit = CType(FieldRows(0)("FAllowEdit"), Boolean)
                            ' Editable fields go to the Active list. All other fields go to the
                            ' Passive list, whose prefix is All.
                            If AllowEdit Then
                                ActivePassiveTable("Active") = ActivePassiveTable("Active") & "[" & FieldRows(0)("FCode") & "],"
                            Else
                                ActivePassiveTable("Passive") = ActivePassiveTable("Passive") & "[" & FieldRows(0)("FCode") & "],"
                            End If
                        End If
                    Else
                        FieldRightFlag = -1
                    End If
                Loop While FieldRightFlag > FieldLeftFlag

                ExpressionType = "Calc"
                ' A formula starting with IIF( is typed Fun, and anything else is typed Calc. The
                ' test runs on the rewritten text, which keeps the same start.
                If UCase(Left(ExpressionText, 4)) = "IIF(" Then
                    ExpressionType = "Fun"
                End If

                ' For example, take "[Price]*[Qty]", where Price (code F01) is editable and Qty
                ' (code F02) is not. This gives "Active|[F01]|Calc|[F01]*[F02]" and
                ' "All|[F02]|Calc|[F01]*[F02]".
                If Right(CType(ActivePassiveTable("Active"), String), 1) = "," Then
                    ActivePassiveTable("Active") = Left(CType(ActivePassiveTable("Active"), String), Len(ActivePassiveTable("Active")) - 1) & "|" & ExpressionType & "|" & ExpressionText
                Else
                    ' A list that received no fields is cleared, so it is left out of the result.
                    ActivePassiveTable("Active") = ""
                End If

                If Right(CType(ActivePassiveTable("Passive"), String), 1) = "," Then
                    ActivePassiveTable("Passive") = Left(CType(ActivePassiveTable("Passive"), String), Len(ActivePassiveTable("Passive")) - 1) & "|" & ExpressionType & "|" & ExpressionText
                Else
                    ActivePassiveTable("Passive") = ""
                End If

                ' Active comes first and the two parts are joined with ";". For the example above
                ' this gives "Active|[F01]|Calc|[F01]*[F02];All|[F02]|Calc|[F01]*[F02]". If
                ' neither list has fields, Result stays unassigned.
                If ActivePassiveTable("Active") <> "" Then
                    Result = CType(ActivePassiveTable("Active"), String)
                End If

                If ActivePassiveTable("Passive") <> "" Then
                    If Result <> "" Then
                        Result = Result & ";" & ActivePassiveTable("Passive")
                    Else
                        Result = CType(ActivePassiveTable("Passive"), String)
                    End If
                End If
            End If

            Return Result
        End If

        ' Only an expression that is empty after spaces are removed reaches this line.
        Return ""
    End Function

    ''' <summary>
    ''' 获取公式中的比较运算符
    ''' </summary>
    ''' <param name="expression">公式</param>
    ''' <returns>比较运算符</returns>
    Private Function GetCompareOperator(ByVal expression As String) As String
        Dim compareOperator As String

        ' The two-character operators are checked before the single ones, so "a>=b" yields ">="
        ' rather than "=" or ">". The first match in this order wins wherever it appears in the
        ' text, and an expression with no operator returns Nothing.
        If InStr(expression, "<>") <> 0 Then
            compareOperator = "<>"
        ElseIf InStr(expression, ">=") <> 0 Then
            compareOperator = ">="
        ElseIf InStr(expression, "<=") <> 0 Then
            compareOperator = "<="
        ElseIf InStr(expression, "=") <> 0 Then
            compareOperator = "="
        ElseIf InStr(expression, ">") <> 0 Then
            compareOperator = ">"
        ElseIf InStr(expression, "<") <> 0 Then
            compareOperator = "<"
        End If

        Return compareOperator
    End Function

    ''' <summary>
    ''' 查找与左括号配对的右括号位置
    ''' </summary>
    ''' <param name="text">字符串</param>
    ''' <param name="startIndex">开始位置</param>
    ''' <param name="openChar">左括号</param>
    ''' <param name="closeChar">右括号</param>
    ''' <returns>右括号位置，未找到返回0</returns>
    Private Function FindMatchingClose(ByVal text As String, ByVal startIndex As Integer, ByVal openChar As String, ByVal closeChar As String) As Integer
        Dim depth As Integer
        Dim closeIndex As Integer
        Dim openIndex As Integer

        ' Positions are one-based, like Mid and InStr. Closing characters before the first opening
        ' one are ignored. Each opener adds one to depth and each closer subtracts one, and the
        ' closer that brings depth back to 0 is returned. For example, "f(a(b)c)d" searched from 1
        ' with "(" and ")" returns 8, and unbalanced text returns 0.
        For index As Integer = startIndex To Len(text)
            If Mid(text, index, 1) = openChar Then
                If openIndex = 0 Then
                    openIndex = index
                End If
                depth = depth + 1
            ElseIf Mid(text, index, 1) = closeChar Then
                If openIndex > 0 Then
                    depth = depth - 1
                    If depth = 0 Then
                        closeIndex = index
                        Exit For
                    End If
                End If
            End If
        Next

        Return closeIndex
    End Function
End Module

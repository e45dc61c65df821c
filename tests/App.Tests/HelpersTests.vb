Imports System.IO

''' <summary>AppHelpers and BillLayoutSerializer, on a copy of the blank template that the build makes.</summary>
Public Class HelpersTests

    ''' <summary>
    ''' Copies the blank template from the program's ini folder to a new temporary file, so each
    ''' call gives a bill that a test can change and save without touching the template.
    ''' </summary>
    Private Shared Function NewBill() As CommonClass.Connection
        Dim copy As String = Path.GetTempFileName()
        File.Copy(Path.Combine(CommonClass.PublicInfo.MainPath, "ini", "ini.bil"), copy, True)
        Return New CommonClass.Connection(copy)
    End Function

    Private Shared Sub AddField(ByVal ds As DataSet, ByVal classGuid As String, ByVal name As String, ByVal code As String, ByVal allowEdit As Boolean)
        ' The new row is filled through the last index, which is the row just added; FAllowEdit
        ' decides whether a formula later lists the field under Active or All.
        ds.Tables("S_ClassField").Rows.Add(ds.Tables("S_ClassField").NewRow())
        With ds.Tables("S_ClassField").Rows(ds.Tables("S_ClassField").Rows.Count - 1)
            .Item("FGuid") = Guid.NewGuid().ToString()
            .Item("S_Class") = classGuid
            .Item("FName") = name
            .Item("FCode") = code
            .Item("FAllowEdit") = allowEdit
        End With
    End Sub

    <Fact>
    Public Sub UnitConversions()
        ' 2.54 cm is one inch: 96 px at the default resolution, and 120 px when 120 is passed.
        Assert.Equal(96L, AppHelpers.CentimetersToPixels(2.54))
        Assert.Equal(120L, AppHelpers.CentimetersToPixels(2.54, 120))
        ' 38 px is 38/96 in, which is 1.00541… cm and is expected back as 1.01.
        Assert.Equal(1.01, AppHelpers.PixelsToCentimeters(38))
        Assert.Equal(96L, AppHelpers.MillimetersToPixels(25.4))
        Assert.Equal(25.4, AppHelpers.PixelsToMillimeters(96), 6)
        ' One inch is 1440 twips, so 96 px and 1440 twips convert into each other.
        Assert.Equal(1440L, AppHelpers.PixelsToTwips(96))
        Assert.Equal(96L, AppHelpers.TwipsToPixels(1440))
    End Sub

    <Fact>
    Public Sub IniValuesAreReadAndWrittenBySectionAndKey()
        Dim ini As DataTable = NewBill().GetDataSet("S_Ini").Tables("S_Ini")
        Assert.Equal("0", BillLayoutSerializer.ReadIniValue(ini, "EntryTable", "Count", "0"))
        Assert.True(BillLayoutSerializer.WriteIniValue(ini, "EntryTable", "Count", "1"))
        Assert.True(BillLayoutSerializer.WriteIniValue(ini, "EntryTable", "Count", "2"))
        ' The second write changes the existing row instead of adding one.
        Assert.Equal(1, ini.Rows.Count)
        Assert.Equal("2", BillLayoutSerializer.ReadIniValue(ini, "EntryTable", "Count", "0"))
        Assert.Equal("", BillLayoutSerializer.ReadIniValue(ini, "TableName", "Count", ""))
    End Sub

    <Fact>
    Public Sub FormulasCompileToFieldCodes()
        Dim ds As DataSet = NewBill().GetDataSet("S_Class", "S_ClassField")
        ds.Tables("S_Class").Rows.Add("E1", "Bill_X_Entry_1", "分录_1")
        ' Only E1 has a class row. It lets the caption 分录_1 stand for the table Bill_X_Entry_1 in
        ' the SUM formula.
        AddField(ds, "H1", "数量", "SL", True)
        AddField(ds, "H1", "单价", "DJ", False)
        AddField(ds, "E1", "金额", "JE", False)
        AddField(ds, "H1", "总数量", "ZSL", True)
        ' Bracketed names become codes. The fields are grouped by edit flag into entries joined by
        ' ";": SL (editable) gives Active|[SL]|Calc|[SL]*[DJ], and DJ (not editable) gives
        ' All|[DJ]|Calc|….
        Assert.Equal("Active|[SL]|Calc|[SL]*[DJ];All|[DJ]|Calc|[SL]*[DJ]", AppHelpers.BuildFieldExpression(ds, "[数量] * [单价]"))
        ' A name inside another name is replaced only where it stands alone in brackets.
        Assert.Equal("Active|[SL],[ZSL]|Calc|[SL]+[ZSL]", AppHelpers.BuildFieldExpression(ds, "[数量]+[总数量]"))
        ' Braces after a function name become parentheses, and the entry kind is Fun instead of
        ' Calc.
        Assert.Equal("Active|[SL]|Fun|IIF([SL]>[DJ],1,0);All|[DJ]|Fun|IIF([SL]>[DJ],1,0)", AppHelpers.BuildFieldExpression(ds, "IIF{[数量]>[单价],1,0}"))
        ' A class caption before a field becomes the class table in braces, and the kind is SUM.
        Assert.Equal("All|{Bill_X_Entry_1}.[JE]|SUM|{Bill_X_Entry_1}.[JE]", AppHelpers.BuildFieldExpression(ds, "sum{[分录_1].[金额]}"))
        Assert.Equal("", AppHelpers.BuildFieldExpression(ds, " "))
    End Sub

    <Fact>
    Public Sub PageLayoutIsSavedToTheBillAndUpdatedInPlace()
        Dim cn As CommonClass.Connection = NewBill()
        Dim ds As DataSet = cn.GetDataSet("S_Controls", "S_Row", "S_Col")
        Dim table As New BillControls.Table With {.ID = "T1", .TableID = "C1", .Bounds = New Rectangle(10, 20, 100, 30), .TabIndex = 29, .BackColor = Color.Teal}
        table.Tag = New Hashtable From {{"ControlType", "TextBox"}}
        table.TableRows.Add(New BillControls.TableRow With {.ID = "R1", .Height = 30})
        ' StringAlignment.Far is 2, the value expected in FAlignH; the first column gets FIndex 1.
        table.TableCols.Add(New BillControls.TableCol With {.ID = "K1", .FieldID = "F1", .AlignH = StringAlignment.Far, .FontBold = True})
        BillLayoutSerializer.SavePageLayout(ds, "P1", table, 1)
        Assert.True(cn.SaveData(ds))
        ' Marks the saved rows as unchanged, so the next SavePageLayout is written as an update of
        ' the same rows.
        ds.AcceptChanges()
        table.Left = 50
        BillLayoutSerializer.SavePageLayout(ds, "P1", table, 1)
        ' Checks that deletions reach the file too: S_Row comes back empty.
        ds.Tables("S_Row").Rows(0).Delete()
        Assert.True(cn.SaveData(ds))

        Dim saved As DataSet = cn.GetDataSet("S_Controls", "S_Row", "S_Col")
        Assert.Equal(1, saved.Tables("S_Controls").Rows.Count)
        Assert.Equal(0, saved.Tables("S_Row").Rows.Count)
        With saved.Tables("S_Controls").Rows(0)
            ' FType is taken from the ControlType entry in the control's Tag.
            Assert.Equal("TextBox", .Item("FType"))
            Assert.Equal("P1", .Item("S_Pages"))
            ' The moved Left of 50 replaced the first saved 10, and S_Controls still holds one
            ' row.
            Assert.Equal(50, .Item("FLeft"))
            Assert.Equal(3.0, .Item("FTabIndex"))
            Assert.Equal(Color.Teal.ToArgb(), .Item("FBackColor"))
            Assert.Equal(1, .Item("FColCount"))
        End With
        With saved.Tables("S_Col").Rows(0)
            Assert.Equal("T1", .Item("S_Controls"))
            Assert.Equal(1, .Item("FIndex"))
            Assert.Equal(2, .Item("FAlignH"))
            Assert.Equal(True, .Item("FFontBold"))
            Assert.Equal("F1", .Item("S_ClassField"))
        End With
    End Sub

    <Fact>
    Public Sub ClassFieldsStartWithSystemFieldsAndAreNamedPerClass()
        Dim cn As CommonClass.Connection = NewBill()
        Dim ds As DataSet = cn.GetDataSet("S_Ini", "S_ClassField")
        ' The first field added to a class brings in its system fields: four rows, the first named
        ' BillID.
        Dim field As Hashtable = BillLayoutSerializer.AddClassField(cn, ds, "H", "Bill_X_Header", "单据头")
        Assert.Equal("BillID", field("FieldName"))
        Assert.Equal(4, ds.Tables("S_ClassField").Select("S_Class='H'").Length)
        field = BillLayoutSerializer.AddClassField(cn, ds, "H", "Bill_X_Header", "单据头")
        Assert.Equal("字段1", field("FieldCaption"))
        ' A user field is captioned 字段1, and its name is built from the pinyin of that caption.
        Assert.Equal("ziduan1", field("FieldName"))
        BillLayoutSerializer.AddClassField(cn, ds, "E", "Bill_X_Entry_1", "分录_1")
        ' Entry fields get their class caption as a prefix; header fields get none.
        Assert.Equal("分录1.字段1", BillLayoutSerializer.AddClassField(cn, ds, "E", "Bill_X_Entry_1", "分录_1")("FieldCaption"))
        Assert.NotNull(BillLayoutSerializer.AddClassField(cn, ds, "F", "Bill_X_Footer", "单据尾"))
        Assert.Equal("单据尾.字段1", BillLayoutSerializer.AddClassField(cn, ds, "F", "Bill_X_Footer", "单据尾")("FieldCaption"))
        ' Two calls on class F leave its FieldCount at 2.
        Assert.Equal("2", BillLayoutSerializer.ReadIniValue(ds.Tables("S_Ini"), "FieldCount", "F", "0"))
        Assert.Equal("C_Bill_X_Footer", ds.Tables("S_ClassField").Select("S_Class='F' And FCode='BillID'")(0)("FTableName"))

        Assert.True(cn.SaveData(ds))
        ' Three classes, each with four system fields and one user field, give 15 saved rows.
        Assert.Equal(15, cn.GetDataSet("S_ClassField").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub PinYinInitialsComeFromTheBillOrKeepLettersAndDigits()
        ' The bill's S_PinYin table turns 字段 into zd, and the hyphen is dropped.
        Assert.Equal("zdA1", AppHelpers.GetPinYinInitials(NewBill(), "字段A-1", True))
        ' A file without S_PinYin: the query fails, and only letters and digits are kept.
        Assert.Equal("A1", AppHelpers.GetPinYinInitials(New CommonClass.Connection(Path.GetTempFileName()), "字段A-1"))
    End Sub
End Class

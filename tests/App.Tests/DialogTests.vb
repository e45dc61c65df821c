''' <summary>The designer's dialogs: background image editing and field properties.</summary>
<Collection("WinForms")>
Public Class DialogTests

    ' Runs act on the first shown form of type T once the modal loop is running, and closes the
    ' form if act throws; the exception is rethrown by Rethrow after ShowDialog returns.
    Private failure As Exception

    Private Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible Then
                        timer.Stop()
                        Try
                            act(DirectCast(f, T))
                        Catch ex As Exception
                            failure = ex
                            f.Close()
                        End Try
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Private Sub Rethrow()
        If failure IsNot Nothing Then Throw New Exception("in the dialog", failure)
    End Sub

    ' An event as the user or the window manager raises it (Xvfb runs none).
    Private Shared Sub Raise(ByVal c As Control, ByVal onEvent As String)
        c.GetType().GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ImageEditRotatesCutsAndHandsTheResultBack()
        WhenShown(Of ImageEditForm)(
            Sub(f)
                f.txtDegree.Text = "90"
                f.btnRotate.PerformClick()
                f.TopCut.Checked = True
                f.labSelect.Top = 20
                Raise(f.labSelect, "OnClick")
                Raise(f.pcb, "OnDoubleClick")
                f.btnOk.PerformClick()
            End Sub)
        Dim result As Image = Design.EditImagefun.ImageEdit(New Bitmap(100, 50))
        Rethrow()
        Assert.Equal(New Size(50, 80), result.Size)
    End Sub

    <Fact>
    Public Sub ImageEditUndoAfterRestoreKeepsTheOriginal()
        WhenShown(Of ImageEditForm)(
            Sub(f)
                f.txtDegree.Text = "90"
                f.btnRotate.PerformClick()
                f.btnInit.PerformClick()
                f.btnCancel.PerformClick()
                f.btnOk.PerformClick()
            End Sub)
        Dim result As Image = Design.EditImagefun.ImageEdit(New Bitmap(100, 50))
        Rethrow()
        Assert.Equal(New Size(100, 50), result.Size)
    End Sub

    <Fact>
    Public Sub AngleBoxTakesOneMinusSign()
        Dim f As New ImageEditForm(New Bitmap(10, 10))
        Dim key As New KeyPressEventArgs("-"c)
        f.txtDegree.Text = "-"
        f.txtDegree.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.txtDegree, New Object() {key})
        Assert.True(key.Handled)
    End Sub

    <Theory>
    <InlineData(90, 50, 100, 45, 5)>
    <InlineData(180, 100, 50, 95, 45)>
    <InlineData(-90, 50, 100, 5, 95)>
    <InlineData(30, 112, 93, 30, 5)>
    Public Sub RotateImageTurnsClockwiseOntoTheBoundingBox(ByVal angle As Single, ByVal width As Integer, ByVal height As Integer, ByVal x As Integer, ByVal y As Integer)
        ' The top-left corner is red; (x, y) is where it lands.
        Dim source As New Bitmap(100, 50)
        Using g As Graphics = Graphics.FromImage(source)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Red, 0, 0, 12, 12)
        End Using
        Dim turned As Bitmap = Design.EditImagefun.RotateImage(source, angle)
        Assert.Equal(New Size(width, height), turned.Size)
        Assert.Equal(Color.Red.ToArgb(), turned.GetPixel(x, y).ToArgb())
    End Sub

    <Fact>
    Public Sub FieldDialogSavesNameTypeDefaultAndExpression()
        Dim ds As New DataSet
        ds.Tables.Add("S_Class").Columns.AddRange({New DataColumn("FGuid"), New DataColumn("FName")})
        Dim fields As DataTable = ds.Tables.Add("S_ClassField")
        For Each c As String In "FGuid S_Class FName FCode FTableName FObject FDefaultValue FExpressions".Split(" "c)
            fields.Columns.Add(c)
        Next
        For Each c As String In "FSource FOrder FFieldType FClassLevel".Split(" "c)
            fields.Columns.Add(c, GetType(Integer))
        Next
        fields.Columns.Add("FIsSystem", GetType(Boolean))
        fields.Columns.Add("FAllowEdit", GetType(Boolean))
        ds.Tables.Add("S_Ini").Columns.AddRange({New DataColumn("FGuid"), New DataColumn("FSection"), New DataColumn("FKeyName"), New DataColumn("FKeyValue")})
        ds.Tables("S_Class").Rows.Add("C1", "单据头")
        Dim cn As New CommonClass.Connection(IO.Path.GetTempFileName())
        BillLayoutSerializer.AddClassField(cn, ds, "C1", "Bill_X_Header", "单据头")
        Dim bound As Hashtable = BillLayoutSerializer.AddClassField(cn, ds, "C1", "Bill_X_Header", "单据头")
        fields.Select("FName='字段1'")(0)("FDefaultValue") = "7"

        Dim form As New Design.frmField With {.DataStore = ds, .DbConnection = cn, .TableID = "C1", .TableName = "Bill_X_Header",
            .TableCaption = "单据头", .FieldID = bound("FieldID"), .FieldCaption = bound("FieldCaption")}
        WhenShown(Of Design.frmField)(
            Sub(f)
                Raise(f, "OnActivated")
                Assert.Equal({"字段1", "7"}, {f.cmbField.Text, f.txtDefaultValue.Text})
                f.cmbField.Text = "单价"
                f.cmbFieldType.SelectedValue = 3
                f.txtDefaultValue.Text = "0"
                f.txtExpressions.Text = "[数量]*[金额]"
                f.btnOK.PerformClick()
            End Sub)
        form.ShowDialog()
        Rethrow()

        Assert.True(form.Ok)
        Assert.Equal("单价", form.FieldCaption)
        Dim saved As DataRow = fields.Select("FGuid='" & form.FieldID & "'")(0)
        Assert.Equal({"C1", "单价", "3", "0", "[数量]*[金额]"}, {saved("S_Class"), saved("FName"), saved("FFieldType").ToString(), saved("FDefaultValue"), saved("FExpressions")})
        Assert.Equal(1, fields.Select("FName='字段1'").Length)
    End Sub
End Class

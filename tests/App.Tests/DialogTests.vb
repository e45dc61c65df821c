''' <summary>The designer's dialogs: background image editing and field properties.</summary>
<Collection("WinForms")>
Public Class DialogTests

    ' Runs act on the first shown form of type T not yet acted on once the modal loop is running,
    ' and closes the form if act throws; the exception is rethrown by Rethrow after ShowDialog returns.
    Private failure As Exception
    Private ReadOnly actedOn As New List(Of Form)

    Private Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible AndAlso Not actedOn.Contains(f) Then
                        timer.Stop()
                        actedOn.Add(f)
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

    ' An exception in the modal loop, such as a paint that fails, is a failure too.
    Public Sub New()
        AddHandler Application.ThreadException, Sub(sender, e) failure = If(failure, e.Exception)
    End Sub

    Private Sub Rethrow()
        If failure IsNot Nothing Then Throw New Exception("in the dialog", failure)
    End Sub

    ' An event as the user or the window manager raises it (Xvfb runs none).
    Private Shared Sub Raise(ByVal c As Control, ByVal onEvent As String)
        c.GetType().GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ' Runs act in the image editor opened on a 100 x 50 picture and gives back the size of the
    ' picture that the editor hands back.
    Private Function EditedSize(ByVal act As Action(Of ImageEditForm)) As Size
        WhenShown(act)
        Dim result As Image = Design.EditImagefun.ImageEdit(New Bitmap(100, 50))
        Rethrow()
        Return result.Size
    End Function

    <Fact>
    Public Sub ImageEditRotatesCutsAndHandsTheResultBack()
        Assert.Equal(New Size(50, 80), EditedSize(
            Sub(f)
                f.txtDegree.Text = "90"
                f.btnRotate.PerformClick()
                f.TopCut.Checked = True
                f.labSelect.Top = 20
                Raise(f.labSelect, "OnClick")
                Raise(f.pcb, "OnDoubleClick")
                f.btnOk.PerformClick()
            End Sub))
    End Sub

    <Fact>
    Public Sub ImageEditUndoAfterRestoreKeepsTheOriginal()
        Assert.Equal(New Size(100, 50), EditedSize(
            Sub(f)
                f.txtDegree.Text = "90"
                f.btnRotate.PerformClick()
                f.btnInit.PerformClick()
                f.btnCancel.PerformClick()
                f.btnOk.PerformClick()
            End Sub))
    End Sub

    <Fact>
    Public Sub ImageEditCutAtTheEdgeKeepsThePicture()
        Assert.Equal(New Size(100, 50), EditedSize(
            Sub(f)
                f.BottomCut.Checked = True
                f.labSelect.Top = 0
                Raise(f.labSelect, "OnClick")
                ' The failed cut's message is closed.
                WhenShown(Of Form)(Sub(message) message.Close())
                Raise(f.pcb, "OnDoubleClick")
                f.btnOk.PerformClick()
            End Sub))
    End Sub

    <Fact>
    Public Sub AngleBoxTakesOneMinusSign()
        Dim f As New ImageEditForm(New Bitmap(10, 10))
        Dim key As New KeyPressEventArgs("-"c)
        f.txtDegree.Text = "-"
        f.txtDegree.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.txtDegree, New Object() {key})
        Assert.True(key.Handled)
    End Sub

    <Fact>
    Public Sub RotateImageTurnsClockwiseOntoTheBoundingBox()
        ' The top-left corner is red; turned by 90 degrees it lands at the top right.
        Dim source As New Bitmap(100, 50)
        Using g As Graphics = Graphics.FromImage(source)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Red, 0, 0, 12, 12)
        End Using
        Dim turned As Bitmap = Design.EditImagefun.RotateImage(source, 90)
        Assert.Equal(New Size(50, 100), turned.Size)
        Assert.Equal(Color.Red.ToArgb(), turned.GetPixel(45, 5).ToArgb())
    End Sub

    <Fact>
    Public Sub FieldDialogSavesNameTypeDefaultAndExpression()
        ' A bill as the designer opens it: the blank template beside the program, with a header class.
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.Copy(CommonClass.PublicInfo.MainPath & "ini/ini.bil", file, True)
        Dim cn As New CommonClass.Connection(file)
        Dim ds As DataSet = cn.GetDataSet("S_Ini", "S_Class", "S_ClassField")
        Dim fields As DataTable = ds.Tables("S_ClassField")
        Dim header As DataRow = ds.Tables("S_Class").NewRow()
        header("FGuid") = "C1"
        header("FName") = "单据头"
        ds.Tables("S_Class").Rows.Add(header)
        ' Another class, earlier in the table, has a field of the same name.
        BillLayoutSerializer.AddClassField(cn, ds, "E1", "Bill_X_Entry_1", "分录_1")
        Dim other As Hashtable = BillLayoutSerializer.AddClassField(cn, ds, "E1", "Bill_X_Entry_1", "分录_1")
        BillLayoutSerializer.AddClassField(cn, ds, "C1", "Bill_X_Header", "单据头")
        Dim bound As Hashtable = BillLayoutSerializer.AddClassField(cn, ds, "C1", "Bill_X_Header", "单据头")
        Dim field1 As DataRow = fields.Select("FName='字段1'")(0)
        field1("FFieldType") = 2
        field1("FDefaultValue") = "7"
        fields.Select("FGuid='" & other("FieldID") & "'")(0)("FName") = "字段1"

        Dim form As New Design.frmField With {.DataStore = ds, .DbConnection = cn, .TableID = "C1", .TableName = "Bill_X_Header",
            .TableCaption = "单据头", .FieldID = bound("FieldID"), .FieldCaption = bound("FieldCaption")}
        WhenShown(Of Design.frmField)(
            Sub(f)
                Raise(f, "OnActivated")
                Assert.Equal({"字段1", "2", "7"}, {f.cmbField.Text, CStr(f.cmbFieldType.SelectedValue), f.txtDefaultValue.Text})
                f.cmbField.SelectedIndex = 0
                Assert.Equal({"字段1", "2", "7"}, {f.cmbField.Text, CStr(f.cmbFieldType.SelectedValue), f.txtDefaultValue.Text})
                f.cmbField.Text = "单价"
                f.cmbFieldType.SelectedValue = 3
                f.txtDefaultValue.Text = "0"
                f.txtExpressions.Text = "[数量]*[金额]"
                f.btnOK.PerformClick()
            End Sub)
        Dim designer As New Form
        designer.Show()
        form.ShowDialog()
        Rethrow()
        Assert.True(designer.Enabled)
        designer.Close()

        Assert.True(form.Ok)
        Assert.Equal("单价", form.FieldCaption)
        Dim saved As DataRow = fields.Select("FGuid='" & form.FieldID & "'")(0)
        Assert.Equal({"C1", "单价", "3", "0", "[数量]*[金额]"}, {saved("S_Class"), saved("FName"), saved("FFieldType").ToString(), saved("FDefaultValue"), saved("FExpressions")})
        Assert.Equal(1, fields.Select("S_Class='C1' And FName='字段1'").Length)
    End Sub
End Class

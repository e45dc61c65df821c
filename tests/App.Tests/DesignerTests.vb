Imports System.IO
Imports System.Reflection

''' <summary>
''' The designer's jobs, each driven through frmDesign as Sub Main starts it: toolbar and menu
''' clicks, mouse drags on the page and the property grid; modal windows are answered in turn.
''' </summary>
<Collection("WinForms")>
Public Class DesignerTests
    Implements IDisposable

    ''' <summary>
    ''' Instance members of any access level, so Field and Raise reach private fields and protected
    ''' On methods; shared members are not found.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own empty folder under the
    ''' temp path, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    ''' <summary>
    ''' Filled before the call that opens a window, because that call blocks until the window
    ''' closes. Answer takes one entry for each modal window it finds.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A Windows Forms timer keeps ticking inside the message loop of a modal window. So Answer
    ''' runs while the test's own call is still blocked in ShowDialog.
    ''' </summary>
    Private WithEvents timer As New Timer With {.Interval = 50, .Enabled = True}
    ''' <summary>
    ''' Replaced by each Start, so later helpers drive the most recent designer.
    ''' </summary>
    Private frm As Design.frmDesign

    ' Each modal window, each time it is shown, gets the next answer; one not expected is cancelled.
    Private ReadOnly answered As New List(Of Form)
    ''' <summary>
    ''' Counts every showing, answered or cancelled. Used to prove how many windows one action
    ''' opened.
    ''' </summary>
    Private windowsShown As Integer
    ''' <summary>
    ''' Handles at most one new modal window per tick, the first visible one not yet answered.
    ''' Setting DialogResult closes it. When it is hidden, VisibleChanged takes it out of answered,
    ''' so the same form shown again later gets a fresh answer rather than being skipped.
    ''' </summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                answered.Add(f)
                windowsShown += 1
                AddHandler f.VisibleChanged, Sub() answered.Remove(f)
                ' With the queue empty, a window nobody expected is cancelled so the test never
                ' hangs on it.
                If answers.Count > 0 Then answers.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' One entry per window expected, in the order the windows appear; for example Reply(No, OK)
    ''' declines a prompt and then closes the following message.
    ''' </summary>
    Private Sub Reply(ByVal ParamArray results() As DialogResult)
        For Each r As DialogResult In results
            answers.Enqueue(Sub(f) f.DialogResult = r)
        Next
    End Sub

    ''' <summary>
    ''' The answer ignores the form it is given and works on the dialog object through its private
    ''' file-name box and open/save button. This depends on the file dialog implementation in use
    ''' having fields of those names.
    ''' </summary>
    Private Sub PickFile(ByVal dialog As FileDialog, ByVal name As String)
        answers.Enqueue(
            Sub(f)
                ' A bare name becomes a path inside the test's folder, so every file chosen or
                ' written stays there.
                CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = Path.Combine(dir, name)
                CType(Field(dialog, "openSaveButton"), Button).PerformClick()
            End Sub)
    End Sub

    ' A field by name; a WithEvents field is stored as _name.
    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        ' Type.GetField with NonPublic does not return private fields declared on base types, so
        ' the search walks up the hierarchy. A name found at no level ends with t as Nothing and
        ' an exception on the next call.
        Dim t As Type = o.GetType()
        While t.GetField(name, Flags) Is Nothing AndAlso t.GetField("_" & name, Flags) Is Nothing
            t = t.BaseType
        End While
        ' The plain name is preferred; the underscore form is tried only when the plain one is
        ' missing at that level.
        Return If(t.GetField(name, Flags), t.GetField("_" & name, Flags)).GetValue(o)
    End Function

    ''' <summary>
    ''' Calls a protected On method, such as OnClick, as the control itself would when the event
    ''' happens. This raises the event to the designer's handlers without real input.
    ''' </summary>
    Private Shared Sub Raise(ByVal o As Object, ByVal name As String, ByVal e As EventArgs)
        Dim t As Type = o.GetType()
        ' The parameter type must equal e's runtime type exactly. For instance OnKeyPress needs a
        ' KeyPressEventArgs and OnClick a plain EventArgs. Giving the type list also picks one
        ' overload.
        While t.GetMethod(name, Flags, Nothing, New Type() {e.GetType()}, Nothing) Is Nothing
            t = t.BaseType
        End While
        t.GetMethod(name, Flags, Nothing, New Type() {e.GetType()}, Nothing).Invoke(o, New Object() {e})
    End Sub

    ' The designer as Sub Main starts it, on a copy of the blank template (or on file).
    Private Sub Start(Optional ByVal file As String = Nothing)
        ' The template is copied, never opened in place, so a test that saves cannot change it.
        ' The template file must be deployed under the program folder.
        If file Is Nothing Then
            file = Path.Combine(dir, "start.Bill")
            IO.File.Copy(Path.Combine(CommonClass.PublicInfo.MainPath, "ini", "ini.bil"), file)
        End If
        ' The panel is shared, so each Start gives it a new panel before the form is constructed.
        Design.DesignBill.StatusMessagePanel = New StatusBarPanel
        frm = New Design.frmDesign
        frm.FileName = file
        ' A manual position and normal state keep the form where it is put. Drag turns page points
        ' into screen points for Cursor.Position, so the page's screen location matters.
        frm.StartPosition = FormStartPosition.Manual
        frm.WindowState = FormWindowState.Normal
        ' Show, not ShowDialog, returns at once so the test can keep driving the form. The form's
        ' Load event runs during this call.
        frm.Show()
    End Sub

    Private Sub Tool(ByVal tag As String)
        ' Both bars are searched, and every button whose Tag matches is clicked. A tag present on
        ' both bars would fire twice.
        For Each bar As ToolBar In New ToolBar() {frm.tbTool, frm.tbControl}
            For Each b As ToolBarButton In bar.Buttons
                If CStr(b.Tag) = tag Then Raise(bar, "OnButtonClick", New ToolBarButtonClickEventArgs(b))
            Next
        Next
    End Sub

    Private Sub Menu(ByVal key As String)
        ' PerformClick raises the item's Click. MenuItemArray forwards it as its own Click with
        ' the item as sender, which is how the designer tells the items apart.
        CType(Field(frm, "MenuItemA_D"), CommonClass.MenuItemArray)(key).PerformClick()
    End Sub

    ' A left-button press at a, move to b and release, with the pointer where the handlers look.
    Private Shared Sub Drag(ByVal c As Control, ByVal a As Point, ByVal b As Point)
        ' Only one move is sent, so the handlers see a jump straight from a to b. The press and
        ' release carry a click count of 1 and the move 0.
        Cursor.Position = c.PointToScreen(a)
        Raise(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, a.X, a.Y, 0))
        Cursor.Position = c.PointToScreen(b)
        Raise(c, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, b.X, b.Y, 0))
        Raise(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, b.X, b.Y, 0))
    End Sub

    ' Adds an element of the given kind by its toolbar button or menu item and a drag on the page.
    Private Function AddElement(ByVal kind As String, ByVal bounds As Rectangle, Optional ByVal byMenu As Boolean = False) As BillControls.Table
        ' The element appears only after the drag on the page, not when the button or menu item is
        ' clicked.
        If byMenu Then Menu(kind) Else Tool(kind)
        Drag(frm.pctBack, bounds.Location, New Point(bounds.Right, bounds.Bottom))
        ' The new element is assumed to be appended last; TableArray is indexed from 1, so
        ' Tables.Count is its index.
        Return Tables(Tables.Count)
    End Function

    ''' <summary>
    ''' Read through reflection on every use, so after a page change it gives that page's elements.
    ''' </summary>
    Private ReadOnly Property Tables() As BillControls.TableArray
        Get
            Return CType(Field(frm, "Tables"), BillControls.TableArray)
        End Get
    End Property

    Private ReadOnly Property Data() As DataSet
        Get
            ' The designer's in-memory DataSet, so changes not yet saved show here.
            Return CType(Field(frm, "_dataSet"), DataSet)
        End Get
    End Property

    Private Shared Function Query(ByVal file As String, ByVal sql As String) As DataTable
        ' ExecuteQuerys answers Nothing on failure, so a bad query ends here in a
        ' NullReferenceException rather than an empty table.
        Return New CommonClass.Connection(file).ExecuteQuerys(sql).Tables(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first so no answer runs on forms being disposed. The open forms are
        ' copied before disposing, because disposing removes them from Application.OpenForms
        ' during the loop.
        timer.Dispose()
        For Each f As Form In New ArrayList(Application.OpenForms)
            f.Dispose()
        Next
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub NewBillCopiesTheTemplateAndOpensItWithOnePage()
        Start()
        ' Queued before the click, since the New button opens the file dialog modally.
        PickFile(frm.NewFileDialog, "new.Bill")
        Tool("New")
        Assert.Equal(Path.Combine(dir, "new.Bill"), frm.FileName)
        Assert.EndsWith("new.Bill", frm.Text)
        Assert.Equal(1, Data.Tables("S_Pages").Rows.Count)
        ' One page of A4 portrait in pixels at 96 per inch: 210 mm / 25.4 × 96 ≈ 794 and 297 mm
        ' gives about 1123.
        Assert.Equal(New Size(794, 1123), frm.pctBack.Size)
    End Sub

    <Fact>
    Public Sub EachElementIsAddedByToolbarAndByMenu()
        Start()
        Dim kinds() As String = {"TextBox", "ColsBox", "RowsBox", "Table", "CheckBox", "PayPassword"}
        For i As Integer = 0 To kinds.Length - 1
            For Each byMenu As Boolean In New Boolean() {False, True}
                ' Columns 60 pixels apart, from x 20 to x 320; toolbar elements go in the row at y
                ' 20 and menu elements at y 120. Six kinds added two ways give the 12 asserted
                ' below.
                Dim t As BillControls.Table = AddElement(kinds(i), New Rectangle(20 + 60 * i, If(byMenu, 120, 20), 50, 40), byMenu)
                Assert.Equal(kinds(i), CType(t.Tag, Hashtable)("ControlType"))
                Assert.Equal(New Rectangle(20 + 60 * i, If(byMenu, 120, 20), 50, 40), t.Bounds)
            Next
        Next
        Assert.Equal(12, Tables.Count)
        ' Entry tables are a class of their own; every other kind goes to the header.
        Dim codes As New List(Of String)
        For Each r As DataRow In Data.Tables("S_Class").Rows
            codes.Add(CStr(r("FCode")))
        Next
        ' The two Table elements make Entry_1 and Entry_2. The header class's code carries the
        ' bill's file name, start.
        Assert.Equal(New String() {"Bill_start_Header", "Bill_start_Entry_1", "Bill_start_Entry_2"}, codes)
    End Sub

    ' Selects the tables a drag over the empty page corner to corner covers.
    Private Sub SelectAround(ByVal area As Rectangle)
        ' The drag must begin on empty page; starting on an element would move it instead of
        ' drawing a selection band.
        Drag(frm.pctBack, area.Location, New Point(area.Right, area.Bottom))
    End Sub

    ' Makes the F4 row with this caption current, as a click on it does.
    Private Sub F4Row(ByVal caption As String)
        Dim view As DataView = CType(frm.F4Grid.DataSource, DataView)
        For i As Integer = 0 To view.Count - 1
            ' Column 1 is the value column, so this cell is the one the editing controls attach
            ' to. With several rows of the same caption, the last one wins.
            If CStr(view(i)("FKeyCaption")) = caption Then frm.F4Grid.CurrentCell = New DataGridCell(i, 1)
        Next
    End Sub

    <Fact>
    Public Sub ElementsAreSelectedMovedTogetherAndResizedByAHandle()
        Start()
        Dim a As BillControls.Table = AddElement("TextBox", New Rectangle(20, 20, 50, 30))
        Dim b As BillControls.Table = AddElement("TextBox", New Rectangle(100, 20, 50, 30))
        ' The band from (10,10) to (160,60) covers a (20–70, 20–50) and b (100–150, 20–50).
        SelectAround(New Rectangle(10, 10, 150, 50))
        Assert.Equal(2, CType(Field(frm, "_tableList"), Collection).Count)
        ' Dragging a by (10,20) moves every selected element by the same amount: a goes from
        ' (20,20) to (30,40) and b from (100,20) to (110,40).
        Drag(a, New Point(5, 5), New Point(15, 25))
        Assert.Equal(New Point(30, 40), a.Location)
        Assert.Equal(New Point(110, 40), b.Location)
        ' A click on a selected element keeps the selection and makes it the one the handles resize.
        Raise(b, "OnClick", EventArgs.Empty)
        Assert.Same(b, Tables.ActiveControl)
        ' Handle 7 is the bottom-right one. It is dragged to page point (190,100), which turns b
        ' at (110,40) into 80 × 60.
        Dim corner As Label = CType(CType(b.Tag, Hashtable)("Labels"), BillControls.Labels)(7)
        Drag(corner, Point.Empty, corner.PointToClient(frm.pctBack.PointToScreen(New Point(190, 100))))
        Assert.Equal(New Rectangle(110, 40, 80, 60), b.Bounds)
    End Sub

    <Fact>
    Public Sub AlignSizeAndSpacingFollowTheActiveElement()
        Start()
        Dim a As BillControls.Table = AddElement("TextBox", New Rectangle(20, 20, 40, 30))
        Dim b As BillControls.Table = AddElement("TextBox", New Rectangle(100, 50, 60, 20))
        Dim c As BillControls.Table = AddElement("TextBox", New Rectangle(200, 80, 20, 40))
        ' c was added last and is the active element, so every alignment below follows it.
        SelectAround(New Rectangle(10, 10, 230, 120))
        Tool("AlignTop")
        ' c's top is 80 and c's width is 20.
        Assert.Equal({80, 80, 80}, {a.Top, b.Top, c.Top})
        Menu("SameWidth")
        Assert.Equal({20, 20, 20}, {a.Width, b.Width, c.Width})
        Tool("HSpaceSame")
        ' a and c stay put. The free space between a's right edge at 40 and c's left at 200, less
        ' b's width of 20, is 140, which splits into two gaps of 70: b's left is 40 + 70 = 110.
        Assert.Equal({20, 110, 200}, {a.Left, b.Left, c.Left})
        Menu("HSpaceRemove")
        ' The gaps are removed, leaving each element against the previous one: 20, 20 + 20 = 40,
        ' and 40 + 20 = 60.
        Assert.Equal({20, 40, 60}, {a.Left, b.Left, c.Left})
        Tool("AlignMiddle")
        ' c's middle is 80 + 40 / 2 = 100. So a, 30 high, gets top 85, and b, 20 high, gets top
        ' 90.
        Assert.Equal({85, 90, 80}, {a.Top, b.Top, c.Top})
    End Sub

    <Fact>
    Public Sub PropertyGridEditsTheSelectedElement()
        Start()
        Dim t As BillControls.Table = AddElement("TextBox", New Rectangle(20, 20, 50, 30))
        F4Row("左")
        Dim box As TextBox = CType(Field(frm, "F4TextBox"), TextBox)
        ' The key press comes first, as when typing, then the text changes. The typed 3 becomes a
        ' Left of 113, so the grid's value is not in pixels.
        Raise(box, "OnKeyPress", New KeyPressEventArgs("3"c))
        box.Text = "3"
        Assert.Equal(113, t.Left)
        F4Row("透明度")
        Raise(box, "OnKeyPress", New KeyPressEventArgs("8"c))
        box.Text = "80"
        Assert.Equal(80, t.Transparency)
        F4Row("粗体")
        Dim combo As ComboBox = CType(Field(frm, "F4ComboBox"), ComboBox)
        ' Shown over the grid's edit box, so that a click on it opens it.
        Assert.Same(combo, frm.F4Grid.GetChildAtPoint(combo.Location + New Size(combo.Width \ 2, combo.Height \ 2), GetChildAtPointSkip.Invisible))
        Raise(combo, "OnDropDown", EventArgs.Empty)
        ' Index 0 of the bold list turns bold on for the element's first column, as the assertion
        ' shows.
        combo.SelectedIndex = 0
        Assert.True(t.TableCols(1).FontBold)
    End Sub

    <Fact>
    Public Sub FormatListFollowsTheFieldOfTheSelectedColsBox()
        Start()
        Dim box As BillControls.Table = AddElement("ColsBox", New Rectangle(20, 20, 100, 30))
        ' Type 4 is one of the two types ClassLib maps to DateTime, so the box's field becomes a
        ' date.
        Data.Tables("S_ClassField").Select("FGuid='" & box.TableRows(1).FieldID & "'")(0)("FFieldType") = 4
        ' The grid keeps the rows of the text box added last while the band selects the box.
        AddElement("TextBox", New Rectangle(20, 100, 50, 30))
        ' The band covers only the ColsBox, which is at 20–50 vertically; the text box is at 100.
        SelectAround(New Rectangle(10, 10, 120, 50))
        Assert.Same(box, Tables.ActiveControl)
        F4Row("格式")
        Assert.Contains("YYYY-MM-DD", CType(Field(frm, "F4ComboBox"), ComboBox).Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub RowColumnDialogAddsAColumnWithItsOwnField()
        Start()
        Dim t As BillControls.Table = AddElement("Table", New Rectangle(20, 20, 200, 60))
        F4Row("列数")
        ' Queued before the button click, because the row/column dialog opens modally.
        answers.Enqueue(
            Sub(f)
                Dim dialog As Design.frmRowCol = CType(f, Design.frmRowCol)
                dialog.btnAdd.PerformClick()
                ' After btnAdd the grid has a row for the new column, and cell 1 of that first row
                ' is set to 2.
                dialog.Grid.Rows(0).Cells(1).Value = "2"
                dialog.btnOk.PerformClick()
            End Sub)
        Dim button As Button = CType(Field(frm, "F4Button"), Button)
        Assert.Same(button, frm.F4Grid.GetChildAtPoint(button.Location + New Size(button.Width \ 2, button.Height \ 2), GetChildAtPointSkip.Invisible))
        button.PerformClick()
        Assert.Equal(2, t.TableCols.Count)
        ' The existing column's width becomes 76 and the added one keeps −1.
        Assert.Equal(76, t.TableCols(1).Width)
        Assert.Equal(-1, t.TableCols(2).Width)
        ' Exactly one new S_ClassField row, for the new column's own field.
        Assert.Equal(1, Data.Tables("S_ClassField").Select("FGuid='" & t.TableCols(2).FieldID & "'").Length)
        F4Row("列数")
        Assert.Equal("2", CStr(frm.F4Grid(frm.F4Grid.CurrentRowIndex, 1)))
    End Sub

    <Fact>
    Public Sub SavedBillOpensWithItsPagesAndElements()
        Start()
        Dim t As BillControls.Table = AddElement("ColsBox", New Rectangle(30, 40, 120, 25))
        Using image As New Bitmap(40, 30)
            ' A solid red 40 × 30 picture, so any pixel inside it, such as (20,15) below, tells
            ' whether the background was loaded.
            Graphics.FromImage(image).Clear(Color.Red)
            image.Save(Path.Combine(dir, "back.png"), Imaging.ImageFormat.Png)
        End Using
        PickFile(frm.ofdOpenFile, "back.png")
        Tool("BackImage")
        ' The page just added becomes current, so the next two elements go on page 2 and the
        ' ColsBox stays alone on page 1.
        Tool("PageAdd")
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        AddElement("PayPassword", New Rectangle(10, 50, 40, 20))
        ' Its settings are not made yet: the prompt to set them is declined.
        Reply(DialogResult.No, DialogResult.OK)
        Tool("Save")
        Dim file As String = frm.FileName
        frm.Close()
        ' The stub connection opens with FailIfMissing, so a start on a file that does not exist
        ' fails rather than creating it.
        Start(Path.Combine(dir, "other.Bill"))
        PickFile(frm.ofdOpenFile, "start.Bill")
        Tool("Open")
        Assert.Equal(file, frm.FileName)
        ' The missing file it started on failed to open and was not made.
        Assert.False(IO.File.Exists(Path.Combine(dir, "other.Bill")))
        Assert.Equal(1, Tables.Count)
        Dim loaded As BillControls.Table = Tables(1)
        Assert.Equal(New Rectangle(30, 40, 120, 25), loaded.Bounds)
        ' SeaGreen is what this kind of element shows after loading.
        Assert.Equal(Color.SeaGreen.ToArgb(), loaded.BackColor.ToArgb())
        Assert.Equal(t.TableRows(1).FieldCaption, loaded.TableRows(1).FieldCaption)
        Assert.Equal(Color.Red.ToArgb(), CType(frm.pctBack.Image, Bitmap).GetPixel(20, 15).ToArgb())
        Tool("PageN")
        Assert.Equal(New Rectangle(10, 10, 40, 20), Tables(1).Bounds)
        Assert.Equal("PayPassword", CType(Tables(2).Tag, Hashtable)("ControlType"))
    End Sub

    <Fact>
    Public Sub BillWhosePageBackgroundFailsToLoadIsStillSaved()
        Start()
        Reply(DialogResult.OK)
        Tool("Save")
        Dim file As String = frm.FileName
        frm.Close()
        ' Stored bytes that are no picture: loading the page shows the error.
        Assert.Equal(1, New CommonClass.Connection(file).ExecuteNonQuerys("Update BackImage Set BackImage=X'00'"))
        Start(file)
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        Reply(DialogResult.OK)
        Tool("Save")
        ' The save goes through despite the page whose background failed.
        Assert.Equal(1, Query(file, "Select * From S_Controls").Rows.Count)
    End Sub

    <Fact>
    Public Sub PayPasswordSettingsAreMadeByDoubleClickSavedAndReadBack()
        Start()
        ' The PayPassword element comes first, so Tables(1) in openSettings is always it. The
        ' three text boxes only supply fields to choose from.
        AddElement("PayPassword", New Rectangle(10, 50, 40, 20))
        For i As Integer = 1 To 3
            AddElement("TextBox", New Rectangle(10, 80 + 30 * i, 40, 20))
        Next
        ' Listed first, the element's own field has a name that starts with the money field's.
        Data.Tables("S_ClassField").Select("FName='字段1'")(0)("FName") = "字段40"
        Dim names As New List(Of String)
        ' Non-system fields sorted by name. Below, names(0) is for the number, names(1) the date,
        ' names(2) the money and names(3) the account.
        For Each r As DataRow In Data.Tables("S_ClassField").Select("FIsSystem=0", "FName")
            names.Add(CStr(r("FName")))
        Next
        ' The issue date and the amount take fields of the date and money types.
        Data.Tables("S_ClassField").Select("FName='" & names(1) & "'")(0)("FFieldType") = 4
        Data.Tables("S_ClassField").Select("FName='" & names(2) & "'")(0)("FFieldType") = 3
        ' The settings dialog, opened as a double-click on the element opens it.
        Dim openSettings As Action(Of Action(Of Design.frmPayPassword)) =
            Sub(answer)
                answers.Enqueue(Sub(f) answer(CType(f, Design.frmPayPassword)))
                ' The click makes the element active first, as a real double-click starts with
                ' one.
                Raise(Tables(1), "OnClick", EventArgs.Empty)
                Raise(Tables(1), "OnDoubleClick", EventArgs.Empty)
            End Sub
        openSettings(
            Sub(d)
                d.cmbAcct.SelectedIndex = d.cmbAcct.FindStringExact(names(3))
                d.cmbDate.SelectedIndex = d.cmbDate.FindStringExact(names(1))
                d.cmbMoney.SelectedIndex = d.cmbMoney.FindStringExact(names(2))
                d.cmbNumber.SelectedIndex = d.cmbNumber.FindStringExact(names(0))
                d.cmbBillType.SelectedIndex = 2
                d.btnOK.PerformClick()
            End Sub)
        ' Saved without asking for the settings again: the one window is its message.
        Dim before As Integer = windowsShown
        Reply(DialogResult.OK)
        Tool("Save")
        ' Only the save message appeared, so the settings made above counted as complete and no
        ' prompt came.
        Assert.Equal(before + 1, windowsShown)
        Dim file As String = frm.FileName
        frm.Close()
        ' The reopened designer must read the settings back from the file, not from memory.
        Start(file)
        Dim shown() As String = Nothing
        openSettings(
            Sub(d)
                shown = {d.cmbAcct.Text, d.cmbDate.Text, d.cmbMoney.Text, d.cmbNumber.Text, CStr(d.cmbBillType.SelectedIndex)}
                d.btnCancel.PerformClick()
            End Sub)
        Assert.Equal({names(3), names(1), names(2), names(0), "2"}, shown)
        ' With the number's field removed from the template, the other settings still read back.
        Data.Tables("S_ClassField").Select("FName='" & names(0) & "'")(0).Delete()
        Reply(DialogResult.OK)
        Tool("Save")
        openSettings(
            Sub(d)
                shown = {d.cmbAcct.Text, d.cmbDate.Text, d.cmbMoney.Text, d.cmbNumber.Text, CStr(d.cmbBillType.SelectedIndex)}
                d.btnCancel.PerformClick()
            End Sub)
        Assert.Equal({names(3), names(1), names(2), "", "2"}, shown)
    End Sub

    <Fact>
    Public Sub PagesAreAddedNavigatedAndDeleted()
        Start()
        ' Together with the menu's PageAdd this gives three pages, and the element below lands on
        ' the third.
        Tool("PageAdd")
        Menu("PageAdd")
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        Reply(DialogResult.OK)
        Tool("Save")
        Tool("PageF")
        Assert.Equal(0, Tables.Count)
        Menu("PageL")
        Assert.Equal(1, Tables.Count)
        ' Deleting the saved middle page shows the next one; deleting that, with its element, the first.
        Tool("PageP")
        Menu("PageDel")
        Assert.Equal(1, Tables.Count)
        Tool("PageDel")
        Assert.Equal(0, Tables.Count)
        Reply(DialogResult.OK)
        Tool("Save")
        ' Only the first page is left. Its element count of 0 shows the deleted third page took
        ' its element with it, and one background row stays, that of the first page.
        Assert.Equal(1, Query(frm.FileName, "Select * From S_Pages").Rows.Count)
        Assert.Equal(0, Query(frm.FileName, "Select * From S_Controls").Rows.Count)
        Assert.Equal(1, Query(frm.FileName, "Select * From BackImage").Rows.Count)
        Reply(DialogResult.OK)
        ' With one page left, the delete only shows a message, answered OK. Select() skips deleted
        ' rows, so a page marked deleted would not be counted.
        Tool("PageDel")
        Assert.Equal(1, Data.Tables("S_Pages").Select().Length)
    End Sub

    <Fact>
    Public Sub SaveAsAndXmlExportWriteNewFiles()
        Start()
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        PickFile(frm.NewFileDialog, "copy.Bill")
        Tool("SaveAs")
        Assert.Equal(Path.Combine(dir, "copy.Bill"), frm.FileName)
        Assert.EndsWith("copy.Bill", frm.Text)
        ' Save As writes the current elements into the new file, which then becomes the one being
        ' edited.
        Assert.Equal(1, Query(frm.FileName, "Select * From S_Controls").Rows.Count)
        PickFile(frm.NewFileDialog, "copy.xml")
        Menu("SaveXml")
        Dim xml As New DataSet
        ' The XML is the designer's DataSet written out, so ReadXml rebuilds its tables by name.
        xml.ReadXml(Path.Combine(dir, "copy.xml"))
        Assert.Equal(1, xml.Tables("S_Controls").Rows.Count)
    End Sub

    <Fact>
    Public Sub PublishMakesTheDataTablesAndTheBillDefinition()
        Start()
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        F4Row("字段名")
        Dim box As TextBox = CType(Field(frm, "F4TextBox"), TextBox)
        Raise(box, "OnKeyPress", New KeyPressEventArgs("金"c))
        ' The field's code is built from its name. Here 金额 gives jine, which becomes the fifth and
        ' last column of the header table.
        box.Text = "金额"
        AddElement("Table", New Rectangle(10, 60, 200, 60))
        Reply(DialogResult.OK)
        ' Issuance shows one message, answered OK. It then writes the bill definition, builds a
        ' data table per class through ClassLib, and records its run in T_Ini.
        Tool("Issuance")
        Dim def As DataRow = Query(frm.FileName, "Select * From C_BillDef").Rows(0)
        Assert.Equal("Bill_start_Header", def("FHeadTable"))
        Assert.Equal("Bill_start_Entry_1", def("FEntryTables"))
        Assert.Equal(5, Query(frm.FileName, "Select * From C_Bill_start_Header").Columns.Count)
        Assert.Equal("jine", Query(frm.FileName, "Select * From C_Bill_start_Header").Columns(4).ColumnName)
        Assert.Equal(1, Query(frm.FileName, "Select * From T_Ini Where FKeyName='Issuance'").Rows.Count)
    End Sub

    <Fact>
    Public Sub PublishingAgainKeepsTheNumberedCodeOfAFieldWhoseNameReadsAsAnother()
        Start()
        Dim box As TextBox = CType(Field(frm, "F4TextBox"), TextBox)
        For Each name As String In {"金额", "今额"}
            ' Each box goes 40 pixels below the previous one: y 10 for the first and 50 for the
            ' second.
            AddElement("TextBox", New Rectangle(10, 10 + 40 * Tables.Count, 40, 20))
            F4Row("字段名")
            Raise(box, "OnKeyPress", New KeyPressEventArgs(name(0)))
            box.Text = name
        Next
        Reply(DialogResult.OK)
        Tool("Issuance")
        ' Both names give the same code, so the second field gets a numbered code. Publishing
        ' again must not renumber it.
        Dim code As String = CStr(Data.Tables("S_ClassField").Select("FName='今额'")(0)("FCode"))
        Reply(DialogResult.OK)
        Tool("Issuance")
        Assert.Equal(code, Data.Tables("S_ClassField").Select("FName='今额'")(0)("FCode"))
    End Sub

    <Fact>
    Public Sub PageSetupTurnsThePage()
        Start()
        answers.Enqueue(
            Sub(f)
                For Each c As Control In f.Controls
                    ' The grid shows a copy of page 1. The page itself changes only because the
                    ' dialog is closed with OK right after.
                    If TypeOf c Is PropertyGrid Then CType(c, PropertyGrid).SelectedObject.Orientation = 2
                Next
                f.DialogResult = DialogResult.OK
            End Sub)
        Tool("PageSet")
        Assert.Equal(2, CInt(Data.Tables("S_Pages").Rows(0)("FOrientation")))
        ' Landscape swaps the page's sides: 794 × 1123 becomes 1123 × 794.
        Assert.Equal(New Size(1123, 794), frm.pctBack.Size)
        ' The rulers follow the page, 24 pixels longer.
        Assert.Equal({1147, 818}, {frm.HRuler.Width, frm.VRuler.Height})
    End Sub

    <Fact>
    Public Sub ViewMenuHidesAndShowsTheBars()
        Start()
        ' Each view item toggles its bar, so one click hides a visible bar and a second click
        ' shows it again.
        Menu("ToolBar")
        Menu("ControlBar")
        Menu("F4")
        Assert.False(frm.tbTool.Visible Or frm.tbControl.Visible Or frm.F4Panel.Visible)
        Menu("F4")
        Assert.True(frm.F4Panel.Visible)
    End Sub

    <Fact>
    Public Sub ClosingAsksToSaveAndCancelKeepsTheDesignerOpen()
        Start()
        AddElement("TextBox", New Rectangle(10, 10, 40, 20))
        ' Cancel in the save prompt stops the exit, so the form stays open with its change.
        Reply(DialogResult.Cancel)
        Tool("Exit")
        Assert.False(frm.IsDisposed)
        ' Yes saves and then closes. FileName can still be read from the disposed form for the
        ' query below.
        Reply(DialogResult.Yes)
        Menu("Exit")
        Assert.True(frm.IsDisposed)
        Assert.Equal(1, Query(frm.FileName, "Select * From S_Controls").Rows.Count)
    End Sub

    <Fact>
    Public Sub ReleasedModifierKeyLetsElementsBeDraggedAgain()
        Start()
        Dim t As BillControls.Table = AddElement("TextBox", New Rectangle(20, 20, 50, 30))
        ' A real key-down of Ctrl carries the Control modifier as well. The key-up lacks it
        ' because the key is released.
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.ControlKey Or Keys.Control))
        Raise(frm, "OnKeyUp", New KeyEventArgs(Keys.ControlKey))
        ' With Ctrl released the drag moves the element again, by (10,10), from (20,20) to
        ' (30,30).
        Drag(t, New Point(5, 5), New Point(15, 15))
        Assert.Equal(New Point(30, 30), t.Location)
    End Sub
End Class

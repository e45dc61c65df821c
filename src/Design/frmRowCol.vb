Imports BillControls

Namespace Design
    ''' <summary>
    ''' The rows (RowCol "RowInfo") or columns ("ColInfo") of a table element: how many there are and
    ''' the height or width of each in centimetres, empty for an even share of what is left.
    ''' </summary>
    Public Class frmRowCol
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Holds the S_Row or S_Col table. On OK, its rows whose FGuid equals the ID of a removed
        ''' line are deleted. It is also passed to BillLayoutSerializer.AddClassField for new
        ''' entry-table columns.
        ''' </summary>
        Public ds As DataSet
        Public cn As CommonClass.Connection
        Public dtF4 As DataTable
        Public aTable As BillControls.Table
        ''' <summary>
        ''' The value "RowInfo" selects the table's rows. Any other value selects its columns.
        ''' </summary>
        Public RowCol As String
        ''' <summary>
        ''' Dots per inch used to convert between pixels and centimetres in both directions; 96
        ''' unless the caller sets it.
        ''' </summary>
        Public DPI As Integer = 96

        Friend WithEvents Grid As New DataGridView
        Friend WithEvents btnAdd As New Button
        Friend WithEvents btnDelete As New Button
        Friend WithEvents btnOk As New Button
        ''' <summary>
        ''' Kept parallel to the grid: entry i is the row or column shown on grid line i. AddLine
        ''' and btnDelete_Click keep the two in step.
        ''' </summary>
        Private ReadOnly _cells As New List(Of Object)
        ''' <summary>
        ''' Lines deleted in this dialog, including ones added in it. btnOk_Click deletes their
        ''' dataset rows.
        ''' </summary>
        Private ReadOnly _removed As New List(Of Object)
        ''' <summary>
        ''' Lines created by btnAdd. Only these can receive a new field on OK.
        ''' </summary>
        Private ReadOnly _added As New List(Of Object)

        Public Sub New()
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
            Dim btnCancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}
            btnOk.Text = "确定"
            btnAdd.Text = "增加"
            btnDelete.Text = "删除"
            ' With RightToLeft flow, Cancel sits at the right edge, followed leftward by OK,
            ' Delete and Add.
            buttons.Controls.AddRange(New Control() {btnCancel, btnOk, btnDelete, btnAdd})
            Grid.Dock = DockStyle.Fill
            Grid.AllowUserToAddRows = False
            Grid.AllowUserToDeleteRows = False
            Grid.RowHeadersVisible = False
            Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Controls.Add(Grid)
            Controls.Add(buttons)
            ' Escape closes the dialog. aTable and ds are changed only in btnOk_Click, so
            ' cancelling leaves them untouched.
            CancelButton = btnCancel
            Size = New Size(360, 320)
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            Icon = CommonClass.PublicInfo.GetIcon("Main")
        End Sub

        Private ReadOnly Property IsRows() As Boolean
            Get
                Return RowCol = "RowInfo"
            End Get
        End Property

        Private Sub frmRowCol_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Text = IIf(IsRows, "行设置", "列设置")
            Grid.Columns.Add("FIndex", "序号")
            Grid.Columns.Add("FSize", IIf(IsRows, "行高(厘米)", "列宽(厘米)"))
            Grid.Columns.Add("FField", "字段")
            ' Only the size column is editable. The index and field columns are display only.
            Grid.Columns(0).ReadOnly = True
            Grid.Columns(2).ReadOnly = True
            Dim i As Integer
            If IsRows Then
                ' TableRows and TableCols are 1-based, so the loops run from 1 to Count.
                For i = 1 To aTable.TableRows.Count
                    AddLine(aTable.TableRows(i), aTable.TableRows(i).Height)
                Next
            Else
                For i = 1 To aTable.TableCols.Count
                    AddLine(aTable.TableCols(i), aTable.TableCols(i).Width)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Appends the line to _cells and to the grid. A negative size shows an empty cell, meaning
        ''' an even share of the leftover space. The cell is late-bound, so both TableRow and
        ''' TableCol must expose FieldCaption.
        ''' </summary>
        Private Sub AddLine(ByVal cell As Object, ByVal size As Integer)
            _cells.Add(cell)
            Grid.Rows.Add(_cells.Count, IIf(size < 0, "", AppHelpers.PixelsToCentimeters(size, CShort(DPI))), cell.FieldCaption)
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            Dim cell As Object
            If IsRows Then cell = New TableRow Else cell = New TableCol
            cell.ID = BillLayoutSerializer.GuidGenerator.NewGuid
            _added.Add(cell)
            ' A new line starts with size -1, which shows as an empty size cell.
            AddLine(cell, -1)
        End Sub

        ''' <summary>Removes the selected line; the last one stays.</summary>
        Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
            ' Does nothing without a current row, and keeps at least one line so the table never
            ' loses all its rows or columns.
            If Grid.CurrentRow Is Nothing OrElse _cells.Count <= 1 Then Return
            Dim index As Integer = Grid.CurrentRow.Index
            _removed.Add(_cells(index))
            ' The same index is removed from _cells and the grid to keep them parallel.
            _cells.RemoveAt(index)
            Grid.Rows.RemoveAt(index)
            For i As Integer = 0 To Grid.Rows.Count - 1
                Grid.Rows(i).Cells(0).Value = i + 1
            Next
        End Sub

        ''' <summary>
        ''' Puts the lines into the table in their order, gives each column added to an entry table
        ''' a new field, and drops the S_Row or S_Col rows of the removed lines.
        ''' </summary>
        Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
            Dim list As Object = IIf(IsRows, aTable.TableRows, aTable.TableCols)
            Dim i As Integer, size As Integer
            ' Empties the table's list through its 1-based Remove(1). The loop below then refills
            ' it in grid order, so the table's order matches the dialog.
            While list.Count > 0
                list.Remove(1)
            End While
            For i = 0 To _cells.Count - 1
                Dim text As String = AppHelpers.ToStringOrEmpty(Grid.Rows(i).Cells(1).Value)
                ' Val reads the leading number: "2.5" or "2.5cm" give 2.5 and are converted to
                ' pixels. Empty, "0" or "abc" give -1, an even share. IIf evaluates both branches,
                ' so CentimetersToPixels runs even then.
                size = IIf(Val(text) > 0, AppHelpers.CentimetersToPixels(Val(text), CShort(DPI)), -1)
                If IsRows Then _cells(i).Height = size Else _cells(i).Width = size
                ' Only columns added in this dialog get a field, and only when the table's Tag is
                ' a Hashtable whose "ControlType" is "Table". Rows never get one here.
                If _added.Contains(_cells(i)) AndAlso Not IsRows AndAlso CStr(CType(aTable.Tag, Hashtable)("ControlType")) = "Table" Then
                    Dim fieldInfo As Hashtable = BillLayoutSerializer.AddClassField(cn, ds, aTable.TableID, aTable.TableName, aTable.TableCaption)
                    _cells(i).FieldID = CStr(fieldInfo("FieldID"))
                    _cells(i).FieldName = CStr(fieldInfo("FieldName"))
                    _cells(i).FieldCaption = CStr(fieldInfo("FieldCaption"))
                End If
                list.Add(_cells(i))
            Next
            For Each cell As Object In _removed
                ' Select marks the matching rows Deleted rather than removing them from ds.
                For Each r As DataRow In ds.Tables(IIf(IsRows, "S_Row", "S_Col")).Select("FGuid='" & cell.ID & "'")
                    r.Delete()
                Next
            Next
            ' Setting DialogResult closes the modal dialog with OK.
            DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace

' Provides a dialog for choosing or typing a field name for the table given by TableID, and for
' editing that field's type, default value, expression and edit flag in the S_ClassField table of
' the caller's DataStore. The caller fills the public fields before showing the form. Load builds
' the type list and fills the field combo from the table's non-system fields. The first activation
' puts FieldCaption into the combo, which loads that row's settings. On OK, SaveField writes the
' settings back and returns FieldID, FieldName and FieldCaption, and Ok tells the caller whether
' to use them.
Imports CommonClass
Namespace Design
Public Class frmField
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These must be set before the form loads, because LoadField filters the S_Class and
    ''' S_ClassField tables of DataStore by TableID.
    ''' </summary>
    Public TableID As String
    Public TableName As String
    Public TableCaption As String
    Public FieldID As String
    Public FieldName As String
    Public FieldCaption As String
    Public DbConnection As Connection
    Public DataStore As DataSet
    ''' <summary>
    ''' LoadField adds this table's columns, so it can run only once per instance; adding the
    ''' columns a second time raises a duplicate-column error.
    ''' </summary>
    Dim dtFieldType As New DataTable
    ''' <summary>
    ''' Ok stays False when the form is closed with Cancel or the window's close box, and it is set
    ''' to False when SaveField catches an error.
    ''' </summary>
    Public Ok As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.Icon = PublicInfo.GetIcon("Main")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Ok becomes True even when SaveField changed nothing, such as on an empty name; a caught
        ' error sets it back to False, so the caller keeps its binding.
        Ok = True
        SaveField()
        ' Closing a dialog shown with ShowDialog does not dispose it, so the caller can still read
        ' the results; after Hide, Mono leaves the designer window disabled.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Any error while loading, such as a missing table in DataStore, is shown in a message, and
    ''' the form still opens.
    ''' </summary>
    Private Sub frmField_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadField()
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub
    Private Sub LoadField()
        ' This is a lookup of field types: FName is the shown text, FValue is the code stored in
        ' FFieldType, and FVisible decides whether the combo offers the type.
        dtFieldType.Columns.Add("FName", GetType(String))
        dtFieldType.Columns.Add("FValue", GetType(Integer))
        dtFieldType.Columns.Add("FVisible", GetType(Boolean))

        ' The rows for codes -2, -1 and 7 are marked not visible, so they stay in the table but do
        ' not appear in the list.
        Dim dr As DataRow = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "枚举"
        dr("FValue") = -2
        dr("FVisible") = False
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "对象"
        dr("FValue") = -1
        dr("FVisible") = False
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "文本"
        dr("FValue") = 0
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "备注"
        dr("FValue") = 1
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "整数"
        dr("FValue") = 2
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "数字"
        dr("FValue") = 3
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "日期"
        dr("FValue") = 4
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "时间"
        dr("FValue") = 5
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "布尔"
        dr("FValue") = 6
        dr("FVisible") = True
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        dr = dtFieldType.NewRow
        dr.BeginEdit()
        dr("FName") = "二进制"
        dr("FValue") = 7
        dr("FVisible") = False
        dr.EndEdit()
        dtFieldType.Rows.Add(dr)

        ' The filter and sort are set on the same DefaultView that becomes the combo's source, so
        ' the list shows 7 of the 10 rows, in the order 0 through 6.
        dtFieldType.DefaultView.RowFilter = "FVisible=true"
        dtFieldType.DefaultView.Sort = "FValue"

        ' Because ValueMember is FValue, SelectedValue is an Integer code, and SaveField writes
        ' that code into FFieldType.
        cmbFieldType.DisplayMember = "FName"
        cmbFieldType.ValueMember = "FValue"
        cmbFieldType.DataSource = dtFieldType.DefaultView
        ' If no S_Class row matches TableID, cmbTable keeps its designer text. If several rows
        ' match, the first one is used.
        Dim drv() As DataRow = DataStore.Tables("S_Class").Select("FGuid='" & TableID & "'")

        If drv.Length > 0 Then
            cmbTable.Text = AppHelpers.ToStringOrEmpty(drv(0)("FName"))
        End If

        Dim dv As DataView
        ' This sets the RowFilter on the table's shared DefaultView, so the filter stays on that
        ' view for other code after the dialog closes.
        dv = DataStore.Tables("S_ClassField").DefaultView
        dv.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0"

        If dv.Count > 0 Then
            Dim i As Integer
            Dim txt As String
            Dim bln As Boolean
            ' A name that appears in several rows is added once; for example, two rows named "A"
            ' give one item.
            For i = 0 To dv.Count - 1
                txt = AppHelpers.ToStringOrEmpty(dv(i)("FName"))
                bln = False
                Dim j As Integer
                For j = 0 To cmbField.Items.Count - 1
                    If cmbField.Items(j) = txt Then
                        bln = True
                        Exit For
                    End If
                Next
                If bln = False Then
                    cmbField.Items.Add(txt)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Activated fires every time the form regains focus. This flag puts the caption in the combo
    ''' only the first time, so switching back to the form does not overwrite what the user typed.
    ''' </summary>
    Private activatedOnce As Int16
    Private Sub frmField_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If activatedOnce = 0 Then
            activatedOnce = 1
            ' Setting Text raises TextChanged, which fills the type, default value, expression and
            ' edit flag from the matching row.
            cmbField.Text = FieldCaption
        End If
    End Sub
    ''' <summary>
    ''' An empty name saves nothing, and Ok stays True. When no row has both FieldID and the typed
    ''' name, AddClassField creates a new row and its FieldID replaces the old one. So typing a new
    ''' name for an existing field adds a field instead of renaming the old one.
    ''' </summary>
    Private Sub SaveField()
        Try
            If cmbField.Text = "" Then Exit Sub
            Dim drv() As DataRow
            drv = DataStore.Tables("S_ClassField").Select("FGuid='" & FieldID & "' and FName='" & cmbField.Text.Replace("'", "''") & "'")
            If drv.Length = 0 Then
                Dim dic As Hashtable
                dic = BillLayoutSerializer.AddClassField(DbConnection, DataStore, TableID, TableName, TableCaption)
                FieldID = CStr(dic("FieldID"))
            End If
            ' This gives the row found by FieldID, which may be the one just added, the typed
            ' name.
            drv = DataStore.Tables("S_ClassField").Select("FGuid='" & FieldID & "'")
            If drv.Length > 0 Then
                Dim dr As DataRow = drv(0)
                dr.BeginEdit()
                dr("FName") = cmbField.Text
                dr.EndEdit()
            End If
            ' Every row of this table with that name gets the settings. If several rows share the
            ' name, FieldID and FieldName end up with the last row's values.
            drv = DataStore.Tables("S_ClassField").Select("S_Class='" & TableID & "' and FName='" & cmbField.Text.Replace("'", "''") & "'")
            Dim i As Integer
            For i = 0 To drv.Length - 1
                Dim dr As DataRow = drv(i)
                dr.BeginEdit()
                dr("FFieldType") = cmbFieldType.SelectedValue
                dr("FDefaultValue") = txtDefaultValue.Text
                dr("FExpressions") = txtExpressions.Text
                dr("FAllowEdit") = chkAllowEdit.Checked
                dr.EndEdit()

                FieldID = CStr(dr("FGuid"))
                FieldName = AppHelpers.ToStringOrEmpty(dr("FCode"))
                FieldCaption = cmbField.Text
            Next
        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            Ok = False
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' This fires on every keystroke. A name with no matching row resets the controls to new-field
    ''' defaults: type 0, empty texts and editing allowed.
    ''' </summary>
    Private Sub cmbField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbField.TextChanged
        Try

            ' Matches the name among the fields of TableID and uses the first hit. FieldID is left
            ' unchanged here.
            Dim drv() As DataRow = DataStore.Tables("S_ClassField").Select("S_Class='" & TableID & "' and FName='" & cmbField.Text.Replace("'", "''") & "'")
            If drv.Length > 0 Then
                Dim dr As DataRow = drv(0)
                ' The value takes the list's Integer type: Mono matches it with Equals.
                cmbFieldType.SelectedValue = CInt(AppHelpers.ToDoubleOrZero(dr("FFieldType")))
                txtDefaultValue.Text = AppHelpers.ToStringOrEmpty(dr("FDefaultValue"))
                txtExpressions.Text = AppHelpers.ToStringOrEmpty(dr("FExpressions"))
                chkAllowEdit.Checked = dr("FAllowEdit")
            Else
                cmbFieldType.SelectedValue = 0
                txtDefaultValue.Text = ""
                txtExpressions.Text = ""
                chkAllowEdit.Checked = True
            End If

        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike TextChanged, picking an item here also moves FieldID to that row, so SaveField's
    ''' first lookup finds it and edits the row instead of adding a field.
    ''' </summary>
    Private Sub cmbField_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbField.SelectedValueChanged
        Try
            Dim drv() As DataRow = DataStore.Tables("S_ClassField").Select("S_Class='" & TableID & "' and FName='" & cmbField.Text.Replace("'", "''") & "'")
            If drv.Length > 0 Then
                Dim dr As DataRow = drv(0)
                FieldID = CStr(dr("FGuid"))
                cmbFieldType.SelectedValue = CInt(AppHelpers.ToDoubleOrZero(dr("FFieldType")))
                txtDefaultValue.Text = AppHelpers.ToStringOrEmpty(dr("FDefaultValue"))
                txtExpressions.Text = AppHelpers.ToStringOrEmpty(dr("FExpressions"))
                chkAllowEdit.Checked = dr("FAllowEdit")
            End If

        Catch ex As Exception
            AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
        End Try
    End Sub

    Private Sub cmbField_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbField.KeyUp

    End Sub
End Class
End Namespace

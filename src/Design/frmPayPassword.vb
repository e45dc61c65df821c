' Lets the user bind the five keys Acct, Date, Money, Number and BillType to the fields of the
' template named by TableID, then saves the choices to the C_PayPassword table. On load, the
' combos are filled from S_ClassField and the table is read. If the read fails, the table is
' created first. Earlier bindings are then restored, or guessed from field names when there are
' none. OK validates every choice into dt, then rewrites the whole table from dt plus a
' PayPassword row holding FieldGuid.
Option Strict Off
Option Explicit On 
Imports CommonClass.PublicInfo
Imports Mono.Data.Sqlite
Namespace Design
    Public Class frmPayPassword

        ''' <summary>
        ''' These must be set before the form loads. TableID selects the template's rows in
        ''' S_ClassField, Parentcn supplies the connection string and runs the writes, Parentds
        ''' holds S_ClassField, and FieldGuid is saved under the extra PayPassword key.
        ''' </summary>
        Public TableID$
        Public Parentcn As CommonClass.Connection
        Public Parentds As DataSet
        Public FieldGuid As String

        ''' <summary>
        ''' Holds one row per binding key (Field, BandingFGuid). It is loaded on open and rebuilt by
        ''' BandingFields before each save.
        ''' </summary>
        Dim dt As New DataTable()
        Dim cn As SqliteConnection
        Dim da As SqliteDataAdapter

        Public Sub New()
            MyBase.New()

            InitializeComponent()
            Icon = GetIcon("Main")
        End Sub

        ''' <summary>
        ''' Init must run first, because FillCmb and InitCmb select by index into the items it adds.
        ''' </summary>
        Private Sub frmPayPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Init()
            cn = New SqliteConnection(Parentcn.ConnectionString)
            da = New SqliteDataAdapter("Select * From C_PayPassword", cn)
            Try
                da.Fill(dt)
                dt.TableName = "C_PayPassword"
                FillCmb()
            Catch ex As SqliteException
                ' A failed read is taken to mean the table does not exist yet. It is created and
                ' read again (empty), and the choices fall back to bill type 0 and the name-based
                ' guesses.
                Parentcn.ExecuteNonQuerys("Create Table C_PayPassword(Field Text(30) Primary Key,BandingFGuid Text(36))")
                da = New SqliteDataAdapter("Select * From C_PayPassword", cn)
                da.Fill(dt)
                dt.TableName = "C_PayPassword"
                cmbBillType.SelectedIndex = 0
                InitCmb()
            End Try
            da.Dispose()
            cn.Dispose()
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' Saving happens only when every binding validates. AcceptChanges marks the rebuilt
            ' rows unchanged, since the write goes through direct SQL rather than the adapter.
            If BandingFields() = True Then
                dt.AcceptChanges()
            Else
                Exit Sub
            End If
            If UpdateDB() = True Then
                Me.Close()
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Me.Close()
        End Sub

        ''' <summary>
        ''' Rebuilds dt from the combos in the fixed order Acct, Date, Money, Number, BillType. Each
        ''' of the first four must name a non-system field of this template, and its FGuid is
        ''' stored. BillType stores the selected index as text, so the third entry saves "2". On the
        ''' first invalid choice, a message names the element, dt is emptied and False is returned.
        ''' </summary>
        Private Function BandingFields() As Boolean
            Dim fs() As String
            Dim elementCaption As String, dvObj As DataView
            Dim i As Integer, row As DataRow
            fs = "Acct:Date:Money:Number:BillType".Split(":")
            ' Filtering the shared DefaultView leaves its RowFilter changed for any other code
            ' reading Parentds through that view.
            dvObj = Parentds.Tables("S_ClassField").DefaultView
            dt.Clear()
            For i = 0 To fs.Length - 1
                Select Case fs(i)
                    Case "Acct"
                        dvObj.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0 And FName='" & Trim(cmbAcct.Text) & "'"
                        elementCaption = "签发人账号"
                    Case "Date"
                        ' Date also requires FFieldType 4, and Money below requires FFieldType 3,
                        ' so a chosen name of another type fails validation.
                        dvObj.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0 And FName='" & Trim(cmbDate.Text) & "'And FFieldType=" & 4
                        elementCaption = "签发日期"
                    Case "Money"
                        dvObj.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0 And FName='" & Trim(cmbMoney.Text) & "'And FFieldType=" & 3
                        elementCaption = "金额"
                    Case "Number"
                        dvObj.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0 And FName='" & Trim(cmbNumber.Text) & "'"
                        elementCaption = "凭证号码"
                    Case "BillType"
                        elementCaption = "业务种类"
                End Select
                If Not fs(i) = "BillType" And dvObj.Count = 0 Then
                    MsgBox("""" & elementCaption & """" & "设置错误！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, BillLayoutSerializer.PromptCaption)
                    dt.Rows.Clear()
                    Return False
                End If
                row = dt.NewRow
                row.BeginEdit()
                row("Field") = fs(i)
                If fs(i) = "BillType" Then
                    row("BandingFGuid") = CStr(cmbBillType.SelectedIndex)
                Else
                    ' If several rows match the filter, the first one in view order supplies the
                    ' GUID.
                    row("BandingFGuid") = dvObj(0).Item("FGuid")
                End If
                row.EndEdit()
                dt.Rows.Add(row)
            Next
            Return True
        End Function

        ''' <summary>
        ''' Replaces the table's contents with one delete, one insert per dt row with single quotes
        ''' doubled, and then the PayPassword row. The statements go to ExecuteNonQuerys together. A
        ''' result of -1, or an exception (shown to the user), yields False, which keeps the form
        ''' open.
        ''' </summary>
        Private Function UpdateDB() As Boolean
            Dim cols As New Collection, i As Integer
            cols.Add("Delete * From C_PayPassword")
            For i = 0 To dt.Rows.Count - 1
                cols.Add("Insert Into C_PayPassword Values('" & Replace(dt.Rows(i)(0) & "", "'", "''") & "','" & Replace(dt.Rows(i)(1) & "", "'", "''") & "')")
            Next
            cols.Add("Insert Into C_PayPassword Values('PayPassword','" & Replace(FieldGuid & "", "'", "''") & "')")
            Try
                If Parentcn.ExecuteNonQuerys(cols) <> -1 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
                Return False
            End Try
        End Function

        Private Sub FillCmb()
            Dim fs() As String
            fs = "Acct:Date:Money:Number:BillType".Split(":")
            ' Joining on FGuid turns each saved binding back into a field name, which is then
            ' looked up in the matching combo.
            da = New SqliteDataAdapter("Select Field,BandingFGuid,FName From C_PayPassword Left Join S_ClassField On C_PayPassword.BandingFGuid=S_ClassField.FGuid", New SqliteConnection(Parentcn.ConnectionString))
            Dim dtTemp As New DataTable()
            Try
                da.Fill(dtTemp)
            Catch ex As Exception
                cmbBillType.SelectedIndex = 0
                InitCmb()
                Exit Sub
            Finally
                ' The connection made for the adapter is released on every path.
                da.SelectCommand.Connection.Dispose()
            End Try
            ' An empty table means no saved bindings, so defaults are guessed as on first use.
            If dtTemp.Rows.Count = 0 Then
                cmbBillType.SelectedIndex = 0
                InitCmb()
                Exit Sub
            End If
            Dim i As Integer
            Dim Bandings As DataView = dtTemp.DefaultView
            For i = 0 To fs.Length - 1
                Select Case fs(i)
                    Case "Acct"
                        Bandings.RowFilter = "Field='Acct'"
                        ' FindStringExact matches the whole name and returns -1 when nothing
                        ' matches, which leaves the combo with no selection. A field since removed
                        ' from the template joins no name and reads as "".
                        cmbAcct.SelectedIndex = cmbAcct.FindStringExact(Trim(Bandings(0).Item("FName") & ""))
                    Case "Date"
                        Bandings.RowFilter = "Field='Date'"
                        cmbDate.SelectedIndex = cmbDate.FindStringExact(Trim(Bandings(0).Item("FName") & ""))
                    Case "Money"
                        Bandings.RowFilter = "Field='Money'"
                        cmbMoney.SelectedIndex = cmbMoney.FindStringExact(Trim(Bandings(0).Item("FName") & ""))
                    Case "Number"
                        Bandings.RowFilter = "Field='Number'"
                        cmbNumber.SelectedIndex = cmbNumber.FindStringExact(Trim(Bandings(0).Item("FName") & ""))
                    Case "BillType"
                        Bandings.RowFilter = "Field='BillType'"
                        ' BillType was saved as the index text, so it converts straight back to a
                        ' combo index.
                        cmbBillType.SelectedIndex = CInt(Bandings(0)("BandingFGuid"))
                End Select
            Next
            da.Dispose()
        End Sub
        ''' <summary>
        ''' Fills the four field combos with the same list of non-system field names, in view order,
        ''' so an index means the same field in each. The bill-type combo gets five fixed entries
        ''' whose positions are what BillType saves.
        ''' </summary>
        Private Sub Init()
            Dim dv As DataView
            dv = Parentds.Tables("S_ClassField").DefaultView
            dv.RowFilter = "S_Class='" & TableID & "' And FIsSystem=0"
            Dim i%
            For i = 0 To dv.Count - 1
                Dim s As String = Trim(dv(i)("FName"))
                cmbAcct.Items.Add(s)
                cmbDate.Items.Add(s)
                cmbMoney.Items.Add(s)
                cmbNumber.Items.Add(s)
            Next
            Dim billTypes() As String
            billTypes = "支票:银行汇票申请书:银行本票申请书:汇兑凭证:其它".Split(":")
            For i = 0 To billTypes.Length - 1
                cmbBillType.Items.Add(billTypes(i))
            Next
        End Sub
        ''' <summary>
        ''' Guesses defaults by scanning the shared name list once. A name goes to Acct if it
        ''' contains 账 or 帐, else to Date for 日, else to Money for 金, else to Number for 号 or 码, so
        ''' each name feeds at most one combo. Because 0 doubles as "not found", a match at index 0
        ''' is replaced by the next match: with names 账号 then 签发账号, Acct ends on index 1. Combos
        ''' with no match keep no selection.
        ''' </summary>
        Private Sub InitCmb()
            Dim i As Integer
            Dim AcctIndex As Integer = 0
            Dim DateIndex As Integer = 0
            Dim MoneyIndex As Integer = 0
            Dim NumberIndex As Integer = 0
            For i = 0 To cmbAcct.Items.Count - 1
                If InStr(cmbAcct.Items(i).ToString, "账", CompareMethod.Text) <> 0 Or InStr(cmbAcct.Items(i).ToString, "帐", CompareMethod.Text) <> 0 Then
                    If AcctIndex = 0 Then
                        AcctIndex = i
                        cmbAcct.SelectedIndex = AcctIndex
                    End If
                ElseIf InStr(cmbAcct.Items(i).ToString, "日", CompareMethod.Text) <> 0 Then
                    If DateIndex = 0 Then
                        DateIndex = i
                        cmbDate.SelectedIndex = DateIndex
                    End If
                ElseIf InStr(cmbAcct.Items(i).ToString, "金", CompareMethod.Text) <> 0 Then
                    If MoneyIndex = 0 Then
                        MoneyIndex = i
                        cmbMoney.SelectedIndex = MoneyIndex
                    End If
                ElseIf InStr(cmbAcct.Items(i).ToString, "号", CompareMethod.Text) <> 0 Or InStr(cmbAcct.Items(i).ToString, "码", CompareMethod.Text) <> 0 Then
                    If NumberIndex = 0 Then
                        NumberIndex = i
                        cmbNumber.SelectedIndex = NumberIndex
                    End If
                End If
            Next
        End Sub

    End Class
End Namespace

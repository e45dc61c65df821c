' Stand-in for the outside library CommonClass that the designer imports (not served by any
' registry). Connection keeps a .Bill file as a SQLite database through Mono.Data.Sqlite; the rest
' are the small shared helpers the designer calls: MyGuid, PublicInfo, Message, MenuItemArray and
' RichMenuItem. Only the members the callers use.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace CommonClass

    ''' <summary>A .Bill file opened as a database. Failures answer Nothing or -1 or False.</summary>
    Public Class Connection
        Private ReadOnly _fileName As String

        Public Sub New(ByVal fileName As String)
            _fileName = fileName
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return "Data Source=" & _fileName & ";Version=3;FailIfMissing=True;"
            End Get
        End Property

        Friend Function Open() As SqliteConnection
            Dim cn As New SqliteConnection(ConnectionString)
            cn.Open()
            Return cn
        End Function

        ' The callers write Access SQL; "Delete * From" is the one form SQLite does not take.
        Private Shared Function ToSqlite(ByVal sql As String) As String
            Return Regex.Replace(sql, "^\s*Delete\s+\*\s+From\b", "Delete From", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>Runs a query; the rows are in Tables(0). Nothing when it fails.</summary>
        Public Function ExecuteQuerys(ByVal sql As String) As DataSet
            Try
                Using cn As SqliteConnection = Open(), da As New SqliteDataAdapter(ToSqlite(sql), cn)
                    Dim ds As New DataSet
                    da.Fill(ds)
                    Return ds
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>Runs one statement; the rows it touched, or -1 when it fails.</summary>
        Public Function ExecuteNonQuerys(ByVal sql As String) As Integer
            Dim sqls As New Collection
            sqls.Add(sql)
            Return ExecuteNonQuerys(sqls)
        End Function

        ''' <summary>Runs the statements in one transaction; -1 and nothing changed when one fails.</summary>
        Public Function ExecuteNonQuerys(ByVal sqls As Collection) As Integer
            Try
                Using cn As SqliteConnection = Open(), tr As SqliteTransaction = cn.BeginTransaction()
                    Dim count As Integer
                    For Each sql As String In sqls
                        Using cmd As New SqliteCommand(ToSqlite(sql), cn, tr)
                            count += cmd.ExecuteNonQuery()
                        End Using
                    Next
                    tr.Commit()
                    Return count
                End Using
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>Fills one DataTable per database table of the same name, to be saved with SaveData.</summary>
        Public Function GetDataSet(ByVal ParamArray tableNames() As String) As DataSet
            Dim ds As New DataSet
            Using cn As SqliteConnection = Open()
                For Each name As String In tableNames
                    Using da As New SqliteDataAdapter("Select * From [" & name & "]", cn)
                        da.Fill(ds, name)
                    End Using
                Next
            End Using
            Return ds
        End Function

        ''' <summary>
        ''' Writes the added, changed and deleted rows of every DataTable to the database table of
        ''' the same name, each row found by its FGuid, all in one transaction. The DataSet keeps its
        ''' changes; the caller accepts them.
        ''' </summary>
        Public Function SaveData(ByVal ds As DataSet) As Boolean
            Try
                Using cn As SqliteConnection = Open(), tr As SqliteTransaction = cn.BeginTransaction()
                    For Each dt As DataTable In ds.Tables
                        Dim changes As DataTable = dt.GetChanges()
                        If changes Is Nothing Then Continue For
                        Dim columns As New List(Of String)
                        Using cmd As New SqliteCommand("Pragma table_info([" & dt.TableName & "])", cn, tr), rd As SqliteDataReader = cmd.ExecuteReader()
                            While rd.Read()
                                If dt.Columns.Contains(CStr(rd("name"))) Then columns.Add(CStr(rd("name")))
                            End While
                        End Using
                        If columns.Count = 0 Then Throw New DataException("No table " & dt.TableName)
                        For Each row As DataRow In changes.Rows
                            Using cmd As New SqliteCommand("", cn, tr)
                                Select Case row.RowState
                                    Case DataRowState.Added
                                        cmd.CommandText = "Insert Into [" & dt.TableName & "] ([" & String.Join("],[", columns) & "]) Values (@" & String.Join(",@", columns) & ")"
                                    Case DataRowState.Modified
                                        cmd.CommandText = "Update [" & dt.TableName & "] Set " & String.Join(",", columns.ConvertAll(Function(c) "[" & c & "]=@" & c)) & " Where FGuid=@OldKey"
                                        cmd.Parameters.AddWithValue("@OldKey", row("FGuid", DataRowVersion.Original))
                                    Case DataRowState.Deleted
                                        cmd.CommandText = "Delete From [" & dt.TableName & "] Where FGuid=@OldKey"
                                        cmd.Parameters.AddWithValue("@OldKey", row("FGuid", DataRowVersion.Original))
                                End Select
                                If row.RowState <> DataRowState.Deleted Then
                                    For Each c As String In columns
                                        cmd.Parameters.AddWithValue("@" & c, row(c))
                                    Next
                                End If
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                    Next
                    tr.Commit()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class MyGuid
        Public Function NewGuid() As String
            Return Guid.NewGuid().ToString().ToUpper()
        End Function
    End Class

    ''' <summary>A settings file of [Section] and Key=Value lines; a missing file or key gives the default.</summary>
    Public Class IniFile
        Private ReadOnly _fileName As String
        Public Section As String = ""

        Public Sub New(ByVal fileName As String)
            _fileName = fileName
        End Sub

        Public Function GetValue(ByVal key As String, ByVal defaultValue As String) As String
            If Not File.Exists(_fileName) Then Return defaultValue
            Dim current As String = ""
            For Each line As String In File.ReadAllLines(_fileName)
                line = line.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    current = line.Substring(1, line.Length - 2).Trim()
                ElseIf line.Contains("=") AndAlso String.Equals(current, Section, StringComparison.OrdinalIgnoreCase) Then
                    Dim parts() As String = line.Split(New Char() {"="c}, 2)
                    If String.Equals(parts(0).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return parts(1).Trim()
                End If
            Next
            Return defaultValue
        End Function
    End Class

    Public Class PublicInfo
        ''' <summary>The program's folder, ending in a separator.</summary>
        Public Shared MainPath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Public Shared Ini As New IniFile(MainPath & "App.ini")

        ''' <summary>Every name gets the same blank placeholder icon.</summary>
        Public Shared Function GetIcon(ByVal name As String) As Icon
            Return New Icon(GetType(PublicInfo).Assembly.GetManifestResourceStream("blank.ico"))
        End Function
    End Class

    ''' <summary>Shows an error and its stack trace.</summary>
    Public Class Message
        Inherits Form

        Public Sub New(ByVal message As String, ByVal stackTrace As String, ByVal caption As String)
            Text = caption
            Size = New Size(480, 300)
            StartPosition = FormStartPosition.CenterScreen
            Dim box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill,
                .Text = message & vbCrLf & vbCrLf & stackTrace}
            Dim ok As New Button With {.Text = "确定", .Dock = DockStyle.Bottom}
            AddHandler ok.Click, Sub() Close()
            Controls.Add(box)
            Controls.Add(ok)
            AcceptButton = ok
        End Sub
    End Class

    Public Class RichMenuItem
        Inherits MenuItem
    End Class

    ''' <summary>Menu items by key; Click is raised for each of them with the item as sender.</summary>
    Public Class MenuItemArray
        Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
        Private ReadOnly _items As New Dictionary(Of String, RichMenuItem)

        Public Sub Add(ByVal key As String, ByVal caption As String)
            Dim item As New RichMenuItem With {.Name = key, .Text = caption}
            AddHandler item.Click, Sub(sender As Object, e As EventArgs) RaiseEvent Click(sender, e)
            _items(key) = item
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As RichMenuItem
            Get
                Return _items(key)
            End Get
        End Property
    End Class

End Namespace

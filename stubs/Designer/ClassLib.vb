' Stand-in for the outside library ClassLib that the designer imports (not served by any registry):
' GeneralClass publishes one class of a bill, making its data table C_<class code> hold a column
' for each of the class's S_ClassField rows. Only the members the callers use.
Imports Mono.Data.Sqlite

Namespace ClassLib

    Public Class GeneralClass
        Private ReadOnly _connection As CommonClass.Connection
        Private ReadOnly _classGuid As String

        Public Sub New(ByVal connection As CommonClass.Connection, ByVal classGuid As String)
            _connection = connection
            _classGuid = classGuid
        End Sub

        ' Column type for each S_ClassField.FFieldType (see the designer's field dialog).
        Private Shared Function ColumnType(ByVal fieldType As Long) As String
            Select Case fieldType
                Case -2, -1 : Return "Text(36)"
                Case 1 : Return "Memo"
                Case 2 : Return "Integer"
                Case 3 : Return "Double"
                Case 4, 5 : Return "DateTime"
                Case 6 : Return "Bit"
                Case 7 : Return "LongBinary"
                Case Else : Return "Text(255)"
            End Select
        End Function

        ''' <summary>Creates the class's table, or adds the columns of fields it lacks.</summary>
        Public Sub Issue()
            Using cn As SqliteConnection = _connection.Open(), tr As SqliteTransaction = cn.BeginTransaction()
                Dim tableName As String
                Using cmd As New SqliteCommand("Select FCode From S_Class Where FGuid=@guid", cn, tr)
                    cmd.Parameters.AddWithValue("@guid", _classGuid)
                    Dim code As Object = cmd.ExecuteScalar()
                    If code Is Nothing OrElse IsDBNull(code) Then Exit Sub
                    tableName = "C_" & CStr(code)
                End Using
                Dim existing As New List(Of String)
                Using cmd As New SqliteCommand("Pragma table_info([" & tableName & "])", cn, tr), rd As SqliteDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        existing.Add(CStr(rd("name")).ToUpperInvariant())
                    End While
                End Using
                Dim columns As New List(Of String)
                Using cmd As New SqliteCommand("Select FCode,FFieldType From S_ClassField Where S_Class=@guid Order By FOrder", cn, tr)
                    cmd.Parameters.AddWithValue("@guid", _classGuid)
                    Using rd As SqliteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            Dim code As String = CStr(rd("FCode"))
                            If code <> "" AndAlso Not existing.Contains(code.ToUpperInvariant()) Then
                                existing.Add(code.ToUpperInvariant())
                                columns.Add("[" & code & "] " & ColumnType(If(IsDBNull(rd("FFieldType")), 0, CLng(rd("FFieldType")))))
                            End If
                        End While
                    End Using
                End Using
                Dim sqls As New List(Of String)
                If existing.Count = columns.Count Then
                    If columns.Count > 0 Then sqls.Add("Create Table [" & tableName & "] (" & String.Join(",", columns) & ")")
                Else
                    For Each c As String In columns
                        sqls.Add("Alter Table [" & tableName & "] Add Column " & c)
                    Next
                End If
                For Each sql As String In sqls
                    Using cmd As New SqliteCommand(sql, cn, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
            End Using
        End Sub
    End Class

End Namespace

Namespace Design
''' <summary>
''' The helper names frmformulate calls. Each hands on to its twin in AppHelpers.
''' </summary>
Friend Module Fun
    Public Sub MsgInfo(ByVal message As String, ByVal stackTrace As String)
        AppHelpers.ShowMessage(message, stackTrace)
    End Sub

    Public Function Nes(ByVal value As Object) As String
        Return AppHelpers.ToStringOrEmpty(value)
    End Function

    Public Function vNes(ByVal value As Object) As Double
        Return AppHelpers.ToDoubleOrZero(value)
    End Function
End Module
End Namespace

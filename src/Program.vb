Module Program
    ''' <summary>
    ''' Shows the designer, on the .Bill file named on the command line if there is one.
    ''' </summary>
    Sub Main(ByVal args As String())
        Design.DesignBill.StatusMessagePanel = New StatusBarPanel
        Dim designer As New Design.frmDesign
        If args.Length > 0 Then designer.FileName = args(0)
        Application.Run(designer)
    End Sub
End Module

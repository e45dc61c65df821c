Imports System.Data.SqlClient

Imports ClassLib.Public
Imports ClassLib.ValidateFunc
Imports ClassLib.DataConverter
Imports ClassLib.DBUtility
Imports ClassLib.ComFunction
Imports CommonClass

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

End Class
End Namespace

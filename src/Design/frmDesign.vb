' Sets up a form around a bill given by name and ID, which are optional. The constructor stores
' them, sets the icon, builds the main menu, creates an empty "F4" table and prepares the grid, in
' that order. Dispose releases the form's component container before the base form.
Imports System.ComponentModel
Imports CommonClass
Imports BillControls

Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    Private WithEvents Tables As New BillControls.TableArray
    Public Event MainMenuClick As MainMenuClickEventHandler
#Region "---------------模块级变量--------------"
    Private _currentPageRow As DataRow
    Private Const RulerExtraLength As Integer = 24
    Private _backBitmap As Bitmap
    Private Scale As Integer = 96
    Private _pendingButton As ToolBarButton
    Private _tableList As New Collection
    Public FileName As String
    Public _connection As CommonClass.Connection
    Private _dataSet As DataSet
    Private _billName As String
    Private _billId As String
    Private _billCode As String
    Private _f4Table As DataTable
    Private _isModified As Boolean
    Private _isEditing As Boolean
    Private _currentRow As Integer
    Private _editStarted As Boolean
    Private _currentPage As Integer
    Private _modifierKeys As EnumShiftCtrlAlt
    Private _isDirty As Boolean
    Private _backImage As Image
    Private _isDragging As Boolean
    Private IsEditing As Boolean
    Private _dragStartX As Integer
    Private _dragStartY As Integer
    Private PanOffsetX As Integer
    Private PanOffsetY As Integer
    Private _resizeWidth As Integer
    Private _resizeHeight As Integer
    Public EditToDesignName As String = ""
    Public EditToDesignBillID As String = ""

    Private _dragStartCursor As Point
    Private _layoutTable As DataTable
#End Region

#Region "窗体类构造方法及窗体关闭事件处理"
    ''' <summary>
    ''' Both parameters default to empty strings, so the form can open with no bill; they are copied
    ''' into EditToDesignName and EditToDesignBillID before any other setup.
    ''' </summary>
    Public Sub New(Optional ByVal BillName As String = "", Optional ByVal BillID As String = "")
        MyBase.New()
        Try
            InitializeComponent()
            EditToDesignName = BillName
            EditToDesignBillID = BillID
            Me.Icon = PublicInfo.GetIcon("Main")
            BuildMainMenu()

            ' The F4 table starts with no rows and eight columns: a type, a row and column index,
            ' a key and a value each with a caption, and a visibility flag.
            _f4Table = New DataTable
            _f4Table.TableName = "F4"
            _f4Table.Columns.Add("FType", GetType(System.String))
            _f4Table.Columns.Add("FRowIndex", GetType(System.Int32))
            _f4Table.Columns.Add("FColIndex", GetType(System.Int32))
            _f4Table.Columns.Add("FKey", GetType(System.String))
            _f4Table.Columns.Add("FKeyCaption", GetType(System.String))
            _f4Table.Columns.Add("FValue", GetType(System.String))
            _f4Table.Columns.Add("FValueCaption", GetType(System.String))
            _f4Table.Columns.Add("FVisible", GetType(System.Boolean))
            InitializeGridStyle()
            InitializeGrid()
        Catch objException As Exception
            AppHelpers.ShowMessage(objException.Message, objException.StackTrace)
        End Try
    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' _components is disposed only on an explicit dispose (disposing True), while the base
        ' Dispose runs in both cases.
        If disposing Then
            If Not (_components Is Nothing) Then
                _components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
End Namespace

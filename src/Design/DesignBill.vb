' Supports the bill design form by opening a payment-password dialog, checking for a visible table
' marked as a pay-password table, and keeping the two rulers sized and aligned with the design
' picture. ShapeArray keeps draw-shape controls in a Visual Basic Collection that can be looked up
' by 1-based position or by name. It also relays the size changes of the shape that was added
' last. The DesignBill module holds a colon-separated list of bill type names and a shared status
' bar panel.
Imports Mono.Data.Sqlite
Imports AxhjxControl

Namespace Design
    Partial Public Class frmDesign
        Inherits System.Windows.Forms.Form

        Public Delegate Sub MainMenuClickEventHandler(ByVal MenuName As String)

        ''' <summary>
        ''' Only the "PayPassword" control type does anything. It opens the dialog modally and gives
        ''' it this form's dataset and connection, so the dialog works on the same data. The dialog
        ''' is disposed once ShowDialog returns.
        ''' </summary>
        Private Sub ShowPayPassword(ByVal sControlType As String, ByVal sTableID As String, ByVal sFieldGuid As String)
            Select Case sControlType
                Case "PayPassword"
                    Dim frmPay As New frmPayPassword
                    frmPay.Parentds = _dataSet
                    frmPay.Parentcn = _connection
                    frmPay.TableID = sTableID
                    frmPay.FieldGuid = sFieldGuid
                    frmPay.ShowDialog()
                    frmPay.Dispose()
                    frmPay = Nothing
                Case ""
            End Select
        End Sub

        ''' <summary>
        ''' Searches in order for the first visible table whose Tag ControlType is "PayPassword".
        ''' Through ByRef, it passes back that table's ID and the FieldID of its first column. If no
        ''' such table exists, the result is True. If one exists, the result is True only when
        ''' C_PayPassword holds at least 6 rows, so 5 rows give False.
        ''' </summary>
        Private Function FindPayPasswordField(ByRef sTableID As String, ByRef sFieldID As String) As Boolean
            Dim bFound As Boolean = False
            Dim n As Integer
            Dim oTable As BillControls.Table
            For n = 1 To Me.Tables.Count
                oTable = Me.Tables(n)
                If oTable.Tag("ControlType") = "PayPassword" And oTable.Visible Then
                    bFound = True
                    sTableID = oTable.TableID
                    sFieldID = oTable.TableCols(1).FieldID
                    Exit For
                End If
                oTable = Nothing
            Next

            If bFound Then
                ' The query runs on a new connection built from the form's connection string, not
                ' on the shared _connection object.
                Dim cmd As New SqliteDataAdapter("Select * From C_PayPassword", New SqliteConnection(_connection.ConnectionString))
                Dim dt As New DataTable
                Try
                    cmd.Fill(dt)
                    If dt.Rows.Count >= 6 Then  '第五个为部门ID,第六个预算指标
                        Return True
                    Else
                        Return False
                    End If
                Catch
                    cmd.Dispose()
                    Return False
                End Try
            End If
            Return True
        End Function

        ''' <summary>
        ''' On a key release or a scroll of pnlBack, moves the rulers by the picture's offset inside
        ''' the panel so that the ruler marks follow the scrolled drawing. Any exception is ignored.
        ''' </summary>
        Private Sub SyncRulerPositions(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.KeyUp, pnlBack.Scroll
            Try
                VRuler.Top = pnlBack.Top + pctBack.Top
                HRuler.Left = pnlBack.Left + pctBack.Left
            Catch ex As System.Exception
            End Try
        End Sub

        ''' <summary>
        ''' Keeps the rulers 20 pixels thick and RulerExtraLength longer than the picture. For
        ''' example, a picture 800 wide gives a horizontal ruler 800 + RulerExtraLength wide.
        ''' </summary>
        Private Sub ResizeRulers(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closing, pctBack.SizeChanged
            HRuler.Size = New Size(pctBack.Width + RulerExtraLength, 20)
            VRuler.Size = New Size(20, pctBack.Height + RulerExtraLength)
        End Sub

        ''' <summary>
        ''' Sends a mouse-up on F4Grid to ShowCellEditor with the same sender and arguments.
        ''' </summary>
        Private Sub ForwardMouseEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles F4Grid.MouseUp
            ShowCellEditor(sender, e)
        End Sub

    End Class

    Public Class ShapeArray
        Delegate Sub SizeChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Event SizeChanged As SizeChangedEventHandler
        ''' <summary>
        ''' Holds only the most recently added shape, so through WithEvents only that shape's
        ''' SizeChanged reaches aControl_SizeChanged.
        ''' </summary>
        Private WithEvents aControl As AxhjxControl.AxDrawShape

        ''' <summary>
        ''' Keys are the shape names, so each name can appear once, and positions start at 1.
        ''' </summary>
        Private nCol As Collection

        Public Sub New()
            'Initialize the collection object.
            nCol = New Collection
        End Sub

        'Property to return a control.  It accepts
        'an index to the Control array.
        Default Public ReadOnly Property Item(ByVal Index As Integer) As AxDrawShape
            Get
                'When Index = 1 return the first item in the
                'Control collection. Etc..
                'This will return the control or if the
                'index does not exist return nothing.
                Try
                    ' A missing index raises an error inside the Collection, and this property
                    ' returns Nothing instead.
                    Return CType(nCol.Item(Index), AxDrawShape)
                Catch ex As System.Exception
                    Return Nothing
                End Try

            End Get
        End Property

        'Property to return a control by its name.
        Default Public ReadOnly Property Item(ByVal Name As String) As AxDrawShape
            Get
                'Try to return the control by its name.
                Try
                    Return CType(nCol.Item(Name), AxDrawShape)
                Catch ex As System.Exception
                    Return Nothing
                End Try

            End Get
        End Property

        'Add a shape control with the specified name.
        Public Sub Add(ByVal name As String)
            Try
                ' aControl is replaced before Add is called. With a duplicate name, the Collection
                ' throws, the message is shown and the new shape is left out, but events still
                ' come from that new shape.
                aControl = New AxDrawShape()
                aControl.Name = name
                aControl.TabStop = False

                nCol.Add(aControl, name)
            Catch ex As System.Exception
                AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            End Try
        End Sub

        'Remove a control by its index.
        'Example: TestControl.Remove(1)
        Public Sub Remove(ByVal Index As Integer)
            Try
                nCol.Remove(Index)

            Catch ex As System.Exception
                AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            End Try
        End Sub

        'Remove control by its name.
        'Example: TestControl.Remove(Name)
        Public Sub Remove(ByVal Name As String)
            Try
                nCol.Remove(Name)
            Catch ex As System.Exception
                AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            End Try

        End Sub

        'Clear all controls from the collection.
        'Example: TestControl.Clear()
        Public Sub Clear()
            Try
                ' Replaces the collection without touching the shapes themselves. aControl keeps
                ' its last shape.
                nCol = New Collection
            Catch ex As System.Exception
                AppHelpers.ShowMessage(ex.Message, ex.StackTrace)
            End Try

        End Sub

        'Property to return the total count of Controls
        'in the collection.
        Public ReadOnly Property Count() As Integer
            Get
                Return nCol.Count
            End Get
        End Property
        ''' <summary>
        ''' Passes the shape's own sender and arguments on to listeners of SizeChanged.
        ''' </summary>
        Public Sub aControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles aControl.SizeChanged
            RaiseEvent SizeChanged(sender, e)
        End Sub
    End Class

    Public Module DesignBill
        ''' <summary>
        ''' Bill type names, separated by colons.
        ''' </summary>
        Public Const gBillType As String = "支票:银行汇票申请书:银行本票申请书:汇兑凭证:其它"
        Public StatusMessagePanel As System.Windows.Forms.StatusBarPanel
    End Module
End Namespace

Namespace Design
    Partial Class frmformulate
        Inherits System.Windows.Forms.Form

        '窗体重写 dispose 以清理组件列表。
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Windows 窗体设计器所必需的
        Private components As System.ComponentModel.IContainer

        Friend WithEvents btnOk As System.Windows.Forms.Button
        Friend WithEvents lstAll As System.Windows.Forms.ListBox
        Friend WithEvents lstSelect As System.Windows.Forms.ListBox
        Friend WithEvents btnAdd As System.Windows.Forms.Button
        Friend WithEvents btnDel As System.Windows.Forms.Button
        Friend WithEvents ID As System.Windows.Forms.ColumnHeader
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents lstfx As System.Windows.Forms.ListBox
        Friend WithEvents labfx As System.Windows.Forms.Label
        '注意: 以下过程是 Windows 窗体设计器所必需的
        '可以使用 Windows 窗体设计器修改它。
        '不要使用代码编辑器修改它。
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.btnOk = New System.Windows.Forms.Button
            Me.lstAll = New System.Windows.Forms.ListBox
            Me.lstSelect = New System.Windows.Forms.ListBox
            Me.btnAdd = New System.Windows.Forms.Button
            Me.btnDel = New System.Windows.Forms.Button
            Me.ID = New System.Windows.Forms.ColumnHeader
            Me.btnCancel = New System.Windows.Forms.Button
            Me.Label1 = New System.Windows.Forms.Label
            Me.Label2 = New System.Windows.Forms.Label
            Me.lstfx = New System.Windows.Forms.ListBox
            Me.labfx = New System.Windows.Forms.Label
            Me.SuspendLayout()
            '
            'btnOk
            '
            Me.btnOk.Location = New System.Drawing.Point(176, 336)
            Me.btnOk.Name = "btnOk"
            Me.btnOk.Size = New System.Drawing.Size(64, 24)
            Me.btnOk.TabIndex = 8
            Me.btnOk.Text = "确定(&O)"
            '
            'lstAll
            '
            Me.lstAll.ItemHeight = 12
            Me.lstAll.Location = New System.Drawing.Point(8, 32)
            Me.lstAll.Name = "lstAll"
            Me.lstAll.Size = New System.Drawing.Size(304, 76)
            Me.lstAll.Sorted = True
            Me.lstAll.TabIndex = 2
            '
            'lstSelect
            '
            Me.lstSelect.ItemHeight = 12
            Me.lstSelect.Location = New System.Drawing.Point(8, 224)
            Me.lstSelect.Name = "lstSelect"
            Me.lstSelect.Size = New System.Drawing.Size(304, 64)
            Me.lstSelect.TabIndex = 3
            '
            'btnAdd
            '
            Me.btnAdd.Location = New System.Drawing.Point(120, 176)
            Me.btnAdd.Name = "btnAdd"
            Me.btnAdd.Size = New System.Drawing.Size(32, 24)
            Me.btnAdd.TabIndex = 39
            Me.btnAdd.Text = "∨"
            '
            'btnDel
            '
            Me.btnDel.Location = New System.Drawing.Point(168, 176)
            Me.btnDel.Name = "btnDel"
            Me.btnDel.Size = New System.Drawing.Size(32, 24)
            Me.btnDel.TabIndex = 39
            Me.btnDel.Text = "∧"
            '
            'btnCancel
            '
            Me.btnCancel.Location = New System.Drawing.Point(248, 336)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(64, 24)
            Me.btnCancel.TabIndex = 9
            Me.btnCancel.Text = "取消(&C)"
            '
            'Label1
            '
            Me.Label1.Location = New System.Drawing.Point(8, 8)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(72, 23)
            Me.Label1.TabIndex = 40
            Me.Label1.Text = "字段名："
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(8, 200)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(96, 23)
            Me.Label2.TabIndex = 41
            Me.Label2.Text = "已选定字段名："
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lstfx
            '
            Me.lstfx.ItemHeight = 12
            Me.lstfx.Location = New System.Drawing.Point(8, 112)
            Me.lstfx.Name = "lstfx"
            Me.lstfx.Size = New System.Drawing.Size(304, 52)
            Me.lstfx.TabIndex = 43
            '
            'labfx
            '
            Me.labfx.Location = New System.Drawing.Point(0, 296)
            Me.labfx.Name = "labfx"
            Me.labfx.Size = New System.Drawing.Size(320, 32)
            Me.labfx.TabIndex = 44
            Me.labfx.Text = "Label3"
            '
            'frmformulate
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
            Me.ClientSize = New System.Drawing.Size(322, 366)
            Me.Controls.Add(Me.labfx)
            Me.Controls.Add(Me.lstfx)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnAdd)
            Me.Controls.Add(Me.lstAll)
            Me.Controls.Add(Me.btnOk)
            Me.Controls.Add(Me.lstSelect)
            Me.Controls.Add(Me.btnDel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmformulate"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "模板公式"
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace

Namespace Design
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmField
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbTable As System.Windows.Forms.ComboBox
    Friend WithEvents cmbField As System.Windows.Forms.ComboBox
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents txtExpressions As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmbFieldType As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllowEdit As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmField))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbTable = New System.Windows.Forms.ComboBox
        Me.cmbField = New System.Windows.Forms.ComboBox
        Me.cmbFieldType = New System.Windows.Forms.ComboBox
        Me.txtDefaultValue = New System.Windows.Forms.TextBox
        Me.txtExpressions = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkAllowEdit = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "表 名 称："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(228, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "字 段 名："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "字段类型："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(228, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "默 认 值："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 17)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "表 达 式："
        '
        'cmbTable
        '
        Me.cmbTable.Enabled = False
        Me.cmbTable.Location = New System.Drawing.Point(80, 18)
        Me.cmbTable.Name = "cmbTable"
        Me.cmbTable.Size = New System.Drawing.Size(112, 20)
        Me.cmbTable.TabIndex = 5
        '
        'cmbField
        '
        Me.cmbField.Location = New System.Drawing.Point(300, 18)
        Me.cmbField.Name = "cmbField"
        Me.cmbField.Size = New System.Drawing.Size(112, 20)
        Me.cmbField.TabIndex = 6
        '
        'cmbFieldType
        '
        Me.cmbFieldType.Location = New System.Drawing.Point(80, 52)
        Me.cmbFieldType.Name = "cmbFieldType"
        Me.cmbFieldType.Size = New System.Drawing.Size(112, 20)
        Me.cmbFieldType.TabIndex = 7
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Location = New System.Drawing.Point(300, 52)
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.Size = New System.Drawing.Size(112, 21)
        Me.txtDefaultValue.TabIndex = 8
        Me.txtDefaultValue.Text = ""
        '
        'txtExpressions
        '
        Me.txtExpressions.Location = New System.Drawing.Point(80, 84)
        Me.txtExpressions.Multiline = True
        Me.txtExpressions.Name = "txtExpressions"
        Me.txtExpressions.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExpressions.Size = New System.Drawing.Size(332, 48)
        Me.txtExpressions.TabIndex = 9
        Me.txtExpressions.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(220, 152)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 28)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "确定(&O)"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(328, 152)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 28)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "取消(&C)"
        '
        'chkAllowEdit
        '
        Me.chkAllowEdit.Location = New System.Drawing.Point(8, 144)
        Me.chkAllowEdit.Name = "chkAllowEdit"
        Me.chkAllowEdit.Size = New System.Drawing.Size(100, 20)
        Me.chkAllowEdit.TabIndex = 12
        Me.chkAllowEdit.Text = "允许编辑"
        '
        'frmField
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(416, 190)
        Me.Controls.Add(Me.chkAllowEdit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtExpressions)
        Me.Controls.Add(Me.txtDefaultValue)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbFieldType)
        Me.Controls.Add(Me.cmbField)
        Me.Controls.Add(Me.cmbTable)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(424, 224)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(424, 224)
        Me.Name = "frmField"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "字段属性"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

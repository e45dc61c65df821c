Namespace Design
    Partial Class frmPayPassword
        Inherits System.Windows.Forms.Form

        'Form 重写 Dispose，以清理组件列表。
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

        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents cmbAcct As System.Windows.Forms.ComboBox
        Friend WithEvents cmbDate As System.Windows.Forms.ComboBox
        Friend WithEvents cmbNumber As System.Windows.Forms.ComboBox
        Friend WithEvents cmbMoney As System.Windows.Forms.ComboBox
        Friend WithEvents cmbBillType As System.Windows.Forms.ComboBox
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPayPassword))
            Me.GroupBox1 = New System.Windows.Forms.GroupBox
            Me.Label2 = New System.Windows.Forms.Label
            Me.Label1 = New System.Windows.Forms.Label
            Me.cmbAcct = New System.Windows.Forms.ComboBox
            Me.Label5 = New System.Windows.Forms.Label
            Me.Label3 = New System.Windows.Forms.Label
            Me.Label4 = New System.Windows.Forms.Label
            Me.Label6 = New System.Windows.Forms.Label
            Me.Label7 = New System.Windows.Forms.Label
            Me.Label8 = New System.Windows.Forms.Label
            Me.Label9 = New System.Windows.Forms.Label
            Me.cmbDate = New System.Windows.Forms.ComboBox
            Me.cmbNumber = New System.Windows.Forms.ComboBox
            Me.cmbMoney = New System.Windows.Forms.ComboBox
            Me.cmbBillType = New System.Windows.Forms.ComboBox
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.GroupBox1.SuspendLayout()
            Me.SuspendLayout()
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.Label2)
            Me.GroupBox1.Controls.Add(Me.Label1)
            Me.GroupBox1.Location = New System.Drawing.Point(248, 16)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(152, 200)
            Me.GroupBox1.TabIndex = 0
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "说明:"
            '
            'Label2
            '
            Me.Label2.BackColor = System.Drawing.Color.Transparent
            Me.Label2.Location = New System.Drawing.Point(8, 120)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(152, 72)
            Me.Label2.TabIndex = 1
            Me.Label2.Text = "    本软件仅利用支付密码器的联机计算功能，与支付密码器进行通讯，以方便用户打印支票等支付凭证。"
            '
            'Label1
            '
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Location = New System.Drawing.Point(8, 16)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(152, 96)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "    根据中国人民银行《支付密码器系统通用性技术规范》规定，支付密码的编码要素由支付凭证上的签发人账号、" & _
            "签发日期、凭证号码、金额和业务种类组成。"
            '
            'cmbAcct
            '
            Me.cmbAcct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbAcct.Location = New System.Drawing.Point(96, 40)
            Me.cmbAcct.Name = "cmbAcct"
            Me.cmbAcct.Size = New System.Drawing.Size(128, 20)
            Me.cmbAcct.TabIndex = 0
            '
            'Label5
            '
            Me.Label5.Location = New System.Drawing.Point(8, 40)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(80, 16)
            Me.Label5.TabIndex = 8
            Me.Label5.Text = "签发人账号："
            Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label3
            '
            Me.Label3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label3.Location = New System.Drawing.Point(22, 16)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(64, 15)
            Me.Label3.TabIndex = 3
            Me.Label3.Text = "编码要素"
            '
            'Label4
            '
            Me.Label4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
            Me.Label4.Location = New System.Drawing.Point(112, 16)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(96, 15)
            Me.Label4.TabIndex = 4
            Me.Label4.Text = "与模板绑定字段"
            '
            'Label6
            '
            Me.Label6.Location = New System.Drawing.Point(8, 68)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(80, 16)
            Me.Label6.TabIndex = 9
            Me.Label6.Text = "签发日期："
            Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label7
            '
            Me.Label7.Location = New System.Drawing.Point(8, 96)
            Me.Label7.Name = "Label7"
            Me.Label7.Size = New System.Drawing.Size(80, 16)
            Me.Label7.TabIndex = 5
            Me.Label7.Text = "凭证号码："
            Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label8
            '
            Me.Label8.Location = New System.Drawing.Point(8, 124)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(80, 16)
            Me.Label8.TabIndex = 7
            Me.Label8.Text = "金额："
            Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label9
            '
            Me.Label9.Location = New System.Drawing.Point(8, 152)
            Me.Label9.Name = "Label9"
            Me.Label9.Size = New System.Drawing.Size(80, 16)
            Me.Label9.TabIndex = 6
            Me.Label9.Text = "业务种类："
            Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'cmbDate
            '
            Me.cmbDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbDate.Location = New System.Drawing.Point(96, 67)
            Me.cmbDate.Name = "cmbDate"
            Me.cmbDate.Size = New System.Drawing.Size(128, 20)
            Me.cmbDate.TabIndex = 1
            '
            'cmbNumber
            '
            Me.cmbNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbNumber.Location = New System.Drawing.Point(96, 94)
            Me.cmbNumber.Name = "cmbNumber"
            Me.cmbNumber.Size = New System.Drawing.Size(128, 20)
            Me.cmbNumber.TabIndex = 2
            '
            'cmbMoney
            '
            Me.cmbMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbMoney.Location = New System.Drawing.Point(96, 121)
            Me.cmbMoney.Name = "cmbMoney"
            Me.cmbMoney.Size = New System.Drawing.Size(128, 20)
            Me.cmbMoney.TabIndex = 3
            '
            'cmbBillType
            '
            Me.cmbBillType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbBillType.Location = New System.Drawing.Point(96, 148)
            Me.cmbBillType.Name = "cmbBillType"
            Me.cmbBillType.Size = New System.Drawing.Size(128, 20)
            Me.cmbBillType.TabIndex = 4
            '
            'btnOK
            '
            Me.btnOK.Location = New System.Drawing.Point(40, 184)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(64, 24)
            Me.btnOK.TabIndex = 5
            Me.btnOK.Text = "确定(&O)"
            '
            'btnCancel
            '
            Me.btnCancel.Location = New System.Drawing.Point(136, 184)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(64, 24)
            Me.btnCancel.TabIndex = 6
            Me.btnCancel.Text = "取消(&C)"
            '
            'frmPayPassword
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
            Me.ClientSize = New System.Drawing.Size(410, 224)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.cmbAcct)
            Me.Controls.Add(Me.Label5)
            Me.Controls.Add(Me.Label3)
            Me.Controls.Add(Me.Label4)
            Me.Controls.Add(Me.Label6)
            Me.Controls.Add(Me.Label7)
            Me.Controls.Add(Me.Label8)
            Me.Controls.Add(Me.Label9)
            Me.Controls.Add(Me.cmbDate)
            Me.Controls.Add(Me.cmbNumber)
            Me.Controls.Add(Me.cmbMoney)
            Me.Controls.Add(Me.cmbBillType)
            Me.Controls.Add(Me.GroupBox1)
            Me.Controls.Add(Me.btnCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.ImeMode = System.Windows.Forms.ImeMode.Disable
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmPayPassword"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "支付密码字段绑定"
            Me.GroupBox1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace

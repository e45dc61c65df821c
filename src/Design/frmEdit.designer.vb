Namespace Design
Partial Class frmEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pcb As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDegree As System.Windows.Forms.TextBox
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents NoCut As System.Windows.Forms.RadioButton
    Friend WithEvents TopCut As System.Windows.Forms.RadioButton
    Friend WithEvents BottomCut As System.Windows.Forms.RadioButton
    Friend WithEvents LeftCut As System.Windows.Forms.RadioButton
    Friend WithEvents RightCut As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents labSelect As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents labDirection As System.Windows.Forms.Label
    Friend WithEvents btnInit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents sfd As System.Windows.Forms.SaveFileDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEdit))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnInit = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.NoCut = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnRotate = New System.Windows.Forms.Button
        Me.txtDegree = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TopCut = New System.Windows.Forms.RadioButton
        Me.BottomCut = New System.Windows.Forms.RadioButton
        Me.LeftCut = New System.Windows.Forms.RadioButton
        Me.RightCut = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pcb = New System.Windows.Forms.PictureBox
        Me.labSelect = New System.Windows.Forms.Label
        Me.labDirection = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.sfd = New System.Windows.Forms.SaveFileDialog
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pcb.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnInit)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.NoCut)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.btnRotate)
        Me.Panel2.Controls.Add(Me.txtDegree)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TopCut)
        Me.Panel2.Controls.Add(Me.BottomCut)
        Me.Panel2.Controls.Add(Me.LeftCut)
        Me.Panel2.Controls.Add(Me.RightCut)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnSave)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(144, 566)
        Me.Panel2.TabIndex = 5
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(16, 256)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(56, 24)
        Me.btnInit.TabIndex = 8
        Me.btnInit.Text = "原图(&I)"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label4.Location = New System.Drawing.Point(0, 358)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 80)
        Me.Label4.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Location = New System.Drawing.Point(0, 438)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 128)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "操作提示：" & Global.Microsoft.VisualBasic.ChrW(13) & "反方向旋转请输入负数；" & Global.Microsoft.VisualBasic.ChrW(13) & "裁剪时，单击" & _
            "以确定位置，双击进行裁剪。"
        '
        'NoCut
        '
        Me.NoCut.Checked = True
        Me.NoCut.Location = New System.Drawing.Point(16, 112)
        Me.NoCut.Name = "NoCut"
        Me.NoCut.Size = New System.Drawing.Size(120, 24)
        Me.NoCut.TabIndex = 4
        Me.NoCut.TabStop = True
        Me.NoCut.Text = "不裁剪(&N)"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "裁剪图片:"
        '
        'btnRotate
        '
        Me.btnRotate.Location = New System.Drawing.Point(64, 48)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(56, 21)
        Me.btnRotate.TabIndex = 2
        Me.btnRotate.Text = "旋转(&R)"
        Me.btnRotate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtDegree
        '
        Me.txtDegree.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtDegree.Location = New System.Drawing.Point(8, 48)
        Me.txtDegree.Name = "txtDegree"
        Me.txtDegree.Size = New System.Drawing.Size(56, 21)
        Me.txtDegree.TabIndex = 1
        Me.txtDegree.Text = ""
        Me.txtDegree.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "旋转图片:"
        '
        'TopCut
        '
        Me.TopCut.Location = New System.Drawing.Point(16, 136)
        Me.TopCut.Name = "TopCut"
        Me.TopCut.Size = New System.Drawing.Size(120, 24)
        Me.TopCut.TabIndex = 4
        Me.TopCut.Text = "从上方裁剪┻"
        '
        'BottomCut
        '
        Me.BottomCut.Location = New System.Drawing.Point(16, 160)
        Me.BottomCut.Name = "BottomCut"
        Me.BottomCut.Size = New System.Drawing.Size(120, 24)
        Me.BottomCut.TabIndex = 4
        Me.BottomCut.Text = "从下方裁剪┳"
        '
        'LeftCut
        '
        Me.LeftCut.Location = New System.Drawing.Point(16, 184)
        Me.LeftCut.Name = "LeftCut"
        Me.LeftCut.Size = New System.Drawing.Size(120, 24)
        Me.LeftCut.TabIndex = 4
        Me.LeftCut.Text = "从左边裁剪┫"
        '
        'RightCut
        '
        Me.RightCut.Location = New System.Drawing.Point(16, 208)
        Me.RightCut.Name = "RightCut"
        Me.RightCut.Size = New System.Drawing.Size(120, 24)
        Me.RightCut.TabIndex = 4
        Me.RightCut.Text = "从右边裁剪┣"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(72, 256)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "撤消(&U)"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(16, 288)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(56, 24)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "保存(A)"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(72, 288)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(56, 24)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "返回(&O)"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel1.Controls.Add(Me.pcb)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(144, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 566)
        Me.Panel1.TabIndex = 6
        '
        'pcb
        '
        Me.pcb.Controls.Add(Me.labSelect)
        Me.pcb.Controls.Add(Me.labDirection)
        Me.pcb.Location = New System.Drawing.Point(0, 0)
        Me.pcb.Name = "pcb"
        Me.pcb.Size = New System.Drawing.Size(336, 208)
        Me.pcb.TabIndex = 3
        Me.pcb.TabStop = False
        '
        'labSelect
        '
        Me.labSelect.BackColor = System.Drawing.Color.Red
        Me.labSelect.Location = New System.Drawing.Point(56, 144)
        Me.labSelect.Name = "labSelect"
        Me.labSelect.Size = New System.Drawing.Size(240, 24)
        Me.labSelect.TabIndex = 5
        Me.labSelect.Visible = False
        '
        'labDirection
        '
        Me.labDirection.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labDirection.ForeColor = System.Drawing.Color.Blue
        Me.labDirection.Location = New System.Drawing.Point(40, 64)
        Me.labDirection.Name = "labDirection"
        Me.labDirection.Size = New System.Drawing.Size(104, 16)
        Me.labDirection.TabIndex = 4
        Me.labDirection.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Location = New System.Drawing.Point(144, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 566)
        Me.Label3.TabIndex = 7
        '
        'sfd
        '
        Me.sfd.Filter = "JPG文件(*.jpg)|*.jpg|GIF文件(*.gif)|*.gif|PNG文件(*.png)|*.png|BMP位图(*.bmp)|*.bmp|所有文件(*.*)|*.*"
        Me.sfd.Title = "图片另存为"
        '
        'frmEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "图片编辑"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pcb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace

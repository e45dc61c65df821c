Namespace Design
Partial Public Class frmDesign
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer

    Friend WithEvents ToolBarButton20 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageControls As System.Windows.Forms.ImageList
    Friend WithEvents NewFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageSet As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbExit As System.Windows.Forms.ToolBarButton
    Friend WithEvents PageAdd As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageF As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageP As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageN As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageL As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageDel As System.Windows.Forms.ToolBarButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents tbTool As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbImge As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageFormat As System.Windows.Forms.ImageList
    Friend WithEvents tbbAlignLeft As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignRight As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton13 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignMiddle As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignBottom As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton18 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSameWidth As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSameHeight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSameAll As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton23 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbHSpaceSame As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbHSpaceAdd As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbHSpaceLessen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbHSpaceRemove As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbVSpaceSame As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbVSpaceAdd As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbVSpaceLessen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbVSpaceRemove As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton17 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSaveAs As System.Windows.Forms.ToolBarButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents F4Panel As System.Windows.Forms.Panel
    Friend WithEvents F4Grid As System.Windows.Forms.DataGrid
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents tbControl As System.Windows.Forms.ToolBar
    Friend WithEvents tbbInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbImageEdit As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLabel As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbTextBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbComboBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbColsBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRowsBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbTable As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbImageBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDate As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAudit As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLock As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIssuance As System.Windows.Forms.ToolBarButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents VRuler As AxhjxControl.AxRuler
    Friend WithEvents HRuler As AxhjxControl.AxRuler
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlBack As System.Windows.Forms.Panel
    Friend WithEvents Shape As AxhjxControl.AxDrawShape
    Friend WithEvents pctBack As System.Windows.Forms.PictureBox
    Friend WithEvents tbbPayPassword As System.Windows.Forms.ToolBarButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDesign))
        Me.ImageControls = New System.Windows.Forms.ImageList(Me._components)
        Me.tbbNew = New System.Windows.Forms.ToolBarButton
        Me.tbbOpen = New System.Windows.Forms.ToolBarButton
        Me.tbbSave = New System.Windows.Forms.ToolBarButton
        Me.tbbSaveAs = New System.Windows.Forms.ToolBarButton
        Me.tbbPageSet = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton20 = New System.Windows.Forms.ToolBarButton
        Me.PageAdd = New System.Windows.Forms.ToolBarButton
        Me.tbbPageF = New System.Windows.Forms.ToolBarButton
        Me.tbbPageP = New System.Windows.Forms.ToolBarButton
        Me.tbbPageN = New System.Windows.Forms.ToolBarButton
        Me.tbbPageL = New System.Windows.Forms.ToolBarButton
        Me.tbbPageDel = New System.Windows.Forms.ToolBarButton
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.tbTool = New System.Windows.Forms.ToolBar
        Me.tbbIssuance = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton
        Me.tbbImge = New System.Windows.Forms.ToolBarButton
        Me.tbbImageEdit = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignLeft = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignCenter = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignRight = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton13 = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignTop = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignMiddle = New System.Windows.Forms.ToolBarButton
        Me.tbbAlignBottom = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton18 = New System.Windows.Forms.ToolBarButton
        Me.tbbSameWidth = New System.Windows.Forms.ToolBarButton
        Me.tbbSameHeight = New System.Windows.Forms.ToolBarButton
        Me.tbbSameAll = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton23 = New System.Windows.Forms.ToolBarButton
        Me.tbbHSpaceSame = New System.Windows.Forms.ToolBarButton
        Me.tbbHSpaceAdd = New System.Windows.Forms.ToolBarButton
        Me.tbbHSpaceLessen = New System.Windows.Forms.ToolBarButton
        Me.tbbHSpaceRemove = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton
        Me.tbbVSpaceSame = New System.Windows.Forms.ToolBarButton
        Me.tbbVSpaceAdd = New System.Windows.Forms.ToolBarButton
        Me.tbbVSpaceLessen = New System.Windows.Forms.ToolBarButton
        Me.tbbVSpaceRemove = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton17 = New System.Windows.Forms.ToolBarButton
        Me.tbbLock = New System.Windows.Forms.ToolBarButton
        Me.tbbExit = New System.Windows.Forms.ToolBarButton
        Me.ImageFormat = New System.Windows.Forms.ImageList(Me._components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.F4Panel = New System.Windows.Forms.Panel
        Me.F4Grid = New System.Windows.Forms.DataGrid
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.lblNote = New System.Windows.Forms.Label
        Me.tbControl = New System.Windows.Forms.ToolBar
        Me.tbbLine = New System.Windows.Forms.ToolBarButton
        Me.tbbLabel = New System.Windows.Forms.ToolBarButton
        Me.tbbTextBox = New System.Windows.Forms.ToolBarButton
        Me.tbbComboBox = New System.Windows.Forms.ToolBarButton
        Me.tbbInfo = New System.Windows.Forms.ToolBarButton
        Me.tbbDate = New System.Windows.Forms.ToolBarButton
        Me.tbbColsBox = New System.Windows.Forms.ToolBarButton
        Me.tbbRowsBox = New System.Windows.Forms.ToolBarButton
        Me.tbbTable = New System.Windows.Forms.ToolBarButton
        Me.tbbImageBox = New System.Windows.Forms.ToolBarButton
        Me.tbbAudit = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.tbbPayPassword = New System.Windows.Forms.ToolBarButton
        Me.NewFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.VRuler = New AxhjxControl.AxRuler
        Me.HRuler = New AxhjxControl.AxRuler
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlBack = New System.Windows.Forms.Panel
        Me.Shape = New AxhjxControl.AxDrawShape
        Me.pctBack = New System.Windows.Forms.PictureBox
        Me.F4Panel.SuspendLayout()
        CType(Me.F4Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.VRuler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HRuler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBack.SuspendLayout()
        CType(Me.Shape, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageControls
        '
        Me.ImageControls.ImageSize = New System.Drawing.Size(32, 20)
        Me.ImageControls.ImageStream = CType(resources.GetObject("ImageControls.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageControls.TransparentColor = System.Drawing.Color.Transparent
        '
        'tbbNew
        '
        Me.tbbNew.ImageIndex = 0
        Me.tbbNew.Tag = "New"
        Me.tbbNew.ToolTipText = "新建"
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 1
        Me.tbbOpen.Tag = "Open"
        Me.tbbOpen.ToolTipText = "打开"
        '
        'tbbSave
        '
        Me.tbbSave.ImageIndex = 2
        Me.tbbSave.Tag = "Save"
        Me.tbbSave.ToolTipText = "保存"
        '
        'tbbSaveAs
        '
        Me.tbbSaveAs.ImageIndex = 3
        Me.tbbSaveAs.Tag = "SaveAs"
        Me.tbbSaveAs.ToolTipText = "另存为"
        '
        'tbbPageSet
        '
        Me.tbbPageSet.ImageIndex = 5
        Me.tbbPageSet.Tag = "PageSet"
        Me.tbbPageSet.ToolTipText = "页面设置"
        '
        'ToolBarButton20
        '
        Me.ToolBarButton20.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'PageAdd
        '
        Me.PageAdd.ImageIndex = 7
        Me.PageAdd.Tag = "PageAdd"
        Me.PageAdd.ToolTipText = "增加页"
        '
        'tbbPageF
        '
        Me.tbbPageF.ImageIndex = 8
        Me.tbbPageF.Tag = "PageF"
        Me.tbbPageF.ToolTipText = "首页"
        '
        'tbbPageP
        '
        Me.tbbPageP.ImageIndex = 9
        Me.tbbPageP.Tag = "PageP"
        Me.tbbPageP.ToolTipText = "上页"
        '
        'tbbPageN
        '
        Me.tbbPageN.ImageIndex = 10
        Me.tbbPageN.Tag = "PageN"
        Me.tbbPageN.ToolTipText = "下页"
        '
        'tbbPageL
        '
        Me.tbbPageL.ImageIndex = 11
        Me.tbbPageL.Tag = "PageL"
        Me.tbbPageL.ToolTipText = "尾页"
        '
        'tbbPageDel
        '
        Me.tbbPageDel.ImageIndex = 12
        Me.tbbPageDel.Tag = "PageDel"
        Me.tbbPageDel.ToolTipText = "删除页"
        '
        'tbTool
        '
        Me.tbTool.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbTool.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSaveAs, Me.tbbIssuance, Me.ToolBarButton10, Me.tbbPageSet, Me.tbbImge, Me.tbbImageEdit, Me.PageAdd, Me.tbbPageF, Me.tbbPageP, Me.tbbPageN, Me.tbbPageL, Me.tbbPageDel, Me.ToolBarButton20, Me.tbbAlignLeft, Me.tbbAlignCenter, Me.tbbAlignRight, Me.ToolBarButton13, Me.tbbAlignTop, Me.tbbAlignMiddle, Me.tbbAlignBottom, Me.ToolBarButton18, Me.tbbSameWidth, Me.tbbSameHeight, Me.tbbSameAll, Me.ToolBarButton23, Me.tbbHSpaceSame, Me.tbbHSpaceAdd, Me.tbbHSpaceLessen, Me.tbbHSpaceRemove, Me.ToolBarButton9, Me.tbbVSpaceSame, Me.tbbVSpaceAdd, Me.tbbVSpaceLessen, Me.tbbVSpaceRemove, Me.ToolBarButton17, Me.tbbLock, Me.tbbExit})
        Me.tbTool.ButtonSize = New System.Drawing.Size(25, 25)
        Me.tbTool.DropDownArrows = True
        Me.tbTool.ImageList = Me.ImageFormat
        Me.tbTool.Location = New System.Drawing.Point(0, 0)
        Me.tbTool.Name = "tbTool"
        Me.tbTool.ShowToolTips = True
        Me.tbTool.Size = New System.Drawing.Size(892, 29)
        Me.tbTool.TabIndex = 3
        '
        'tbbIssuance
        '
        Me.tbbIssuance.ImageIndex = 4
        Me.tbbIssuance.Tag = "Issuance"
        Me.tbbIssuance.ToolTipText = "发布"
        '
        'ToolBarButton10
        '
        Me.ToolBarButton10.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbImge
        '
        Me.tbbImge.ImageIndex = 6
        Me.tbbImge.Tag = "BackImage"
        Me.tbbImge.ToolTipText = "背景图片"
        '
        'tbbImageEdit
        '
        Me.tbbImageEdit.ImageIndex = 26
        Me.tbbImageEdit.Tag = "ImageEdit"
        Me.tbbImageEdit.ToolTipText = "编辑背景图片"
        '
        'tbbAlignLeft
        '
        Me.tbbAlignLeft.ImageIndex = 13
        Me.tbbAlignLeft.Tag = "AlignLeft"
        Me.tbbAlignLeft.ToolTipText = "左对齐"
        '
        'tbbAlignCenter
        '
        Me.tbbAlignCenter.ImageIndex = 14
        Me.tbbAlignCenter.Tag = "AlignCenter"
        Me.tbbAlignCenter.ToolTipText = "左右居中"
        '
        'tbbAlignRight
        '
        Me.tbbAlignRight.ImageIndex = 15
        Me.tbbAlignRight.Tag = "AlignRight"
        Me.tbbAlignRight.ToolTipText = "右对齐"
        '
        'ToolBarButton13
        '
        Me.ToolBarButton13.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAlignTop
        '
        Me.tbbAlignTop.ImageIndex = 16
        Me.tbbAlignTop.Tag = "AlignTop"
        Me.tbbAlignTop.ToolTipText = "顶部对齐"
        '
        'tbbAlignMiddle
        '
        Me.tbbAlignMiddle.ImageIndex = 17
        Me.tbbAlignMiddle.Tag = "AlignMiddle"
        Me.tbbAlignMiddle.ToolTipText = "中间对齐"
        '
        'tbbAlignBottom
        '
        Me.tbbAlignBottom.ImageIndex = 18
        Me.tbbAlignBottom.Tag = "AlignBottom"
        Me.tbbAlignBottom.ToolTipText = "底部对齐"
        '
        'ToolBarButton18
        '
        Me.ToolBarButton18.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbSameWidth
        '
        Me.tbbSameWidth.ImageIndex = 19
        Me.tbbSameWidth.Tag = "SameWidth"
        Me.tbbSameWidth.ToolTipText = "宽度相同"
        '
        'tbbSameHeight
        '
        Me.tbbSameHeight.ImageIndex = 20
        Me.tbbSameHeight.Tag = "SameHeight"
        Me.tbbSameHeight.ToolTipText = "高度相同"
        '
        'tbbSameAll
        '
        Me.tbbSameAll.ImageIndex = 21
        Me.tbbSameAll.Tag = "SameAll"
        Me.tbbSameAll.ToolTipText = "宽高相同"
        '
        'ToolBarButton23
        '
        Me.ToolBarButton23.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbHSpaceSame
        '
        Me.tbbHSpaceSame.ImageIndex = 22
        Me.tbbHSpaceSame.Tag = "HSpaceSame"
        Me.tbbHSpaceSame.ToolTipText = "水平间距相同"
        '
        'tbbHSpaceAdd
        '
        Me.tbbHSpaceAdd.ImageIndex = 6
        Me.tbbHSpaceAdd.Tag = "HSpaceAdd"
        Me.tbbHSpaceAdd.ToolTipText = "水平间距递增"
        Me.tbbHSpaceAdd.Visible = False
        '
        'tbbHSpaceLessen
        '
        Me.tbbHSpaceLessen.ImageIndex = 8
        Me.tbbHSpaceLessen.Tag = "HSpaceLessen"
        Me.tbbHSpaceLessen.ToolTipText = "水平间距递减"
        Me.tbbHSpaceLessen.Visible = False
        '
        'tbbHSpaceRemove
        '
        Me.tbbHSpaceRemove.ImageIndex = 23
        Me.tbbHSpaceRemove.Tag = "HSpaceRemove"
        Me.tbbHSpaceRemove.ToolTipText = "水平无间距"
        '
        'ToolBarButton9
        '
        Me.ToolBarButton9.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbVSpaceSame
        '
        Me.tbbVSpaceSame.ImageIndex = 24
        Me.tbbVSpaceSame.Tag = "VSpaceSame"
        Me.tbbVSpaceSame.ToolTipText = "垂直间距相同"
        '
        'tbbVSpaceAdd
        '
        Me.tbbVSpaceAdd.ImageIndex = 16
        Me.tbbVSpaceAdd.Tag = "VSpaceAdd"
        Me.tbbVSpaceAdd.ToolTipText = "垂直间距递增"
        Me.tbbVSpaceAdd.Visible = False
        '
        'tbbVSpaceLessen
        '
        Me.tbbVSpaceLessen.ImageIndex = 17
        Me.tbbVSpaceLessen.Tag = "VSpaceLessen"
        Me.tbbVSpaceLessen.ToolTipText = "垂直间距递减"
        Me.tbbVSpaceLessen.Visible = False
        '
        'tbbVSpaceRemove
        '
        Me.tbbVSpaceRemove.ImageIndex = 25
        Me.tbbVSpaceRemove.Tag = "VSpaceRemove"
        Me.tbbVSpaceRemove.ToolTipText = "垂直无间距"
        '
        'ToolBarButton17
        '
        Me.ToolBarButton17.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbLock
        '
        Me.tbbLock.ImageIndex = 7
        Me.tbbLock.Tag = "Lock"
        Me.tbbLock.ToolTipText = "锁定"
        Me.tbbLock.Visible = False
        '
        'tbbExit
        '
        Me.tbbExit.ImageIndex = 27
        Me.tbbExit.Tag = "Exit"
        Me.tbbExit.ToolTipText = "退出"
        '
        'ImageFormat
        '
        Me.ImageFormat.ImageSize = New System.Drawing.Size(18, 17)
        Me.ImageFormat.ImageStream = CType(resources.GetObject("ImageFormat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageFormat.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(684, 29)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 457)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'F4Panel
        '
        Me.F4Panel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.F4Panel.Controls.Add(Me.F4Grid)
        Me.F4Panel.Controls.Add(Me.Panel3)
        Me.F4Panel.Controls.Add(Me.Splitter2)
        Me.F4Panel.Controls.Add(Me.lblNote)
        Me.F4Panel.Dock = System.Windows.Forms.DockStyle.Right
        Me.F4Panel.Location = New System.Drawing.Point(688, 29)
        Me.F4Panel.Name = "pnlF4"
        Me.F4Panel.Size = New System.Drawing.Size(204, 457)
        Me.F4Panel.TabIndex = 0
        '
        'F4Grid
        '
        Me.F4Grid.CaptionText = "属性"
        Me.F4Grid.CaptionVisible = False
        Me.F4Grid.ColumnHeadersVisible = False
        Me.F4Grid.DataMember = ""
        Me.F4Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.F4Grid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.F4Grid.Location = New System.Drawing.Point(0, 22)
        Me.F4Grid.Name = "dgF4"
        Me.F4Grid.RowHeadersVisible = False
        Me.F4Grid.Size = New System.Drawing.Size(200, 363)
        Me.F4Grid.TabIndex = 21
        Me.F4Grid.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(200, 22)
        Me.Panel3.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(71, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 22)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "值"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "属性"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 385)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(200, 4)
        Me.Splitter2.TabIndex = 19
        Me.Splitter2.TabStop = False
        '
        'lblNote
        '
        Me.lblNote.BackColor = System.Drawing.SystemColors.Control
        Me.lblNote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblNote.Location = New System.Drawing.Point(0, 389)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(200, 64)
        Me.lblNote.TabIndex = 16
        '
        'tbControl
        '
        Me.tbControl.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbControl.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbLine, Me.tbbLabel, Me.tbbTextBox, Me.tbbComboBox, Me.tbbInfo, Me.tbbDate, Me.tbbColsBox, Me.tbbRowsBox, Me.tbbTable, Me.tbbImageBox, Me.tbbAudit, Me.ToolBarButton1, Me.tbbPayPassword})
        Me.tbControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.tbControl.DropDownArrows = True
        Me.tbControl.ImageList = Me.ImageControls
        Me.tbControl.Location = New System.Drawing.Point(0, 29)
        Me.tbControl.Name = "tbControl"
        Me.tbControl.ShowToolTips = True
        Me.tbControl.Size = New System.Drawing.Size(50, 457)
        Me.tbControl.TabIndex = 9
        '
        'tbbLine
        '
        Me.tbbLine.ImageIndex = 0
        Me.tbbLine.Tag = "Line"
        Me.tbbLine.Text = "直  线"
        Me.tbbLine.ToolTipText = "直线"
        Me.tbbLine.Visible = False
        '
        'tbbLabel
        '
        Me.tbbLabel.ImageIndex = 1
        Me.tbbLabel.Tag = "Label"
        Me.tbbLabel.Text = "标  签"
        Me.tbbLabel.ToolTipText = "标签"
        Me.tbbLabel.Visible = False
        '
        'tbbTextBox
        '
        Me.tbbTextBox.ImageIndex = 4
        Me.tbbTextBox.Tag = "TextBox"
        Me.tbbTextBox.Text = "文本框"
        Me.tbbTextBox.ToolTipText = "文本框"
        '
        'tbbComboBox
        '
        Me.tbbComboBox.ImageIndex = 3
        Me.tbbComboBox.Tag = "ComboBox"
        Me.tbbComboBox.Text = "列表框"
        Me.tbbComboBox.ToolTipText = "列表框"
        Me.tbbComboBox.Visible = False
        '
        'tbbInfo
        '
        Me.tbbInfo.ImageIndex = 4
        Me.tbbInfo.Tag = "Info"
        Me.tbbInfo.Text = "资  料"
        Me.tbbInfo.ToolTipText = "基础资料"
        Me.tbbInfo.Visible = False
        '
        'tbbDate
        '
        Me.tbbDate.ImageIndex = 5
        Me.tbbDate.Tag = "Date"
        Me.tbbDate.Text = "日  期"
        Me.tbbDate.ToolTipText = "日期/时间"
        Me.tbbDate.Visible = False
        '
        'tbbColsBox
        '
        Me.tbbColsBox.ImageIndex = 6
        Me.tbbColsBox.Tag = "ColsBox"
        Me.tbbColsBox.Text = "多栏框"
        Me.tbbColsBox.ToolTipText = "多栏框"
        '
        'tbbRowsBox
        '
        Me.tbbRowsBox.ImageIndex = 7
        Me.tbbRowsBox.Tag = "RowsBox"
        Me.tbbRowsBox.Text = "多行框"
        Me.tbbRowsBox.ToolTipText = "多行框"
        '
        'tbbTable
        '
        Me.tbbTable.ImageIndex = 8
        Me.tbbTable.Tag = "Table"
        Me.tbbTable.Text = "表  格"
        Me.tbbTable.ToolTipText = "表格"
        '
        'tbbImageBox
        '
        Me.tbbImageBox.ImageIndex = 9
        Me.tbbImageBox.Tag = "ImageBox"
        Me.tbbImageBox.Text = "图片框"
        Me.tbbImageBox.ToolTipText = "图片框"
        Me.tbbImageBox.Visible = False
        '
        'tbbAudit
        '
        Me.tbbAudit.ImageIndex = 10
        Me.tbbAudit.Tag = "Audit"
        Me.tbbAudit.Text = "审核框"
        Me.tbbAudit.Visible = False
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 11
        Me.ToolBarButton1.Tag = "CheckBox"
        Me.ToolBarButton1.Text = "选择框"
        '
        'tbbPayPassword
        '
        Me.tbbPayPassword.ImageIndex = 12
        Me.tbbPayPassword.Tag = "PayPassword"
        Me.tbbPayPassword.Text = "支付码"
        Me.tbbPayPassword.ToolTipText = "支付密码"
        '
        'NewFileDialog
        '
        Me.NewFileDialog.Filter = "票据文件|*.Bill"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.VRuler)
        Me.Panel2.Controls.Add(Me.HRuler)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.pnlBack)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(50, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(634, 457)
        Me.Panel2.TabIndex = 13
        '
        'VRuler
        '
        Me.VRuler.ContainingControl = Me
        Me.VRuler.Enabled = True
        Me.VRuler.Location = New System.Drawing.Point(0, 20)
        Me.VRuler.Name = "VRuler"
        Me.VRuler.OcxState = CType(resources.GetObject("VRuler.OcxState"), System.Windows.Forms.AxHost.State)
        Me.VRuler.Size = New System.Drawing.Size(20, 128)
        Me.VRuler.TabIndex = 5
        '
        'HRuler
        '
        Me.HRuler.ContainingControl = Me
        Me.HRuler.Enabled = True
        Me.HRuler.Location = New System.Drawing.Point(20, 0)
        Me.HRuler.Name = "HRuler"
        Me.HRuler.OcxState = CType(resources.GetObject("HRuler.OcxState"), System.Windows.Forms.AxHost.State)
        Me.HRuler.Size = New System.Drawing.Size(144, 20)
        Me.HRuler.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(-792, -50)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(209, 21)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "cm"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBack
        '
        Me.pnlBack.AutoScroll = True
        Me.pnlBack.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnlBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBack.Controls.Add(Me.Shape)
        Me.pnlBack.Controls.Add(Me.pctBack)
        Me.pnlBack.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.pnlBack.Location = New System.Drawing.Point(20, 20)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(572, 320)
        Me.pnlBack.TabIndex = 0
        Me.pnlBack.TabStop = True
        '
        'Shape
        '
        Me.Shape.ContainingControl = Me
        Me.Shape.Enabled = True
        Me.Shape.Location = New System.Drawing.Point(-25, 0)
        Me.Shape.Name = "Shape"
        Me.Shape.OcxState = CType(resources.GetObject("Shape.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Shape.Size = New System.Drawing.Size(7, 1)
        Me.Shape.TabIndex = 3
        Me.Shape.Visible = False
        '
        'pctBack
        '
        Me.pctBack.BackColor = System.Drawing.Color.Snow
        Me.pctBack.Location = New System.Drawing.Point(0, 0)
        Me.pctBack.Name = "pctBack"
        Me.pctBack.Size = New System.Drawing.Size(540, 292)
        Me.pctBack.TabIndex = 2
        Me.pctBack.TabStop = False
        '
        'frmDesign
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(892, 486)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.tbControl)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.F4Panel)
        Me.Controls.Add(Me.tbTool)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmDesign"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "单据设计器"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.F4Panel.ResumeLayout(False)
        CType(Me.F4Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.VRuler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HRuler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBack.ResumeLayout(False)
        CType(Me.Shape, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace

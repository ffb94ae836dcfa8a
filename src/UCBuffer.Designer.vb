<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCBuffer
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlBottom = New DevExpress.XtraEditors.PanelControl
        Me.grpSetBuffer = New DevExpress.XtraEditors.GroupControl
        Me.grpBufferDist = New DevExpress.XtraEditors.GroupControl
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtOuterDist = New DevExpress.XtraEditors.TextEdit
        Me.txtInnerDist = New DevExpress.XtraEditors.TextEdit
        Me.lblOuterDist = New System.Windows.Forms.Label
        Me.lblInnerDist = New System.Windows.Forms.Label
        Me.lblBufferUnit = New System.Windows.Forms.Label
        Me.grpBufferMode = New DevExpress.XtraEditors.GroupControl
        Me.rdGrpBufferDirect = New DevExpress.XtraEditors.RadioGroup
        Me.PnlBottom_Btn = New DevExpress.XtraEditors.PanelControl
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnClearBuffer = New DevExpress.XtraEditors.SimpleButton
        Me.btnShowResult = New DevExpress.XtraEditors.SimpleButton
        Me.btnBufferView = New DevExpress.XtraEditors.SimpleButton
        Me.btnGenerate = New DevExpress.XtraEditors.SimpleButton
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl
        Me.grpStatic = New DevExpress.XtraEditors.GroupControl
        Me.pnlMain_GridControl = New DevExpress.XtraEditors.PanelControl
        Me.gridCtrl = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.gridColSelLayer = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.gridColLayerName = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.pnlMain_Button = New DevExpress.XtraEditors.PanelControl
        Me.ChkSel = New DevExpress.XtraEditors.CheckEdit
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.grpSetBuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSetBuffer.SuspendLayout()
        CType(Me.grpBufferDist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBufferDist.SuspendLayout()
        CType(Me.txtOuterDist.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInnerDist.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpBufferMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBufferMode.SuspendLayout()
        CType(Me.rdGrpBufferDirect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlBottom_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom_Btn.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.grpStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStatic.SuspendLayout()
        CType(Me.pnlMain_GridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain_GridControl.SuspendLayout()
        CType(Me.gridCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain_Button, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain_Button.SuspendLayout()
        CType(Me.ChkSel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBottom.Controls.Add(Me.grpSetBuffer)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 262)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(592, 162)
        Me.pnlBottom.TabIndex = 0
        '
        'grpSetBuffer
        '
        Me.grpSetBuffer.Controls.Add(Me.grpBufferDist)
        Me.grpSetBuffer.Controls.Add(Me.grpBufferMode)
        Me.grpSetBuffer.Controls.Add(Me.PnlBottom_Btn)
        Me.grpSetBuffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSetBuffer.Location = New System.Drawing.Point(0, 0)
        Me.grpSetBuffer.Name = "grpSetBuffer"
        Me.grpSetBuffer.Size = New System.Drawing.Size(592, 162)
        Me.grpSetBuffer.TabIndex = 0
        Me.grpSetBuffer.Text = "设置缓冲条件"
        '
        'grpBufferDist
        '
        Me.grpBufferDist.Controls.Add(Me.Label5)
        Me.grpBufferDist.Controls.Add(Me.txtOuterDist)
        Me.grpBufferDist.Controls.Add(Me.txtInnerDist)
        Me.grpBufferDist.Controls.Add(Me.lblOuterDist)
        Me.grpBufferDist.Controls.Add(Me.lblInnerDist)
        Me.grpBufferDist.Controls.Add(Me.lblBufferUnit)
        Me.grpBufferDist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBufferDist.Location = New System.Drawing.Point(246, 21)
        Me.grpBufferDist.Name = "grpBufferDist"
        Me.grpBufferDist.Size = New System.Drawing.Size(344, 105)
        Me.grpBufferDist.TabIndex = 2
        Me.grpBufferDist.Text = "缓冲距离"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(252, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 14)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Label5"
        '
        'txtOuterDist
        '
        Me.txtOuterDist.EditValue = "10"
        Me.txtOuterDist.Location = New System.Drawing.Point(88, 37)
        Me.txtOuterDist.Name = "txtOuterDist"
        Me.txtOuterDist.Size = New System.Drawing.Size(94, 21)
        Me.txtOuterDist.TabIndex = 25
        '
        'txtInnerDist
        '
        Me.txtInnerDist.EditValue = "1"
        Me.txtInnerDist.Location = New System.Drawing.Point(88, 64)
        Me.txtInnerDist.Name = "txtInnerDist"
        Me.txtInnerDist.Size = New System.Drawing.Size(94, 21)
        Me.txtInnerDist.TabIndex = 24
        '
        'lblOuterDist
        '
        Me.lblOuterDist.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOuterDist.Location = New System.Drawing.Point(27, 41)
        Me.lblOuterDist.Name = "lblOuterDist"
        Me.lblOuterDist.Size = New System.Drawing.Size(56, 15)
        Me.lblOuterDist.TabIndex = 23
        Me.lblOuterDist.Text = "外缓冲距离"
        '
        'lblInnerDist
        '
        Me.lblInnerDist.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInnerDist.Location = New System.Drawing.Point(27, 68)
        Me.lblInnerDist.Name = "lblInnerDist"
        Me.lblInnerDist.Size = New System.Drawing.Size(55, 15)
        Me.lblInnerDist.TabIndex = 22
        Me.lblInnerDist.Text = "内缓冲距离"
        '
        'lblBufferUnit
        '
        Me.lblBufferUnit.AutoSize = True
        Me.lblBufferUnit.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBufferUnit.Location = New System.Drawing.Point(188, 42)
        Me.lblBufferUnit.Name = "lblBufferUnit"
        Me.lblBufferUnit.Size = New System.Drawing.Size(65, 12)
        Me.lblBufferUnit.TabIndex = 21
        Me.lblBufferUnit.Text = "缓冲单位："
        '
        'grpBufferMode
        '
        Me.grpBufferMode.Controls.Add(Me.rdGrpBufferDirect)
        Me.grpBufferMode.Dock = System.Windows.Forms.DockStyle.Left
        Me.grpBufferMode.Location = New System.Drawing.Point(2, 21)
        Me.grpBufferMode.Name = "grpBufferMode"
        Me.grpBufferMode.Size = New System.Drawing.Size(244, 105)
        Me.grpBufferMode.TabIndex = 1
        Me.grpBufferMode.Text = "缓冲模式"
        '
        'rdGrpBufferDirect
        '
        Me.rdGrpBufferDirect.EditValue = UCBuffer.BufferMode.OUTSIDEMODE
        Me.rdGrpBufferDirect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdGrpBufferDirect.Location = New System.Drawing.Point(8, 38)
        Me.rdGrpBufferDirect.Name = "rdGrpBufferDirect"
        Me.rdGrpBufferDirect.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdGrpBufferDirect.Properties.Appearance.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdGrpBufferDirect.Properties.Appearance.Options.UseBackColor = True
        Me.rdGrpBufferDirect.Properties.Appearance.Options.UseFont = True
        Me.rdGrpBufferDirect.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.rdGrpBufferDirect.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, UCBuffer.BufferMode), "一般缓冲"), New DevExpress.XtraEditors.Controls.RadioGroupItem(UCBuffer.BufferMode.OUTSIDEMODE, "向外缓冲"), New DevExpress.XtraEditors.Controls.RadioGroupItem(UCBuffer.BufferMode.INSIDEMODE, "向里缓冲"), New DevExpress.XtraEditors.Controls.RadioGroupItem(UCBuffer.BufferMode.ALLSIDEMODE, "双向缓冲")})
        Me.rdGrpBufferDirect.Size = New System.Drawing.Size(231, 47)
        Me.rdGrpBufferDirect.TabIndex = 50
        '
        'PnlBottom_Btn
        '
        Me.PnlBottom_Btn.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnlBottom_Btn.Controls.Add(Me.btnCancel)
        Me.PnlBottom_Btn.Controls.Add(Me.btnClearBuffer)
        Me.PnlBottom_Btn.Controls.Add(Me.btnShowResult)
        Me.PnlBottom_Btn.Controls.Add(Me.btnBufferView)
        Me.PnlBottom_Btn.Controls.Add(Me.btnGenerate)
        Me.PnlBottom_Btn.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlBottom_Btn.Location = New System.Drawing.Point(2, 126)
        Me.PnlBottom_Btn.Name = "PnlBottom_Btn"
        Me.PnlBottom_Btn.Size = New System.Drawing.Size(588, 34)
        Me.PnlBottom_Btn.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(510, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "取消"
        '
        'btnClearBuffer
        '
        Me.btnClearBuffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearBuffer.Location = New System.Drawing.Point(435, 3)
        Me.btnClearBuffer.Name = "btnClearBuffer"
        Me.btnClearBuffer.Size = New System.Drawing.Size(60, 23)
        Me.btnClearBuffer.TabIndex = 3
        Me.btnClearBuffer.Text = "清除缓冲"
        '
        'btnShowResult
        '
        Me.btnShowResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowResult.Location = New System.Drawing.Point(360, 3)
        Me.btnShowResult.Name = "btnShowResult"
        Me.btnShowResult.Size = New System.Drawing.Size(60, 23)
        Me.btnShowResult.TabIndex = 2
        Me.btnShowResult.Text = "统计分析"
        '
        'btnBufferView
        '
        Me.btnBufferView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBufferView.Location = New System.Drawing.Point(285, 3)
        Me.btnBufferView.Name = "btnBufferView"
        Me.btnBufferView.Size = New System.Drawing.Size(60, 23)
        Me.btnBufferView.TabIndex = 1
        Me.btnBufferView.Text = "查  询"
        '
        'btnGenerate
        '
        Me.btnGenerate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerate.Location = New System.Drawing.Point(210, 3)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(60, 23)
        Me.btnGenerate.TabIndex = 0
        Me.btnGenerate.Text = "生成缓冲"
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMain.Controls.Add(Me.grpStatic)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(592, 262)
        Me.pnlMain.TabIndex = 1
        '
        'grpStatic
        '
        Me.grpStatic.Controls.Add(Me.pnlMain_GridControl)
        Me.grpStatic.Controls.Add(Me.pnlMain_Button)
        Me.grpStatic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStatic.Location = New System.Drawing.Point(0, 0)
        Me.grpStatic.Name = "grpStatic"
        Me.grpStatic.Size = New System.Drawing.Size(592, 262)
        Me.grpStatic.TabIndex = 0
        Me.grpStatic.Text = "要缓冲查询/统计的图层:"
        '
        'pnlMain_GridControl
        '
        Me.pnlMain_GridControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMain_GridControl.Controls.Add(Me.gridCtrl)
        Me.pnlMain_GridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain_GridControl.Location = New System.Drawing.Point(2, 21)
        Me.pnlMain_GridControl.Name = "pnlMain_GridControl"
        Me.pnlMain_GridControl.Size = New System.Drawing.Size(588, 212)
        Me.pnlMain_GridControl.TabIndex = 3
        '
        'gridCtrl
        '
        Me.gridCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCtrl.EmbeddedNavigator.Name = ""
        Me.gridCtrl.Location = New System.Drawing.Point(0, 0)
        Me.gridCtrl.LookAndFeel.UseWindowsXPTheme = True
        Me.gridCtrl.MainView = Me.GridView1
        Me.gridCtrl.Name = "gridCtrl"
        Me.gridCtrl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemComboBox1, Me.RepositoryItemComboBox2})
        Me.gridCtrl.Size = New System.Drawing.Size(588, 212)
        Me.gridCtrl.TabIndex = 2
        Me.gridCtrl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.ColumnFilterButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.ColumnFilterButton.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.GridView1.Appearance.ColumnFilterButton.Options.UseBorderColor = True
        Me.GridView1.Appearance.ColumnFilterButton.Options.UseForeColor = True
        Me.GridView1.Appearance.ColumnFilterButtonActive.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.ColumnFilterButtonActive.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.ColumnFilterButtonActive.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.ColumnFilterButtonActive.Options.UseBackColor = True
        Me.GridView1.Appearance.ColumnFilterButtonActive.Options.UseBorderColor = True
        Me.GridView1.Appearance.ColumnFilterButtonActive.Options.UseForeColor = True
        Me.GridView1.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.GridView1.Appearance.Empty.Options.UseBackColor = True
        Me.GridView1.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.GridView1.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView1.Appearance.EvenRow.Options.UseForeColor = True
        Me.GridView1.Appearance.FilterCloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.FilterCloseButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.FilterCloseButton.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.FilterCloseButton.Options.UseBackColor = True
        Me.GridView1.Appearance.FilterCloseButton.Options.UseBorderColor = True
        Me.GridView1.Appearance.FilterCloseButton.Options.UseForeColor = True
        Me.GridView1.Appearance.FilterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.FilterPanel.BackColor2 = System.Drawing.Color.White
        Me.GridView1.Appearance.FilterPanel.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.FilterPanel.Options.UseBackColor = True
        Me.GridView1.Appearance.FilterPanel.Options.UseForeColor = True
        Me.GridView1.Appearance.FixedLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.GridView1.Appearance.FixedLine.Options.UseBackColor = True
        Me.GridView1.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.GridView1.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.FocusedCell.Options.UseBackColor = True
        Me.GridView1.Appearance.FocusedCell.Options.UseForeColor = True
        Me.GridView1.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.GridView1.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GridView1.Appearance.FocusedRow.Options.UseForeColor = True
        Me.GridView1.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.FooterPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.FooterPanel.Options.UseBackColor = True
        Me.GridView1.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.GridView1.Appearance.FooterPanel.Options.UseForeColor = True
        Me.GridView1.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.GroupButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.GridView1.Appearance.GroupButton.Options.UseBackColor = True
        Me.GridView1.Appearance.GroupButton.Options.UseBorderColor = True
        Me.GridView1.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.GroupFooter.Options.UseBackColor = True
        Me.GridView1.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.GridView1.Appearance.GroupFooter.Options.UseForeColor = True
        Me.GridView1.Appearance.GroupPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.GroupPanel.BackColor2 = System.Drawing.Color.White
        Me.GridView1.Appearance.GroupPanel.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.GroupPanel.Options.UseBackColor = True
        Me.GridView1.Appearance.GroupPanel.Options.UseForeColor = True
        Me.GridView1.Appearance.GroupRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.GroupRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.GroupRow.Options.UseBackColor = True
        Me.GridView1.Appearance.GroupRow.Options.UseBorderColor = True
        Me.GridView1.Appearance.GroupRow.Options.UseForeColor = True
        Me.GridView1.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.GridView1.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView1.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.GridView1.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.GridView1.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gainsboro
        Me.GridView1.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.GridView1.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.GridView1.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.GridView1.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.GridView1.Appearance.HorzLine.Options.UseBackColor = True
        Me.GridView1.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.OddRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.OddRow.Options.UseBackColor = True
        Me.GridView1.Appearance.OddRow.Options.UseBorderColor = True
        Me.GridView1.Appearance.OddRow.Options.UseForeColor = True
        Me.GridView1.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.GridView1.Appearance.Preview.Font = New System.Drawing.Font("Verdana", 7.5!)
        Me.GridView1.Appearance.Preview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.GridView1.Appearance.Preview.Options.UseBackColor = True
        Me.GridView1.Appearance.Preview.Options.UseFont = True
        Me.GridView1.Appearance.Preview.Options.UseForeColor = True
        Me.GridView1.Appearance.Row.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.Row.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.Row.Options.UseBackColor = True
        Me.GridView1.Appearance.Row.Options.UseBorderColor = True
        Me.GridView1.Appearance.Row.Options.UseForeColor = True
        Me.GridView1.Appearance.RowSeparator.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.GridView1.Appearance.RowSeparator.BackColor2 = System.Drawing.Color.White
        Me.GridView1.Appearance.RowSeparator.Options.UseBackColor = True
        Me.GridView1.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.GridView1.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.GridView1.Appearance.SelectedRow.Options.UseBackColor = True
        Me.GridView1.Appearance.SelectedRow.Options.UseForeColor = True
        Me.GridView1.Appearance.TopNewRow.BackColor = System.Drawing.Color.White
        Me.GridView1.Appearance.TopNewRow.Options.UseBackColor = True
        Me.GridView1.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.GridView1.Appearance.VertLine.Options.UseBackColor = True
        Me.GridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.gridColSelLayer, Me.gridColLayerName})
        Me.GridView1.GridControl = Me.gridCtrl
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.EnableAppearanceEvenRow = True
        Me.GridView1.OptionsView.EnableAppearanceOddRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'gridColSelLayer
        '
        Me.gridColSelLayer.Caption = "选择"
        Me.gridColSelLayer.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.gridColSelLayer.FieldName = "选择"
        Me.gridColSelLayer.Name = "gridColSelLayer"
        Me.gridColSelLayer.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColSelLayer.OptionsColumn.AllowIncrementalSearch = False
        Me.gridColSelLayer.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColSelLayer.OptionsColumn.AllowMove = False
        Me.gridColSelLayer.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColSelLayer.OptionsColumn.FixedWidth = True
        Me.gridColSelLayer.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColSelLayer.OptionsFilter.AllowAutoFilter = False
        Me.gridColSelLayer.OptionsFilter.AllowFilter = False
        Me.gridColSelLayer.OptionsFilter.ImmediateUpdateAutoFilter = False
        Me.gridColSelLayer.Visible = True
        Me.gridColSelLayer.VisibleIndex = 0
        Me.gridColSelLayer.Width = 43
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'gridColLayerName
        '
        Me.gridColLayerName.Caption = "图层名"
        Me.gridColLayerName.FieldName = "图层名"
        Me.gridColLayerName.Name = "gridColLayerName"
        Me.gridColLayerName.OptionsColumn.AllowEdit = False
        Me.gridColLayerName.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColLayerName.OptionsColumn.AllowIncrementalSearch = False
        Me.gridColLayerName.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridColLayerName.OptionsColumn.AllowMove = False
        Me.gridColLayerName.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.gridColLayerName.OptionsColumn.ReadOnly = True
        Me.gridColLayerName.OptionsColumn.ShowInCustomizationForm = False
        Me.gridColLayerName.OptionsFilter.AllowAutoFilter = False
        Me.gridColLayerName.OptionsFilter.AllowFilter = False
        Me.gridColLayerName.OptionsFilter.ImmediateUpdateAutoFilter = False
        Me.gridColLayerName.Visible = True
        Me.gridColLayerName.VisibleIndex = 1
        Me.gridColLayerName.Width = 284
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"选择", "叠加"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Items.AddRange(New Object() {"被包含", "相交"})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'pnlMain_Button
        '
        Me.pnlMain_Button.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMain_Button.Controls.Add(Me.ChkSel)
        Me.pnlMain_Button.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMain_Button.Location = New System.Drawing.Point(2, 233)
        Me.pnlMain_Button.Name = "pnlMain_Button"
        Me.pnlMain_Button.Size = New System.Drawing.Size(588, 27)
        Me.pnlMain_Button.TabIndex = 2
        '
        'ChkSel
        '
        Me.ChkSel.Location = New System.Drawing.Point(5, 4)
        Me.ChkSel.Name = "ChkSel"
        Me.ChkSel.Properties.Caption = "全选"
        Me.ChkSel.Size = New System.Drawing.Size(75, 19)
        Me.ChkSel.TabIndex = 0
        '
        'UCBuffer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "UCBuffer"
        Me.Size = New System.Drawing.Size(592, 424)
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.grpSetBuffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSetBuffer.ResumeLayout(False)
        CType(Me.grpBufferDist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBufferDist.ResumeLayout(False)
        Me.grpBufferDist.PerformLayout()
        CType(Me.txtOuterDist.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInnerDist.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpBufferMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBufferMode.ResumeLayout(False)
        CType(Me.rdGrpBufferDirect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlBottom_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom_Btn.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.grpStatic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStatic.ResumeLayout(False)
        CType(Me.pnlMain_GridControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain_GridControl.ResumeLayout(False)
        CType(Me.gridCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain_Button, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain_Button.ResumeLayout(False)
        CType(Me.ChkSel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpStatic As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnlMain_GridControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gridCtrl As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gridColSelLayer As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents gridColLayerName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents pnlMain_Button As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ChkSel As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpSetBuffer As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PnlBottom_Btn As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnClearBuffer As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnShowResult As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBufferView As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnGenerate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpBufferMode As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpBufferDist As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents txtOuterDist As DevExpress.XtraEditors.TextEdit
    Private WithEvents txtInnerDist As DevExpress.XtraEditors.TextEdit
    Private WithEvents lblOuterDist As System.Windows.Forms.Label
    Private WithEvents lblInnerDist As System.Windows.Forms.Label
    Private WithEvents lblBufferUnit As System.Windows.Forms.Label
    Private WithEvents rdGrpBufferDirect As DevExpress.XtraEditors.RadioGroup
End Class

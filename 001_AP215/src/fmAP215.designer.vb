Partial Class fmAP215
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP215))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.fgShift = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.TabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.cmdPrintRptA_T88 = New System.Windows.Forms.Button()
        Me.cmdPrintRptD = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdPrintRptA = New System.Windows.Forms.Button()
        Me.lbl103 = New System.Windows.Forms.Label()
        Me.txtMatType = New System.Windows.Forms.TextBox()
        Me.lbl104 = New System.Windows.Forms.Label()
        Me.txtBBTime = New System.Windows.Forms.TextBox()
        Me.txtSCDate = New System.Windows.Forms.TextBox()
        Me.lbl102 = New System.Windows.Forms.Label()
        Me.txtBBDate = New System.Windows.Forms.TextBox()
        Me.lbl101 = New System.Windows.Forms.Label()
        Me.fgCheckDate = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSavefg1 = New System.Windows.Forms.Button()
        Me.cmdPrintOrder2 = New System.Windows.Forms.Button()
        Me.cmdPrint1 = New System.Windows.Forms.Button()
        Me.cmdUpdate1 = New System.Windows.Forms.Button()
        Me.txtQryDate = New System.Windows.Forms.TextBox()
        Me.lbl201 = New System.Windows.Forms.Label()
        Me.fg1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgSupp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgSIN = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUP = New System.Windows.Forms.Button()
        Me.lblQryDate = New System.Windows.Forms.Label()
        Me.cmdQryMatIO = New System.Windows.Forms.Button()
        Me.cmdQrySales = New System.Windows.Forms.Button()
        Me.cmdSaveFGEdit = New System.Windows.Forms.Button()
        Me.cmdUsageCheck = New System.Windows.Forms.Button()
        Me.cmdDelMatRPT = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdAddNew = New System.Windows.Forms.Button()
        Me.cmdImportData = New System.Windows.Forms.Button()
        Me.cmdQrySIN = New System.Windows.Forms.Button()
        Me.txtQryText = New System.Windows.Forms.TextBox()
        Me.lbl301 = New System.Windows.Forms.Label()
        Me.fgEdit = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdList = New System.Windows.Forms.Button()
        Me.pag4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fglist = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.chkNoQty0 = New System.Windows.Forms.CheckBox()
        Me.chkRptWithUnit = New System.Windows.Forms.CheckBox()
        Me.chkTM88 = New System.Windows.Forms.CheckBox()
        Me.chkPrintMatNo = New System.Windows.Forms.CheckBox()
        Me.chkSkipIdleMat = New System.Windows.Forms.CheckBox()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        CType(Me.fgShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.fgCheckDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgSupp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgSIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag3.SuspendLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4.SuspendLayout()
        CType(Me.fglist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.fgShift)
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 529)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(792, 41)
        Me.pnlBottom.TabIndex = 1
        '
        'fgShift
        '
        Me.fgShift.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgShift.ExtendLastCol = True
        Me.fgShift.FixedCols = 0
        Me.fgShift.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgShift.Location = New System.Drawing.Point(279, -94)
        Me.fgShift.Name = "fgShift"
        Me.fgShift.NodeClosedPicture = Nothing
        Me.fgShift.NodeOpenPicture = Nothing
        Me.fgShift.OutlineCol = -1
        Me.fgShift.RowHeightMin = 30
        Me.fgShift.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgShift.Size = New System.Drawing.Size(229, 249)
        Me.fgShift.StyleInfo = resources.GetString("fgShift.StyleInfo")
        Me.fgShift.TabIndex = 35
        Me.fgShift.TreeColor = System.Drawing.Color.DarkGray
        Me.fgShift.Visible = False
        Me.fgShift.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(200, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(400, 35)
        Me.lblMsg.TabIndex = FGCOL_Remark
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = FGCOL_AdjustQty
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(680, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = FGCOL_SCQty
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(792, 40)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(640, 6)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 26)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(FGCOL_Remark, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP215"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(250, 2)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "庫存盤點作業"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.TabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 40)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(792, 530)
        Me.pnlMain.TabIndex = 3
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Controls.Add(Me.pag3)
        Me.TabPage.Controls.Add(Me.pag4)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage.Location = New System.Drawing.Point(2, 2)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.SelectedIndex = 4
        Me.TabPage.Size = New System.Drawing.Size(787, 490)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = CType(4, C1.Win.C1Command.TabStyleEnum)
        Me.TabPage.VisualStyleBase = CType(FGCOL_AdjustQty, C1.Win.C1Command.VisualStyle)
        '
        'pag1
        '
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.cmdExec)
        Me.pag1.Controls.Add(Me.cmdPrintRptA_T88)
        Me.pag1.Controls.Add(Me.cmdPrintRptD)
        Me.pag1.Controls.Add(Me.cmdUpdate)
        Me.pag1.Controls.Add(Me.cmdPrintRptA)
        Me.pag1.Controls.Add(Me.lbl103)
        Me.pag1.Controls.Add(Me.txtMatType)
        Me.pag1.Controls.Add(Me.lbl104)
        Me.pag1.Controls.Add(Me.txtBBTime)
        Me.pag1.Controls.Add(Me.txtSCDate)
        Me.pag1.Controls.Add(Me.lbl102)
        Me.pag1.Controls.Add(Me.txtBBDate)
        Me.pag1.Controls.Add(Me.lbl101)
        Me.pag1.Controls.Add(Me.fgCheckDate)
        Me.pag1.Location = New System.Drawing.Point(1, 35)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 454)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.Color.SkyBlue
        Me.cmdExec.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.cmdExec.Location = New System.Drawing.Point(570, 88)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(141, 68)
        Me.cmdExec.TabIndex = 34
        Me.cmdExec.Text = "執行庫存盤點  (進銷存計算)"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'cmdPrintRptA_T88
        '
        Me.cmdPrintRptA_T88.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdPrintRptA_T88.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintRptA_T88.Location = New System.Drawing.Point(247, 204)
        Me.cmdPrintRptA_T88.Name = "cmdPrintRptA_T88"
        Me.cmdPrintRptA_T88.Size = New System.Drawing.Size(162, 48)
        Me.cmdPrintRptA_T88.TabIndex = 33
        Me.cmdPrintRptA_T88.Text = "期間進銷存彙總表(8cm)"
        Me.cmdPrintRptA_T88.UseVisualStyleBackColor = False
        '
        'cmdPrintRptD
        '
        Me.cmdPrintRptD.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdPrintRptD.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintRptD.Location = New System.Drawing.Point(247, 271)
        Me.cmdPrintRptD.Name = "cmdPrintRptD"
        Me.cmdPrintRptD.Size = New System.Drawing.Size(162, 42)
        Me.cmdPrintRptD.TabIndex = 32
        Me.cmdPrintRptD.Text = "期間進貨彙總表(D)"
        Me.cmdPrintRptD.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdUpdate.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.Location = New System.Drawing.Point(70, 271)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(162, 43)
        Me.cmdUpdate.TabIndex = 31
        Me.cmdUpdate.Text = "盤點記錄查詢"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'cmdPrintRptA
        '
        Me.cmdPrintRptA.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdPrintRptA.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintRptA.Location = New System.Drawing.Point(70, 204)
        Me.cmdPrintRptA.Name = "cmdPrintRptA"
        Me.cmdPrintRptA.Size = New System.Drawing.Size(162, 48)
        Me.cmdPrintRptA.TabIndex = 30
        Me.cmdPrintRptA.Text = "期間進銷存彙總表(A)"
        Me.cmdPrintRptA.UseVisualStyleBackColor = False
        '
        'lbl103
        '
        Me.lbl103.AutoSize = True
        Me.lbl103.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl103.ForeColor = System.Drawing.Color.Blue
        Me.lbl103.Location = New System.Drawing.Point(298, 86)
        Me.lbl103.Name = "lbl103"
        Me.lbl103.Size = New System.Drawing.Size(97, 18)
        Me.lbl103.TabIndex = 29
        Me.lbl103.Text = " (期末日期)"
        '
        'txtMatType
        '
        Me.txtMatType.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMatType.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtMatType.Location = New System.Drawing.Point(182, 112)
        Me.txtMatType.Name = "txtMatType"
        Me.txtMatType.ReadOnly = True
        Me.txtMatType.Size = New System.Drawing.Size(114, 28)
        Me.txtMatType.TabIndex = 27
        Me.txtMatType.Visible = False
        '
        'lbl104
        '
        Me.lbl104.AutoSize = True
        Me.lbl104.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl104.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl104.ForeColor = System.Drawing.Color.Blue
        Me.lbl104.Location = New System.Drawing.Point(97, 118)
        Me.lbl104.Name = "lbl104"
        Me.lbl104.Size = New System.Drawing.Size(85, 18)
        Me.lbl104.TabIndex = 28
        Me.lbl104.Text = "指定類別:"
        Me.lbl104.Visible = False
        '
        'txtBBTime
        '
        Me.txtBBTime.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBBTime.Location = New System.Drawing.Point(300, 50)
        Me.txtBBTime.Name = "txtBBTime"
        Me.txtBBTime.Size = New System.Drawing.Size(114, 28)
        Me.txtBBTime.TabIndex = 26
        Me.txtBBTime.Visible = False
        '
        'txtSCDate
        '
        Me.txtSCDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSCDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtSCDate.Location = New System.Drawing.Point(182, 81)
        Me.txtSCDate.Name = "txtSCDate"
        Me.txtSCDate.ReadOnly = True
        Me.txtSCDate.Size = New System.Drawing.Size(102, 28)
        Me.txtSCDate.TabIndex = 23
        '
        'lbl102
        '
        Me.lbl102.AutoSize = True
        Me.lbl102.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl102.ForeColor = System.Drawing.Color.Blue
        Me.lbl102.Location = New System.Drawing.Point(67, 87)
        Me.lbl102.Name = "lbl102"
        Me.lbl102.Size = New System.Drawing.Size(115, 18)
        Me.lbl102.TabIndex = 25
        Me.lbl102.Text = "盤點日期(迄):"
        '
        'txtBBDate
        '
        Me.txtBBDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBBDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBBDate.Location = New System.Drawing.Point(182, 50)
        Me.txtBBDate.Name = "txtBBDate"
        Me.txtBBDate.ReadOnly = True
        Me.txtBBDate.Size = New System.Drawing.Size(102, 28)
        Me.txtBBDate.TabIndex = 22
        '
        'lbl101
        '
        Me.lbl101.AutoSize = True
        Me.lbl101.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl101.ForeColor = System.Drawing.Color.Blue
        Me.lbl101.Location = New System.Drawing.Point(67, 55)
        Me.lbl101.Name = "lbl101"
        Me.lbl101.Size = New System.Drawing.Size(115, 18)
        Me.lbl101.TabIndex = 24
        Me.lbl101.Text = "期初日期(起):"
        '
        'fgCheckDate
        '
        Me.fgCheckDate.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgCheckDate.ExtendLastCol = True
        Me.fgCheckDate.FixedCols = 0
        Me.fgCheckDate.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgCheckDate.Location = New System.Drawing.Point(529, 180)
        Me.fgCheckDate.Name = "fgCheckDate"
        Me.fgCheckDate.NodeClosedPicture = Nothing
        Me.fgCheckDate.NodeOpenPicture = Nothing
        Me.fgCheckDate.OutlineCol = -1
        Me.fgCheckDate.RowHeightMin = 30
        Me.fgCheckDate.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgCheckDate.Size = New System.Drawing.Size(229, 249)
        Me.fgCheckDate.StyleInfo = resources.GetString("fgCheckDate.StyleInfo")
        Me.fgCheckDate.TabIndex = 21
        Me.fgCheckDate.TreeColor = System.Drawing.Color.DarkGray
        Me.fgCheckDate.Visible = False
        Me.fgCheckDate.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.cmdDelete)
        Me.pag2.Controls.Add(Me.cmdSavefg1)
        Me.pag2.Controls.Add(Me.cmdPrintOrder2)
        Me.pag2.Controls.Add(Me.cmdPrint1)
        Me.pag2.Controls.Add(Me.cmdUpdate1)
        Me.pag2.Controls.Add(Me.txtQryDate)
        Me.pag2.Controls.Add(Me.lbl201)
        Me.pag2.Controls.Add(Me.fg1)
        Me.pag2.Controls.Add(Me.fgSupp)
        Me.pag2.Controls.Add(Me.fgSIN)
        Me.pag2.Location = New System.Drawing.Point(1, 35)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 454)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "盤點紀錄修改"
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.LightGray
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdDelete.Location = New System.Drawing.Point(651, 8)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(77, 48)
        Me.cmdDelete.TabIndex = 32
        Me.cmdDelete.Text = "清除"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdSavefg1
        '
        Me.cmdSavefg1.BackColor = System.Drawing.Color.LightGray
        Me.cmdSavefg1.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdSavefg1.Location = New System.Drawing.Point(565, 8)
        Me.cmdSavefg1.Name = "cmdSavefg1"
        Me.cmdSavefg1.Size = New System.Drawing.Size(86, 48)
        Me.cmdSavefg1.TabIndex = 31
        Me.cmdSavefg1.Text = "存文字檔"
        Me.cmdSavefg1.UseVisualStyleBackColor = False
        '
        'cmdPrintOrder2
        '
        Me.cmdPrintOrder2.BackColor = System.Drawing.Color.LightGray
        Me.cmdPrintOrder2.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdPrintOrder2.Location = New System.Drawing.Point(488, 8)
        Me.cmdPrintOrder2.Name = "cmdPrintOrder2"
        Me.cmdPrintOrder2.Size = New System.Drawing.Size(77, 48)
        Me.cmdPrintOrder2.TabIndex = 30
        Me.cmdPrintOrder2.Text = "訂貨單"
        Me.cmdPrintOrder2.UseVisualStyleBackColor = False
        '
        'cmdPrint1
        '
        Me.cmdPrint1.BackColor = System.Drawing.Color.LightGray
        Me.cmdPrint1.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdPrint1.Location = New System.Drawing.Point(411, 8)
        Me.cmdPrint1.Name = "cmdPrint1"
        Me.cmdPrint1.Size = New System.Drawing.Size(77, 48)
        Me.cmdPrint1.TabIndex = 29
        Me.cmdPrint1.Text = "&P 列印"
        Me.cmdPrint1.UseVisualStyleBackColor = False
        '
        'cmdUpdate1
        '
        Me.cmdUpdate1.BackColor = System.Drawing.Color.LightGray
        Me.cmdUpdate1.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdUpdate1.Location = New System.Drawing.Point(322, 8)
        Me.cmdUpdate1.Name = "cmdUpdate1"
        Me.cmdUpdate1.Size = New System.Drawing.Size(89, 48)
        Me.cmdUpdate1.TabIndex = 28
        Me.cmdUpdate1.Text = "確認修改"
        Me.cmdUpdate1.UseVisualStyleBackColor = False
        '
        'txtQryDate
        '
        Me.txtQryDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtQryDate.Location = New System.Drawing.Point(148, 25)
        Me.txtQryDate.Name = "txtQryDate"
        Me.txtQryDate.Size = New System.Drawing.Size(114, 28)
        Me.txtQryDate.TabIndex = 26
        '
        'lbl201
        '
        Me.lbl201.AutoSize = True
        Me.lbl201.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl201.ForeColor = System.Drawing.Color.Blue
        Me.lbl201.Location = New System.Drawing.Point(26, 31)
        Me.lbl201.Name = "lbl201"
        Me.lbl201.Size = New System.Drawing.Size(121, 18)
        Me.lbl201.TabIndex = 27
        Me.lbl201.Text = "查詢盤點日期:"
        '
        'fg1
        '
        Me.fg1.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fg1.ExtendLastCol = True
        Me.fg1.FixedCols = 0
        Me.fg1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fg1.Location = New System.Drawing.Point(2, 62)
        Me.fg1.Name = "fg1"
        Me.fg1.NodeClosedPicture = Nothing
        Me.fg1.NodeOpenPicture = Nothing
        Me.fg1.OutlineCol = -1
        Me.fg1.RowHeightMin = 30
        Me.fg1.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fg1.Size = New System.Drawing.Size(728, 388)
        Me.fg1.StyleInfo = resources.GetString("fg1.StyleInfo")
        Me.fg1.TabIndex = 22
        Me.fg1.TreeColor = System.Drawing.Color.DarkGray
        Me.fg1.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgSupp
        '
        Me.fgSupp.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgSupp.ExtendLastCol = True
        Me.fgSupp.FixedCols = 0
        Me.fgSupp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgSupp.Location = New System.Drawing.Point(553, 106)
        Me.fgSupp.Name = "fgSupp"
        Me.fgSupp.NodeClosedPicture = Nothing
        Me.fgSupp.NodeOpenPicture = Nothing
        Me.fgSupp.OutlineCol = -1
        Me.fgSupp.RowHeightMin = 30
        Me.fgSupp.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgSupp.Size = New System.Drawing.Size(229, 249)
        Me.fgSupp.StyleInfo = resources.GetString("fgSupp.StyleInfo")
        Me.fgSupp.TabIndex = 33
        Me.fgSupp.TreeColor = System.Drawing.Color.DarkGray
        Me.fgSupp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgSIN
        '
        Me.fgSIN.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgSIN.ExtendLastCol = True
        Me.fgSIN.FixedCols = 0
        Me.fgSIN.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgSIN.Location = New System.Drawing.Point(537, 178)
        Me.fgSIN.Name = "fgSIN"
        Me.fgSIN.NodeClosedPicture = Nothing
        Me.fgSIN.NodeOpenPicture = Nothing
        Me.fgSIN.OutlineCol = -1
        Me.fgSIN.RowHeightMin = 30
        Me.fgSIN.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgSIN.Size = New System.Drawing.Size(229, 249)
        Me.fgSIN.StyleInfo = resources.GetString("fgSIN.StyleInfo")
        Me.fgSIN.TabIndex = 34
        Me.fgSIN.TreeColor = System.Drawing.Color.DarkGray
        Me.fgSIN.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag3
        '
        Me.pag3.Controls.Add(Me.cmdDown)
        Me.pag3.Controls.Add(Me.cmdUP)
        Me.pag3.Controls.Add(Me.lblQryDate)
        Me.pag3.Controls.Add(Me.cmdQryMatIO)
        Me.pag3.Controls.Add(Me.cmdQrySales)
        Me.pag3.Controls.Add(Me.cmdSaveFGEdit)
        Me.pag3.Controls.Add(Me.cmdUsageCheck)
        Me.pag3.Controls.Add(Me.cmdDelMatRPT)
        Me.pag3.Controls.Add(Me.cmdPrint)
        Me.pag3.Controls.Add(Me.cmdAddNew)
        Me.pag3.Controls.Add(Me.cmdImportData)
        Me.pag3.Controls.Add(Me.cmdQrySIN)
        Me.pag3.Controls.Add(Me.txtQryText)
        Me.pag3.Controls.Add(Me.lbl301)
        Me.pag3.Controls.Add(Me.fgEdit)
        Me.pag3.Controls.Add(Me.cmdList)
        Me.pag3.Location = New System.Drawing.Point(1, 35)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(785, 454)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "庫存盤點表"
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.Color.DarkGray
        Me.cmdDown.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdDown.Location = New System.Drawing.Point(734, 406)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(52, 44)
        Me.cmdDown.TabIndex = 42
        Me.cmdDown.Text = "下移"
        Me.cmdDown.UseVisualStyleBackColor = False
        Me.cmdDown.Visible = False
        '
        'cmdUP
        '
        Me.cmdUP.BackColor = System.Drawing.Color.DarkGray
        Me.cmdUP.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdUP.Location = New System.Drawing.Point(733, 78)
        Me.cmdUP.Name = "cmdUP"
        Me.cmdUP.Size = New System.Drawing.Size(52, 44)
        Me.cmdUP.TabIndex = 41
        Me.cmdUP.Text = "上移"
        Me.cmdUP.UseVisualStyleBackColor = False
        Me.cmdUP.Visible = False
        '
        'lblQryDate
        '
        Me.lblQryDate.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.lblQryDate.ForeColor = System.Drawing.Color.Blue
        Me.lblQryDate.Location = New System.Drawing.Point(5, 56)
        Me.lblQryDate.Name = "lblQryDate"
        Me.lblQryDate.Size = New System.Drawing.Size(270, 21)
        Me.lblQryDate.TabIndex = 40
        '
        'cmdQryMatIO
        '
        Me.cmdQryMatIO.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdQryMatIO.Location = New System.Drawing.Point(650, 15)
        Me.cmdQryMatIO.Name = "cmdQryMatIO"
        Me.cmdQryMatIO.Size = New System.Drawing.Size(57, 47)
        Me.cmdQryMatIO.TabIndex = 39
        Me.cmdQryMatIO.Text = "查詢入庫"
        Me.cmdQryMatIO.UseVisualStyleBackColor = True
        '
        'cmdQrySales
        '
        Me.cmdQrySales.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdQrySales.Location = New System.Drawing.Point(592, 15)
        Me.cmdQrySales.Name = "cmdQrySales"
        Me.cmdQrySales.Size = New System.Drawing.Size(57, 47)
        Me.cmdQrySales.TabIndex = 38
        Me.cmdQrySales.Text = "查詢銷售"
        Me.cmdQrySales.UseVisualStyleBackColor = True
        '
        'cmdSaveFGEdit
        '
        Me.cmdSaveFGEdit.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdSaveFGEdit.Location = New System.Drawing.Point(535, 15)
        Me.cmdSaveFGEdit.Name = "cmdSaveFGEdit"
        Me.cmdSaveFGEdit.Size = New System.Drawing.Size(57, 47)
        Me.cmdSaveFGEdit.TabIndex = 37
        Me.cmdSaveFGEdit.Text = "存文字檔"
        Me.cmdSaveFGEdit.UseVisualStyleBackColor = True
        '
        'cmdUsageCheck
        '
        Me.cmdUsageCheck.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdUsageCheck.Location = New System.Drawing.Point(478, 15)
        Me.cmdUsageCheck.Name = "cmdUsageCheck"
        Me.cmdUsageCheck.Size = New System.Drawing.Size(57, 47)
        Me.cmdUsageCheck.TabIndex = 36
        Me.cmdUsageCheck.Text = "用量檢查"
        Me.cmdUsageCheck.UseVisualStyleBackColor = True
        '
        'cmdDelMatRPT
        '
        Me.cmdDelMatRPT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdDelMatRPT.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdDelMatRPT.Location = New System.Drawing.Point(416, 15)
        Me.cmdDelMatRPT.Name = "cmdDelMatRPT"
        Me.cmdDelMatRPT.Size = New System.Drawing.Size(62, 47)
        Me.cmdDelMatRPT.TabIndex = 35
        Me.cmdDelMatRPT.Text = "清除"
        Me.cmdDelMatRPT.UseVisualStyleBackColor = False
        Me.cmdDelMatRPT.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdPrint.Location = New System.Drawing.Point(357, 15)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(62, 47)
        Me.cmdPrint.TabIndex = 33
        Me.cmdPrint.Text = "列印"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdAddNew
        '
        Me.cmdAddNew.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdAddNew.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdAddNew.Location = New System.Drawing.Point(277, 15)
        Me.cmdAddNew.Name = "cmdAddNew"
        Me.cmdAddNew.Size = New System.Drawing.Size(81, 47)
        Me.cmdAddNew.TabIndex = 32
        Me.cmdAddNew.Text = "確認寫入"
        Me.cmdAddNew.UseVisualStyleBackColor = False
        '
        'cmdImportData
        '
        Me.cmdImportData.BackColor = System.Drawing.Color.Gray
        Me.cmdImportData.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdImportData.Location = New System.Drawing.Point(196, 56)
        Me.cmdImportData.Name = "cmdImportData"
        Me.cmdImportData.Size = New System.Drawing.Size(65, 51)
        Me.cmdImportData.TabIndex = 31
        Me.cmdImportData.Text = "轉入盤點資料"
        Me.cmdImportData.UseVisualStyleBackColor = False
        Me.cmdImportData.Visible = False
        '
        'cmdQrySIN
        '
        Me.cmdQrySIN.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdQrySIN.Location = New System.Drawing.Point(125, 56)
        Me.cmdQrySIN.Name = "cmdQrySIN"
        Me.cmdQrySIN.Size = New System.Drawing.Size(65, 51)
        Me.cmdQrySIN.TabIndex = 30
        Me.cmdQrySIN.Text = "採購進貨查詢"
        Me.cmdQrySIN.UseVisualStyleBackColor = True
        Me.cmdQrySIN.Visible = False
        '
        'txtQryText
        '
        Me.txtQryText.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtQryText.Location = New System.Drawing.Point(55, FGCOL_SCQty)
        Me.txtQryText.Name = "txtQryText"
        Me.txtQryText.Size = New System.Drawing.Size(97, 28)
        Me.txtQryText.TabIndex = 28
        Me.txtQryText.Visible = False
        '
        'lbl301
        '
        Me.lbl301.AutoSize = True
        Me.lbl301.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl301.ForeColor = System.Drawing.Color.Blue
        Me.lbl301.Location = New System.Drawing.Point(5, 16)
        Me.lbl301.Name = "lbl301"
        Me.lbl301.Size = New System.Drawing.Size(49, 18)
        Me.lbl301.TabIndex = 29
        Me.lbl301.Text = "查詢:"
        Me.lbl301.Visible = False
        '
        'fgEdit
        '
        Me.fgEdit.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgEdit.ExtendLastCol = True
        Me.fgEdit.FixedCols = 0
        Me.fgEdit.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgEdit.Location = New System.Drawing.Point(3, 80)
        Me.fgEdit.Name = "fgEdit"
        Me.fgEdit.NodeClosedPicture = Nothing
        Me.fgEdit.NodeOpenPicture = Nothing
        Me.fgEdit.OutlineCol = -1
        Me.fgEdit.RowHeightMin = 30
        Me.fgEdit.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgEdit.Size = New System.Drawing.Size(729, 368)
        Me.fgEdit.StyleInfo = resources.GetString("fgEdit.StyleInfo")
        Me.fgEdit.TabIndex = 23
        Me.fgEdit.TreeColor = System.Drawing.Color.DarkGray
        Me.fgEdit.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdList
        '
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdList.Location = New System.Drawing.Point(708, 15)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.Size = New System.Drawing.Size(69, 47)
        Me.cmdList.TabIndex = 43
        Me.cmdList.Text = "盤點表"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'pag4
        '
        Me.pag4.Controls.Add(Me.fglist)
        Me.pag4.Controls.Add(Me.chkNoQty0)
        Me.pag4.Controls.Add(Me.chkRptWithUnit)
        Me.pag4.Controls.Add(Me.chkTM88)
        Me.pag4.Controls.Add(Me.chkPrintMatNo)
        Me.pag4.Controls.Add(Me.chkSkipIdleMat)
        Me.pag4.Location = New System.Drawing.Point(1, 35)
        Me.pag4.Name = "pag4"
        Me.pag4.Size = New System.Drawing.Size(785, 454)
        Me.pag4.TabIndex = 3
        Me.pag4.Text = "設定"
        '
        'fglist
        '
        Me.fglist.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fglist.ExtendLastCol = True
        Me.fglist.FixedCols = 0
        Me.fglist.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fglist.Location = New System.Drawing.Point(537, 172)
        Me.fglist.Name = "fglist"
        Me.fglist.NodeClosedPicture = Nothing
        Me.fglist.NodeOpenPicture = Nothing
        Me.fglist.OutlineCol = -1
        Me.fglist.RowHeightMin = 30
        Me.fglist.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fglist.Size = New System.Drawing.Size(229, 249)
        Me.fglist.StyleInfo = resources.GetString("fglist.StyleInfo")
        Me.fglist.TabIndex = 35
        Me.fglist.TreeColor = System.Drawing.Color.DarkGray
        Me.fglist.Visible = False
        Me.fglist.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'chkNoQty0
        '
        Me.chkNoQty0.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.chkNoQty0.Location = New System.Drawing.Point(67, 185)
        Me.chkNoQty0.Name = "chkNoQty0"
        Me.chkNoQty0.Size = New System.Drawing.Size(254, 27)
        Me.chkNoQty0.TabIndex = 3
        Me.chkNoQty0.Text = "不顯示數量0"
        Me.chkNoQty0.UseVisualStyleBackColor = True
        '
        'chkRptWithUnit
        '
        Me.chkRptWithUnit.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.chkRptWithUnit.Location = New System.Drawing.Point(67, 143)
        Me.chkRptWithUnit.Name = "chkRptWithUnit"
        Me.chkRptWithUnit.Size = New System.Drawing.Size(254, 27)
        Me.chkRptWithUnit.TabIndex = 2
        Me.chkRptWithUnit.Text = "A4表增加單位欄"
        Me.chkRptWithUnit.UseVisualStyleBackColor = True
        '
        'chkTM88
        '
        Me.chkTM88.BackColor = System.Drawing.SystemColors.Control
        Me.chkTM88.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.chkTM88.Location = New System.Drawing.Point(67, 228)
        Me.chkTM88.Name = "chkTM88"
        Me.chkTM88.Size = New System.Drawing.Size(142, 41)
        Me.chkTM88.TabIndex = 34
        Me.chkTM88.Text = "盤點表8cm列印"
        Me.chkTM88.UseVisualStyleBackColor = False
        '
        'chkPrintMatNo
        '
        Me.chkPrintMatNo.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.chkPrintMatNo.Location = New System.Drawing.Point(67, 101)
        Me.chkPrintMatNo.Name = "chkPrintMatNo"
        Me.chkPrintMatNo.Size = New System.Drawing.Size(254, 27)
        Me.chkPrintMatNo.TabIndex = 1
        Me.chkPrintMatNo.Text = "A4表列印物料編號"
        Me.chkPrintMatNo.UseVisualStyleBackColor = True
        '
        'chkSkipIdleMat
        '
        Me.chkSkipIdleMat.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.chkSkipIdleMat.Location = New System.Drawing.Point(67, 59)
        Me.chkSkipIdleMat.Name = "chkSkipIdleMat"
        Me.chkSkipIdleMat.Size = New System.Drawing.Size(254, 29)
        Me.chkSkipIdleMat.TabIndex = 0
        Me.chkSkipIdleMat.Text = "不列印數量都是0的項目"
        Me.chkSkipIdleMat.UseVisualStyleBackColor = True
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, False)
        '
        'fmAP215
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmAP215"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmAP215"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.fgShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        CType(Me.fgCheckDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        Me.pag2.PerformLayout()
        CType(Me.fg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgSupp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgSIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag3.ResumeLayout(False)
        Me.pag3.PerformLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4.ResumeLayout(False)
        CType(Me.fglist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

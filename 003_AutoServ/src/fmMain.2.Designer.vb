Partial Class fmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmMain))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdUpdateProg = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.tabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdResendDailyReport = New System.Windows.Forms.Button()
        Me.cmdITSend = New System.Windows.Forms.Button()
        Me.chkStartSend = New System.Windows.Forms.CheckBox()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.fgList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdTOPOS = New System.Windows.Forms.Button()
        Me.cmdCust_CHK = New System.Windows.Forms.Button()
        Me.cmdTestMail = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.cmdSendLog = New System.Windows.Forms.Button()
        Me.cmdSetAQPwd = New System.Windows.Forms.Button()
        Me.txtAQPwd = New System.Windows.Forms.TextBox()
        Me.txtStoreID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSetAP7CID = New System.Windows.Forms.Button()
        Me.cmdSetEmail = New System.Windows.Forms.Button()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.txtAP7CID = New System.Windows.Forms.TextBox()
        Me.txtInvHead0 = New System.Windows.Forms.TextBox()
        Me.cmdCust_ADD = New System.Windows.Forms.Button()
        Me.cmdSendAQUrl = New System.Windows.Forms.Button()
        Me.fgKPort = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdRestoreReg = New System.Windows.Forms.Button()
        Me.cmdRestoreDupCheck = New System.Windows.Forms.Button()
        Me.cmdCheckRT_TXN = New System.Windows.Forms.Button()
        Me.fgToBackupDate = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdResendDDfiles = New System.Windows.Forms.Button()
        Me.cmdRestoreDDfiles = New System.Windows.Forms.Button()
        Me.cmdRestoreDDMenu = New System.Windows.Forms.Button()
        Me.cmdRestoreInvE = New System.Windows.Forms.Button()
        Me.cmdRestoreRT_TXN = New System.Windows.Forms.Button()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.C1XLBook1 = New C1.C1Excel.C1XLBook()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.tabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.fgKPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.fgToBackupDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 501)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(771, 48)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(162, 4)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(424, 41)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMode.Location = New System.Drawing.Point(9, 11)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 31)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(666, 4)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(92, 38)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Controls.Add(Me.cmdUpdateProg)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(771, 48)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(621, 9)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 31)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(12, 11)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(121, 31)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AutoServ"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(263, 7)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(262, 41)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "範例雲服務"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdUpdateProg
        '
        Me.cmdUpdateProg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdateProg.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdUpdateProg.Location = New System.Drawing.Point(154, 9)
        Me.cmdUpdateProg.Name = "cmdUpdateProg"
        Me.cmdUpdateProg.Size = New System.Drawing.Size(88, 37)
        Me.cmdUpdateProg.TabIndex = 18
        Me.cmdUpdateProg.Text = "更新版本"
        Me.cmdUpdateProg.UseVisualStyleBackColor = False
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.tabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 48)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(771, 501)
        Me.pnlMain.TabIndex = 3
        '
        'tabPage
        '
        Me.tabPage.Controls.Add(Me.pag1)
        Me.tabPage.Controls.Add(Me.pag2)
        Me.tabPage.Controls.Add(Me.C1DockingTabPage1)
        Me.tabPage.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.tabPage.Location = New System.Drawing.Point(4, 4)
        Me.tabPage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.SelectedIndex = 2
        Me.tabPage.SelectedTabBold = True
        Me.tabPage.Size = New System.Drawing.Size(763, 445)
        Me.tabPage.TabAreaBorder = True
        Me.tabPage.TabIndex = 1
        Me.tabPage.TabLayout = C1.Win.C1Command.ButtonLayoutEnum.TextBelowImage
        Me.tabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.tabPage.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'pag1
        '
        Me.pag1.CaptionText = "作業"
        Me.pag1.Controls.Add(Me.cmdResendDailyReport)
        Me.pag1.Controls.Add(Me.cmdITSend)
        Me.pag1.Controls.Add(Me.chkStartSend)
        Me.pag1.Controls.Add(Me.cmdStop)
        Me.pag1.Controls.Add(Me.fgList)
        Me.pag1.Controls.Add(Me.cmdExec)
        Me.pag1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pag1.Location = New System.Drawing.Point(1, 31)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(761, 413)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'cmdResendDailyReport
        '
        Me.cmdResendDailyReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResendDailyReport.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdResendDailyReport.Location = New System.Drawing.Point(11, 13)
        Me.cmdResendDailyReport.Name = "cmdResendDailyReport"
        Me.cmdResendDailyReport.Size = New System.Drawing.Size(102, 37)
        Me.cmdResendDailyReport.TabIndex = 21
        Me.cmdResendDailyReport.Text = "補傳日報"
        Me.cmdResendDailyReport.UseVisualStyleBackColor = False
        '
        'cmdITSend
        '
        Me.cmdITSend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdITSend.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdITSend.Location = New System.Drawing.Point(233, 13)
        Me.cmdITSend.Name = "cmdITSend"
        Me.cmdITSend.Size = New System.Drawing.Size(102, 37)
        Me.cmdITSend.TabIndex = 20
        Me.cmdITSend.Text = "上傳ITRI"
        Me.cmdITSend.UseVisualStyleBackColor = False
        Me.cmdITSend.Visible = False
        '
        'chkStartSend
        '
        Me.chkStartSend.AutoSize = True
        Me.chkStartSend.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.chkStartSend.Location = New System.Drawing.Point(425, 31)
        Me.chkStartSend.Name = "chkStartSend"
        Me.chkStartSend.Size = New System.Drawing.Size(131, 19)
        Me.chkStartSend.TabIndex = 19
        Me.chkStartSend.Text = "啟動時傳送資料"
        Me.chkStartSend.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStop.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdStop.Location = New System.Drawing.Point(562, 16)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(93, 37)
        Me.cmdStop.TabIndex = 15
        Me.cmdStop.Text = "停止服務"
        Me.cmdStop.UseVisualStyleBackColor = False
        Me.cmdStop.Visible = False
        '
        'fgList
        '
        Me.fgList.ColumnInfo = "10,0,0,0,0,120,Columns:"
        Me.fgList.ExtendLastCol = True
        Me.fgList.FixedCols = 0
        Me.fgList.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.fgList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgList.Location = New System.Drawing.Point(3, 56)
        Me.fgList.Name = "fgList"
        Me.fgList.NodeClosedPicture = Nothing
        Me.fgList.NodeOpenPicture = Nothing
        Me.fgList.OutlineCol = -1
        Me.fgList.RowHeightMin = 30
        Me.fgList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgList.Size = New System.Drawing.Size(751, 354)
        Me.fgList.StyleInfo = resources.GetString("fgList.StyleInfo")
        Me.fgList.TabIndex = 14
        Me.fgList.TreeColor = System.Drawing.Color.DarkGray
        Me.fgList.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExec.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdExec.Location = New System.Drawing.Point(661, 16)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(93, 37)
        Me.cmdExec.TabIndex = 13
        Me.cmdExec.Text = "啟動服務"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.cmdTOPOS)
        Me.pag2.Controls.Add(Me.cmdCust_CHK)
        Me.pag2.Controls.Add(Me.cmdTestMail)
        Me.pag2.Controls.Add(Me.cmdViewLog)
        Me.pag2.Controls.Add(Me.cmdSendLog)
        Me.pag2.Controls.Add(Me.cmdSetAQPwd)
        Me.pag2.Controls.Add(Me.txtAQPwd)
        Me.pag2.Controls.Add(Me.txtStoreID)
        Me.pag2.Controls.Add(Me.Label2)
        Me.pag2.Controls.Add(Me.Label1)
        Me.pag2.Controls.Add(Me.cmdSetAP7CID)
        Me.pag2.Controls.Add(Me.cmdSetEmail)
        Me.pag2.Controls.Add(Me.txtEMail)
        Me.pag2.Controls.Add(Me.txtAP7CID)
        Me.pag2.Controls.Add(Me.txtInvHead0)
        Me.pag2.Controls.Add(Me.cmdCust_ADD)
        Me.pag2.Controls.Add(Me.cmdSendAQUrl)
        Me.pag2.Controls.Add(Me.fgKPort)
        Me.pag2.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pag2.Location = New System.Drawing.Point(1, 31)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(761, 413)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "設定"
        '
        'cmdTOPOS
        '
        Me.cmdTOPOS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTOPOS.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdTOPOS.Location = New System.Drawing.Point(13, 300)
        Me.cmdTOPOS.Name = "cmdTOPOS"
        Me.cmdTOPOS.Size = New System.Drawing.Size(105, 37)
        Me.cmdTOPOS.TabIndex = 20
        Me.cmdTOPOS.Text = "維護下載"
        Me.cmdTOPOS.UseVisualStyleBackColor = False
        '
        'cmdCust_CHK
        '
        Me.cmdCust_CHK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdCust_CHK.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdCust_CHK.Location = New System.Drawing.Point(333, 93)
        Me.cmdCust_CHK.Name = "cmdCust_CHK"
        Me.cmdCust_CHK.Size = New System.Drawing.Size(106, 35)
        Me.cmdCust_CHK.TabIndex = 36
        Me.cmdCust_CHK.Text = "檢查授權"
        Me.cmdCust_CHK.UseVisualStyleBackColor = False
        '
        'cmdTestMail
        '
        Me.cmdTestMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdTestMail.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdTestMail.Location = New System.Drawing.Point(620, 181)
        Me.cmdTestMail.Name = "cmdTestMail"
        Me.cmdTestMail.Size = New System.Drawing.Size(106, 37)
        Me.cmdTestMail.TabIndex = 34
        Me.cmdTestMail.Text = "測試發信"
        Me.cmdTestMail.UseVisualStyleBackColor = False
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdViewLog.Location = New System.Drawing.Point(13, 358)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.Size = New System.Drawing.Size(112, 37)
        Me.cmdViewLog.TabIndex = 16
        Me.cmdViewLog.Text = "查看記錄檔"
        Me.cmdViewLog.UseVisualStyleBackColor = False
        '
        'cmdSendLog
        '
        Me.cmdSendLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendLog.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSendLog.Location = New System.Drawing.Point(129, 358)
        Me.cmdSendLog.Name = "cmdSendLog"
        Me.cmdSendLog.Size = New System.Drawing.Size(108, 37)
        Me.cmdSendLog.TabIndex = 17
        Me.cmdSendLog.Text = "系統回報"
        Me.cmdSendLog.UseVisualStyleBackColor = False
        '
        'cmdSetAQPwd
        '
        Me.cmdSetAQPwd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetAQPwd.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSetAQPwd.Location = New System.Drawing.Point(8, 135)
        Me.cmdSetAQPwd.Name = "cmdSetAQPwd"
        Me.cmdSetAQPwd.Size = New System.Drawing.Size(130, 36)
        Me.cmdSetAQPwd.TabIndex = 30
        Me.cmdSetAQPwd.Text = "密碼設定"
        Me.cmdSetAQPwd.UseVisualStyleBackColor = False
        '
        'txtAQPwd
        '
        Me.txtAQPwd.Location = New System.Drawing.Point(146, 142)
        Me.txtAQPwd.Name = "txtAQPwd"
        Me.txtAQPwd.Size = New System.Drawing.Size(104, 27)
        Me.txtAQPwd.TabIndex = 29
        Me.txtAQPwd.Text = "txtAQPwd"
        '
        'txtStoreID
        '
        Me.txtStoreID.Location = New System.Drawing.Point(459, 28)
        Me.txtStoreID.Name = "txtStoreID"
        Me.txtStoreID.Size = New System.Drawing.Size(157, 27)
        Me.txtStoreID.TabIndex = 28
        Me.txtStoreID.Text = "txtStoreID"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(329, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 35)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "店代號"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 34)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "店名(InvHead0)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSetAP7CID
        '
        Me.cmdSetAP7CID.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetAP7CID.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSetAP7CID.Location = New System.Drawing.Point(8, 85)
        Me.cmdSetAP7CID.Name = "cmdSetAP7CID"
        Me.cmdSetAP7CID.Size = New System.Drawing.Size(130, 43)
        Me.cmdSetAP7CID.TabIndex = 24
        Me.cmdSetAP7CID.Text = "識別碼(AP7CID)"
        Me.cmdSetAP7CID.UseVisualStyleBackColor = False
        '
        'cmdSetEmail
        '
        Me.cmdSetEmail.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetEmail.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSetEmail.Location = New System.Drawing.Point(8, 184)
        Me.cmdSetEmail.Name = "cmdSetEmail"
        Me.cmdSetEmail.Size = New System.Drawing.Size(130, 37)
        Me.cmdSetEmail.TabIndex = 22
        Me.cmdSetEmail.Text = "主管郵箱"
        Me.cmdSetEmail.UseVisualStyleBackColor = False
        '
        'txtEMail
        '
        Me.txtEMail.Location = New System.Drawing.Point(146, 191)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(468, 27)
        Me.txtEMail.TabIndex = 21
        Me.txtEMail.Text = "txtEMail"
        '
        'txtAP7CID
        '
        Me.txtAP7CID.Location = New System.Drawing.Point(144, 99)
        Me.txtAP7CID.Name = "txtAP7CID"
        Me.txtAP7CID.Size = New System.Drawing.Size(171, 27)
        Me.txtAP7CID.TabIndex = 20
        Me.txtAP7CID.Text = "txtAP7CID"
        '
        'txtInvHead0
        '
        Me.txtInvHead0.Location = New System.Drawing.Point(143, 28)
        Me.txtInvHead0.Name = "txtInvHead0"
        Me.txtInvHead0.Size = New System.Drawing.Size(171, 27)
        Me.txtInvHead0.TabIndex = 19
        Me.txtInvHead0.Text = "txtInvHead0"
        '
        'cmdCust_ADD
        '
        Me.cmdCust_ADD.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdCust_ADD.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdCust_ADD.Location = New System.Drawing.Point(465, 259)
        Me.cmdCust_ADD.Name = "cmdCust_ADD"
        Me.cmdCust_ADD.Size = New System.Drawing.Size(149, 48)
        Me.cmdCust_ADD.TabIndex = 18
        Me.cmdCust_ADD.Text = "雲服務系統登錄"
        Me.cmdCust_ADD.UseVisualStyleBackColor = False
        '
        'cmdSendAQUrl
        '
        Me.cmdSendAQUrl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSendAQUrl.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSendAQUrl.Location = New System.Drawing.Point(290, 358)
        Me.cmdSendAQUrl.Name = "cmdSendAQUrl"
        Me.cmdSendAQUrl.Size = New System.Drawing.Size(149, 37)
        Me.cmdSendAQUrl.TabIndex = 37
        Me.cmdSendAQUrl.Text = "簡訊發送AQ網址"
        Me.cmdSendAQUrl.UseVisualStyleBackColor = False
        '
        'fgKPort
        '
        Me.fgKPort.Cols = 2
        Me.fgKPort.ColumnInfo = "2,0,0,0,0,130,Columns:"
        Me.fgKPort.ExtendLastCol = True
        Me.fgKPort.FixedCols = 0
        Me.fgKPort.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgKPort.Location = New System.Drawing.Point(445, 299)
        Me.fgKPort.Name = "fgKPort"
        Me.fgKPort.NodeClosedPicture = Nothing
        Me.fgKPort.NodeOpenPicture = Nothing
        Me.fgKPort.OutlineCol = -1
        Me.fgKPort.RowHeightMin = 30
        Me.fgKPort.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgKPort.Size = New System.Drawing.Size(281, 96)
        Me.fgKPort.StyleInfo = resources.GetString("fgKPort.StyleInfo")
        Me.fgKPort.TabIndex = 15
        Me.fgKPort.TreeColor = System.Drawing.Color.DarkGray
        Me.fgKPort.Visible = False
        Me.fgKPort.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreReg)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreDupCheck)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdCheckRT_TXN)
        Me.C1DockingTabPage1.Controls.Add(Me.fgToBackupDate)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdResendDDfiles)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreDDfiles)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreDDMenu)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreInvE)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdRestoreRT_TXN)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 31)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(761, 413)
        Me.C1DockingTabPage1.TabIndex = 2
        Me.C1DockingTabPage1.Text = "雲備份還原"
        '
        'cmdRestoreReg
        '
        Me.cmdRestoreReg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreReg.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreReg.Location = New System.Drawing.Point(11, 90)
        Me.cmdRestoreReg.Name = "cmdRestoreReg"
        Me.cmdRestoreReg.Size = New System.Drawing.Size(159, 44)
        Me.cmdRestoreReg.TabIndex = 45
        Me.cmdRestoreReg.Text = "還原Reg檔"
        Me.cmdRestoreReg.UseVisualStyleBackColor = False
        '
        'cmdRestoreDupCheck
        '
        Me.cmdRestoreDupCheck.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreDupCheck.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreDupCheck.Location = New System.Drawing.Point(11, 340)
        Me.cmdRestoreDupCheck.Name = "cmdRestoreDupCheck"
        Me.cmdRestoreDupCheck.Size = New System.Drawing.Size(159, 42)
        Me.cmdRestoreDupCheck.TabIndex = 44
        Me.cmdRestoreDupCheck.Text = "修正雲備份重號"
        Me.cmdRestoreDupCheck.UseVisualStyleBackColor = False
        '
        'cmdCheckRT_TXN
        '
        Me.cmdCheckRT_TXN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCheckRT_TXN.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdCheckRT_TXN.Location = New System.Drawing.Point(565, 90)
        Me.cmdCheckRT_TXN.Name = "cmdCheckRT_TXN"
        Me.cmdCheckRT_TXN.Size = New System.Drawing.Size(151, 44)
        Me.cmdCheckRT_TXN.TabIndex = 43
        Me.cmdCheckRT_TXN.Text = "檢查當日交易備份"
        Me.cmdCheckRT_TXN.UseVisualStyleBackColor = False
        '
        'fgToBackupDate
        '
        Me.fgToBackupDate.ColumnInfo = "10,0,0,0,0,120,Columns:"
        Me.fgToBackupDate.ExtendLastCol = True
        Me.fgToBackupDate.FixedCols = 0
        Me.fgToBackupDate.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.fgToBackupDate.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgToBackupDate.Location = New System.Drawing.Point(258, 145)
        Me.fgToBackupDate.Name = "fgToBackupDate"
        Me.fgToBackupDate.NodeClosedPicture = Nothing
        Me.fgToBackupDate.NodeOpenPicture = Nothing
        Me.fgToBackupDate.OutlineCol = -1
        Me.fgToBackupDate.RowHeightMin = 30
        Me.fgToBackupDate.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgToBackupDate.Size = New System.Drawing.Size(308, 254)
        Me.fgToBackupDate.StyleInfo = resources.GetString("fgToBackupDate.StyleInfo")
        Me.fgToBackupDate.TabIndex = 42
        Me.fgToBackupDate.TreeColor = System.Drawing.Color.DarkGray
        Me.fgToBackupDate.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdResendDDfiles
        '
        Me.cmdResendDDfiles.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResendDDfiles.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdResendDDfiles.Location = New System.Drawing.Point(11, 283)
        Me.cmdResendDDfiles.Name = "cmdResendDDfiles"
        Me.cmdResendDDfiles.Size = New System.Drawing.Size(159, 42)
        Me.cmdResendDDfiles.TabIndex = 41
        Me.cmdResendDDfiles.Text = "補傳DD檔"
        Me.cmdResendDDfiles.UseVisualStyleBackColor = False
        '
        'cmdRestoreDDfiles
        '
        Me.cmdRestoreDDfiles.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreDDfiles.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreDDfiles.Location = New System.Drawing.Point(11, 145)
        Me.cmdRestoreDDfiles.Name = "cmdRestoreDDfiles"
        Me.cmdRestoreDDfiles.Size = New System.Drawing.Size(159, 44)
        Me.cmdRestoreDDfiles.TabIndex = 40
        Me.cmdRestoreDDfiles.Text = "還原備份DD檔"
        Me.cmdRestoreDDfiles.UseVisualStyleBackColor = False
        '
        'cmdRestoreDDMenu
        '
        Me.cmdRestoreDDMenu.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreDDMenu.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreDDMenu.Location = New System.Drawing.Point(11, 40)
        Me.cmdRestoreDDMenu.Name = "cmdRestoreDDMenu"
        Me.cmdRestoreDDMenu.Size = New System.Drawing.Size(159, 44)
        Me.cmdRestoreDDMenu.TabIndex = 39
        Me.cmdRestoreDDMenu.Text = "還原DDMenu檔"
        Me.cmdRestoreDDMenu.UseVisualStyleBackColor = False
        '
        'cmdRestoreInvE
        '
        Me.cmdRestoreInvE.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreInvE.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreInvE.Location = New System.Drawing.Point(11, 195)
        Me.cmdRestoreInvE.Name = "cmdRestoreInvE"
        Me.cmdRestoreInvE.Size = New System.Drawing.Size(159, 43)
        Me.cmdRestoreInvE.TabIndex = 38
        Me.cmdRestoreInvE.Text = "下載備份InvE資料"
        Me.cmdRestoreInvE.UseVisualStyleBackColor = False
        '
        'cmdRestoreRT_TXN
        '
        Me.cmdRestoreRT_TXN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestoreRT_TXN.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdRestoreRT_TXN.Location = New System.Drawing.Point(323, 40)
        Me.cmdRestoreRT_TXN.Name = "cmdRestoreRT_TXN"
        Me.cmdRestoreRT_TXN.Size = New System.Drawing.Size(151, 44)
        Me.cmdRestoreRT_TXN.TabIndex = 37
        Me.cmdRestoreRT_TXN.Text = "還原當日交易資料"
        Me.cmdRestoreRT_TXN.UseVisualStyleBackColor = False
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.ResizeFonts = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'fmMain
        '
        Me.C1SizerLight1.SetAutoResize(Me, True)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(771, 549)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "fmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "AutoServ"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.tabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        Me.pag2.PerformLayout()
        CType(Me.fgKPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.fgToBackupDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

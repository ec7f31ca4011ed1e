Partial Class fmVIP101
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序-可以使用設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmVIP101))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlCmd = New System.Windows.Forms.Panel()
        Me.cmdAutoNo = New System.Windows.Forms.Button()
        Me.cmdLast = New System.Windows.Forms.Button()
        Me.cmdFirst = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdQuery = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.cmdAddnew = New System.Windows.Forms.Button()
        Me.TabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtUpdDate = New System.Windows.Forms.TextBox()
        Me.txtFileDate = New System.Windows.Forms.TextBox()
        Me.lbl07 = New System.Windows.Forms.Label()
        Me.lbl06 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtTEL2 = New System.Windows.Forms.TextBox()
        Me.txtContact = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel08 = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.txtFmComID = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel43 = New System.Windows.Forms.Label()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.txtCustSex = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel02 = New System.Windows.Forms.Label()
        Me.txtCustSName = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel12 = New System.Windows.Forms.Label()
        Me.txtCustMark = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel11 = New System.Windows.Forms.Label()
        Me.txtTEL1 = New System.Windows.Forms.TextBox()
        Me.lblTEL2 = New System.Windows.Forms.Label()
        Me.lblTEL1 = New System.Windows.Forms.Label()
        Me.txtBirthDate = New System.Windows.Forms.TextBox()
        Me.txtGoodThru = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel07 = New System.Windows.Forms.Label()
        Me.lblFieldLabel06 = New System.Windows.Forms.Label()
        Me.txtCustName = New System.Windows.Forms.TextBox()
        Me.txtCustNO = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel01 = New System.Windows.Forms.Label()
        Me.lblFieldLabel = New System.Windows.Forms.Label()
        Me.txtFirstDate = New System.Windows.Forms.TextBox()
        Me.txtIsuDate = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel05 = New System.Windows.Forms.Label()
        Me.lblFieldLabel04 = New System.Windows.Forms.Label()
        Me.tabItem = New C1.Win.C1Command.C1DockingTab()
        Me.pagItem1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtIDNo = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel03 = New System.Windows.Forms.Label()
        Me.txtPreAmt = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel09 = New System.Windows.Forms.Label()
        Me.txtTBonusAmt = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel10 = New System.Windows.Forms.Label()
        Me.txtRNo = New System.Windows.Forms.TextBox()
        Me.txtPayee = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel32 = New System.Windows.Forms.Label()
        Me.txtCSales = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel31 = New System.Windows.Forms.Label()
        Me.txtPrincipal = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel30 = New System.Windows.Forms.Label()
        Me.txtBankName = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel29 = New System.Windows.Forms.Label()
        Me.txtBankID = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel28 = New System.Windows.Forms.Label()
        Me.txtInvType = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel27 = New System.Windows.Forms.Label()
        Me.txtPayTermCode = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel26 = New System.Windows.Forms.Label()
        Me.txtPayType = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel25 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel24 = New System.Windows.Forms.Label()
        Me.txtPayDate = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel23 = New System.Windows.Forms.Label()
        Me.txtInvAddr2 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel22 = New System.Windows.Forms.Label()
        Me.txtInvAddr1 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel21 = New System.Windows.Forms.Label()
        Me.txtPayAddr2 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel20 = New System.Windows.Forms.Label()
        Me.txtPayAddr1 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel19 = New System.Windows.Forms.Label()
        Me.pagItem2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtRemark1 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel42 = New System.Windows.Forms.Label()
        Me.txtDiscRate = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel41 = New System.Windows.Forms.Label()
        Me.txtBNo = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel40 = New System.Windows.Forms.Label()
        Me.txtDept = New System.Windows.Forms.TextBox()
        Me.txtWWW = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel39 = New System.Windows.Forms.Label()
        Me.lblFieldLabel38 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel37 = New System.Windows.Forms.Label()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel36 = New System.Windows.Forms.Label()
        Me.txtBillAddr2 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel35 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel33 = New System.Windows.Forms.Label()
        Me.txtBillAddr1 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel34 = New System.Windows.Forms.Label()
        Me.pagItem3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.txtPoint = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPointValidDate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTPoint = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pagItem4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdPrintCheck = New System.Windows.Forms.Button()
        Me.cmdPrintList = New System.Windows.Forms.Button()
        Me.lblCheckTotal = New System.Windows.Forms.Label()
        Me.fgOrderI = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgCheck = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pagItem5 = New C1.Win.C1Command.C1DockingTabPage()
        Me.textTBonusAmt = New System.Windows.Forms.TextBox()
        Me.cmdPrintIC = New System.Windows.Forms.Button()
        Me.cmdCalcBonus = New System.Windows.Forms.Button()
        Me.cmdAddVCardLog = New System.Windows.Forms.Button()
        Me.fgVCardLog = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.cmdExportFax = New System.Windows.Forms.Button()
        Me.cmdExportEMail = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdLoadCSV = New System.Windows.Forms.Button()
        Me.cmdSaveCSV = New System.Windows.Forms.Button()
        Me.cmdExportMobileHinet = New System.Windows.Forms.Button()
        Me.cmdImportXLS = New System.Windows.Forms.Button()
        Me.cmdExportMobile = New System.Windows.Forms.Button()
        Me.cmdImportNameCard = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdViewFile = New System.Windows.Forms.Button()
        Me.chkFmComID = New System.Windows.Forms.CheckBox()
        Me.chkKeepDBdata = New System.Windows.Forms.CheckBox()
        Me.cmdExport_A = New System.Windows.Forms.Button()
        Me.cmdImport_A = New System.Windows.Forms.Button()
        Me.cmdFile = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.pag4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgTmp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.checkAutoFirstDate = New System.Windows.Forms.CheckBox()
        Me.checkMobileLens = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.textCustName_Old = New System.Windows.Forms.TextBox()
        Me.textCustNo_New = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel14 = New System.Windows.Forms.Label()
        Me.textCustNo_Old = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel13 = New System.Windows.Forms.Label()
        Me.cmdUpdCheck = New System.Windows.Forms.Button()
        Me.pag5 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdReCalcPoint = New System.Windows.Forms.Button()
        Me.cmdDelPoint = New System.Windows.Forms.Button()
        Me.cmdAddPoint = New System.Windows.Forms.Button()
        Me.lblVIPCheck = New System.Windows.Forms.Label()
        Me.fgVIPCheck = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.fgVIPPoint = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.lblFieldLabel17 = New System.Windows.Forms.Label()
        Me.textCustName = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel16 = New System.Windows.Forms.Label()
        Me.textCustNo = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel15 = New System.Windows.Forms.Label()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlCmd.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.tabItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabItem.SuspendLayout()
        Me.pagItem1.SuspendLayout()
        Me.pagItem2.SuspendLayout()
        Me.pagItem3.SuspendLayout()
        Me.pagItem4.SuspendLayout()
        CType(Me.fgOrderI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagItem5.SuspendLayout()
        CType(Me.fgVCardLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pag4.SuspendLayout()
        CType(Me.fgTmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.pag5.SuspendLayout()
        CType(Me.fgVIPCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgVIPPoint, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlBottom.Location = New System.Drawing.Point(0, 695)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(952, FGLIST_PayType)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(207, 2)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(587, FGLIST_BankID)
        Me.lblMsg.TabIndex = FGLIST_FirstDate
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(3, 8)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, FGLIST_BillAddr1)
        Me.lblMode.TabIndex = FGLIST_IsuDate
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(860, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(89, FGLIST_BankID)
        Me.cmdExit.TabIndex = FGLIST_Fax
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
        Me.pnlTop.Size = New System.Drawing.Size(952, FGLIST_Payee)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(803, 7)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, FGLIST_BillAddr1)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(FGLIST_FirstDate, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, FGLIST_BillAddr1)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "APV101"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(307, 3)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(291, FGLIST_BankID)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "客戶基本資料"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.pnlCmd)
        Me.pnlMain.Controls.Add(Me.TabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, FGLIST_Payee)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(952, 696)
        Me.pnlMain.TabIndex = 3
        '
        'pnlCmd
        '
        Me.pnlCmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlCmd.CausesValidation = False
        Me.pnlCmd.Controls.Add(Me.cmdAutoNo)
        Me.pnlCmd.Controls.Add(Me.cmdLast)
        Me.pnlCmd.Controls.Add(Me.cmdFirst)
        Me.pnlCmd.Controls.Add(Me.cmdCancel)
        Me.pnlCmd.Controls.Add(Me.cmdExec)
        Me.pnlCmd.Controls.Add(Me.cmdBrowse)
        Me.pnlCmd.Controls.Add(Me.cmdPrint)
        Me.pnlCmd.Controls.Add(Me.cmdDelete)
        Me.pnlCmd.Controls.Add(Me.cmdUpdate)
        Me.pnlCmd.Controls.Add(Me.cmdQuery)
        Me.pnlCmd.Controls.Add(Me.cmdNext)
        Me.pnlCmd.Controls.Add(Me.cmdPrevious)
        Me.pnlCmd.Controls.Add(Me.cmdAddnew)
        Me.pnlCmd.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlCmd.Location = New System.Drawing.Point(860, 0)
        Me.pnlCmd.Name = "pnlCmd"
        Me.pnlCmd.Size = New System.Drawing.Size(92, 696)
        Me.pnlCmd.TabIndex = 3
        '
        'cmdAutoNo
        '
        Me.cmdAutoNo.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdAutoNo.CausesValidation = False
        Me.cmdAutoNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAutoNo.Location = New System.Drawing.Point(FGLIST_Fax, 505)
        Me.cmdAutoNo.Name = "cmdAutoNo"
        Me.cmdAutoNo.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdAutoNo.TabIndex = FGLIST_LastDate
        Me.cmdAutoNo.Text = "自動編號"
        Me.cmdAutoNo.UseVisualStyleBackColor = False
        Me.cmdAutoNo.Visible = False
        '
        'cmdLast
        '
        Me.cmdLast.Image = CType(resources.GetObject("cmdLast.Image"), System.Drawing.Image)
        Me.cmdLast.Location = New System.Drawing.Point(FGLIST_EMail, 336)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(FGLIST_PayDate, FGLIST_Principal)
        Me.cmdLast.TabIndex = FGLIST_GoodThru
        Me.cmdLast.UseVisualStyleBackColor = True
        '
        'cmdFirst
        '
        Me.cmdFirst.Image = CType(resources.GetObject("cmdFirst.Image"), System.Drawing.Image)
        Me.cmdFirst.Location = New System.Drawing.Point(FGLIST_IsuDate, 336)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(FGLIST_BankName, FGLIST_Principal)
        Me.cmdFirst.TabIndex = FGLIST_FirstDate
        Me.cmdFirst.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(9, 421)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdCancel.TabIndex = FGLIST_IsuDate
        Me.cmdCancel.Text = "&X取消"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdExec.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdExec.Location = New System.Drawing.Point(9, 374)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdExec.TabIndex = FGLIST_Fax
        Me.cmdExec.Text = "&Y確認"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowse.Location = New System.Drawing.Point(8, 250)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdBrowse.TabIndex = 9
        Me.cmdBrowse.Text = "&B瀏覽"
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPrint.Location = New System.Drawing.Point(8, 203)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdPrint.TabIndex = 8
        Me.cmdPrint.Text = "&P列印"
        Me.cmdPrint.UseVisualStyleBackColor = False
        Me.cmdPrint.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(8, 148)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "&D刪除"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdate.Location = New System.Drawing.Point(8, 101)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdUpdate.TabIndex = 6
        Me.cmdUpdate.Text = "&U修正"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'cmdQuery
        '
        Me.cmdQuery.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdQuery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdQuery.Location = New System.Drawing.Point(8, FGLIST_Remark)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdQuery.TabIndex = 5
        Me.cmdQuery.Text = "&Q查詢"
        Me.cmdQuery.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.cmdNext.Location = New System.Drawing.Point(FGLIST_InvAddr2, 300)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(FGLIST_PayDate, FGLIST_Principal)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Image = CType(resources.GetObject("cmdPrevious.Image"), System.Drawing.Image)
        Me.cmdPrevious.Location = New System.Drawing.Point(FGLIST_Fax, 300)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(FGLIST_PayDate, FGLIST_Principal)
        Me.cmdPrevious.TabIndex = 2
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'cmdAddnew
        '
        Me.cmdAddnew.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.cmdAddnew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAddnew.Location = New System.Drawing.Point(8, 7)
        Me.cmdAddnew.Name = "cmdAddnew"
        Me.cmdAddnew.Size = New System.Drawing.Size(75, FGLIST_PayAddr1)
        Me.cmdAddnew.TabIndex = 0
        Me.cmdAddnew.TabStop = False
        Me.cmdAddnew.Text = "&A新增"
        Me.cmdAddnew.UseVisualStyleBackColor = False
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Controls.Add(Me.pag3)
        Me.TabPage.Controls.Add(Me.pag4)
        Me.TabPage.Controls.Add(Me.pag5)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 14.25!)
        Me.TabPage.Location = New System.Drawing.Point(3, 3)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(860, 696)
        Me.TabPage.TabIndex = 2
        Me.TabPage.TabsCanFocus = False
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = CType(4, C1.Win.C1Command.TabStyleEnum)
        Me.TabPage.VisualStyleBase = CType(FGLIST_IsuDate, C1.Win.C1Command.VisualStyle)
        '
        'pag1
        '
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.txtUpdDate)
        Me.pag1.Controls.Add(Me.txtFileDate)
        Me.pag1.Controls.Add(Me.lbl07)
        Me.pag1.Controls.Add(Me.lbl06)
        Me.pag1.Controls.Add(Me.txtRemark)
        Me.pag1.Controls.Add(Me.lblRemark)
        Me.pag1.Controls.Add(Me.txtFax)
        Me.pag1.Controls.Add(Me.txtTEL2)
        Me.pag1.Controls.Add(Me.txtContact)
        Me.pag1.Controls.Add(Me.lblFieldLabel08)
        Me.pag1.Controls.Add(Me.lblFax)
        Me.pag1.Controls.Add(Me.txtMobile)
        Me.pag1.Controls.Add(Me.txtFmComID)
        Me.pag1.Controls.Add(Me.lblFieldLabel43)
        Me.pag1.Controls.Add(Me.lblCell)
        Me.pag1.Controls.Add(Me.txtCustSex)
        Me.pag1.Controls.Add(Me.lblFieldLabel02)
        Me.pag1.Controls.Add(Me.txtCustSName)
        Me.pag1.Controls.Add(Me.lblFieldLabel12)
        Me.pag1.Controls.Add(Me.txtCustMark)
        Me.pag1.Controls.Add(Me.lblFieldLabel11)
        Me.pag1.Controls.Add(Me.txtTEL1)
        Me.pag1.Controls.Add(Me.lblTEL2)
        Me.pag1.Controls.Add(Me.lblTEL1)
        Me.pag1.Controls.Add(Me.txtBirthDate)
        Me.pag1.Controls.Add(Me.txtGoodThru)
        Me.pag1.Controls.Add(Me.lblFieldLabel07)
        Me.pag1.Controls.Add(Me.lblFieldLabel06)
        Me.pag1.Controls.Add(Me.txtCustName)
        Me.pag1.Controls.Add(Me.txtCustNO)
        Me.pag1.Controls.Add(Me.lblFieldLabel01)
        Me.pag1.Controls.Add(Me.lblFieldLabel)
        Me.pag1.Controls.Add(Me.txtFirstDate)
        Me.pag1.Controls.Add(Me.txtIsuDate)
        Me.pag1.Controls.Add(Me.lblFieldLabel05)
        Me.pag1.Controls.Add(Me.lblFieldLabel04)
        Me.pag1.Controls.Add(Me.tabItem)
        Me.pag1.Location = New System.Drawing.Point(1, FGLIST_BankID)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(858, 660)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "資料視窗"
        '
        'txtUpdDate
        '
        Me.txtUpdDate.Location = New System.Drawing.Point(377, 203)
        Me.txtUpdDate.Name = "txtUpdDate"
        Me.txtUpdDate.Size = New System.Drawing.Size(191, FGLIST_Dept)
        Me.txtUpdDate.TabIndex = 124
        '
        'txtFileDate
        '
        Me.txtFileDate.Location = New System.Drawing.Point(90, 203)
        Me.txtFileDate.Name = "txtFileDate"
        Me.txtFileDate.Size = New System.Drawing.Size(191, FGLIST_Dept)
        Me.txtFileDate.TabIndex = 123
        '
        'lbl07
        '
        Me.lbl07.AutoSize = True
        Me.lbl07.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl07.Location = New System.Drawing.Point(289, 208)
        Me.lbl07.Name = "lbl07"
        Me.lbl07.Size = New System.Drawing.Size(85, FGLIST_PointValidDate)
        Me.lbl07.TabIndex = 122
        Me.lbl07.Text = "修改日期:"
        '
        'lbl06
        '
        Me.lbl06.AutoSize = True
        Me.lbl06.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl06.Location = New System.Drawing.Point(8, 208)
        Me.lbl06.Name = "lbl06"
        Me.lbl06.Size = New System.Drawing.Size(85, FGLIST_PointValidDate)
        Me.lbl06.TabIndex = 121
        Me.lbl06.Text = "建檔日期:"
        '
        'txtRemark
        '
        Me.txtRemark.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark.Location = New System.Drawing.Point(92, 167)
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.Size = New System.Drawing.Size(423, FGLIST_BNo)
        Me.txtRemark.TabIndex = FGLIST_GoodThru
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblRemark.Location = New System.Drawing.Point(FGLIST_Fax, 172)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblRemark.TabIndex = 119
        Me.lblRemark.Text = "備註說明:"
        '
        'txtFax
        '
        Me.txtFax.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtFax.Location = New System.Drawing.Point(541, 96)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(146, FGLIST_BNo)
        Me.txtFax.TabIndex = FGLIST_Fax
        '
        'txtTEL2
        '
        Me.txtTEL2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTEL2.Location = New System.Drawing.Point(325, 96)
        Me.txtTEL2.Name = "txtTEL2"
        Me.txtTEL2.Size = New System.Drawing.Size(165, FGLIST_BNo)
        Me.txtTEL2.TabIndex = 9
        '
        'txtContact
        '
        Me.txtContact.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtContact.Location = New System.Drawing.Point(325, 131)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtContact.TabIndex = FGLIST_FirstDate
        '
        'lblFieldLabel08
        '
        Me.lblFieldLabel08.AutoSize = True
        Me.lblFieldLabel08.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel08.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel08.Location = New System.Drawing.Point(261, 137)
        Me.lblFieldLabel08.Name = "lblFieldLabel08"
        Me.lblFieldLabel08.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel08.TabIndex = 116
        Me.lblFieldLabel08.Text = "聯絡人:"
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFax.ForeColor = System.Drawing.Color.Black
        Me.lblFax.Location = New System.Drawing.Point(495, 101)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblFax.TabIndex = 114
        Me.lblFax.Text = "傳真:"
        '
        'txtMobile
        '
        Me.txtMobile.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtMobile.Location = New System.Drawing.Point(91, 131)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(164, FGLIST_BNo)
        Me.txtMobile.TabIndex = FGLIST_IsuDate
        '
        'txtFmComID
        '
        Me.txtFmComID.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtFmComID.Location = New System.Drawing.Point(727, 205)
        Me.txtFmComID.Name = "txtFmComID"
        Me.txtFmComID.Size = New System.Drawing.Size(110, FGLIST_BNo)
        Me.txtFmComID.TabIndex = FGLIST_BillAddr1
        '
        'lblFieldLabel43
        '
        Me.lblFieldLabel43.AutoSize = True
        Me.lblFieldLabel43.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel43.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel43.Location = New System.Drawing.Point(637, 211)
        Me.lblFieldLabel43.Name = "lblFieldLabel43"
        Me.lblFieldLabel43.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel43.TabIndex = 70
        Me.lblFieldLabel43.Text = "來源店別:"
        '
        'lblCell
        '
        Me.lblCell.AutoSize = True
        Me.lblCell.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblCell.ForeColor = System.Drawing.Color.Black
        Me.lblCell.Location = New System.Drawing.Point(FGLIST_PayAddr1, 137)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblCell.TabIndex = FKEY
        Me.lblCell.Text = "手機:"
        '
        'txtCustSex
        '
        Me.txtCustSex.BackColor = System.Drawing.Color.White
        Me.txtCustSex.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustSex.Location = New System.Drawing.Point(569, FGLIST_RecvAmt)
        Me.txtCustSex.Name = "txtCustSex"
        Me.txtCustSex.Size = New System.Drawing.Size(FGLIST_PayAddr1, FGLIST_BNo)
        Me.txtCustSex.TabIndex = 3
        '
        'lblFieldLabel02
        '
        Me.lblFieldLabel02.AutoSize = True
        Me.lblFieldLabel02.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel02.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel02.Location = New System.Drawing.Point(522, FGLIST_Contact)
        Me.lblFieldLabel02.Name = "lblFieldLabel02"
        Me.lblFieldLabel02.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblFieldLabel02.TabIndex = 108
        Me.lblFieldLabel02.Text = "性別:"
        '
        'txtCustSName
        '
        Me.txtCustSName.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustSName.Location = New System.Drawing.Point(541, 131)
        Me.txtCustSName.Name = "txtCustSName"
        Me.txtCustSName.Size = New System.Drawing.Size(73, FGLIST_BNo)
        Me.txtCustSName.TabIndex = FGLIST_TotalAmt
        '
        'lblFieldLabel12
        '
        Me.lblFieldLabel12.AutoSize = True
        Me.lblFieldLabel12.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel12.Location = New System.Drawing.Point(457, 137)
        Me.lblFieldLabel12.Name = "lblFieldLabel12"
        Me.lblFieldLabel12.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel12.TabIndex = 101
        Me.lblFieldLabel12.Text = "客戶簡稱:"
        '
        'txtCustMark
        '
        Me.txtCustMark.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustMark.Location = New System.Drawing.Point(640, 167)
        Me.txtCustMark.Name = "txtCustMark"
        Me.txtCustMark.Size = New System.Drawing.Size(74, FGLIST_BNo)
        Me.txtCustMark.TabIndex = FGLIST_LastDate
        '
        'lblFieldLabel11
        '
        Me.lblFieldLabel11.AutoSize = True
        Me.lblFieldLabel11.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel11.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel11.Location = New System.Drawing.Point(574, 173)
        Me.lblFieldLabel11.Name = "lblFieldLabel11"
        Me.lblFieldLabel11.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel11.TabIndex = 100
        Me.lblFieldLabel11.Text = "客戶別:"
        '
        'txtTEL1
        '
        Me.txtTEL1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTEL1.Location = New System.Drawing.Point(92, 96)
        Me.txtTEL1.Name = "txtTEL1"
        Me.txtTEL1.Size = New System.Drawing.Size(165, FGLIST_BNo)
        Me.txtTEL1.TabIndex = 8
        '
        'lblTEL2
        '
        Me.lblTEL2.AutoSize = True
        Me.lblTEL2.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblTEL2.ForeColor = System.Drawing.Color.Black
        Me.lblTEL2.Location = New System.Drawing.Point(261, 101)
        Me.lblTEL2.Name = "lblTEL2"
        Me.lblTEL2.Size = New System.Drawing.Size(64, FGLIST_TPoint)
        Me.lblTEL2.TabIndex = 97
        Me.lblTEL2.Text = "電話(2):"
        '
        'lblTEL1
        '
        Me.lblTEL1.AutoSize = True
        Me.lblTEL1.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblTEL1.ForeColor = System.Drawing.Color.Black
        Me.lblTEL1.Location = New System.Drawing.Point(FGLIST_BillAddr2, 100)
        Me.lblTEL1.Name = "lblTEL1"
        Me.lblTEL1.Size = New System.Drawing.Size(64, FGLIST_TPoint)
        Me.lblTEL1.TabIndex = 96
        Me.lblTEL1.Text = "電話(1):"
        '
        'txtBirthDate
        '
        Me.txtBirthDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthDate.Location = New System.Drawing.Point(684, FGLIST_CreditAmt)
        Me.txtBirthDate.Name = "txtBirthDate"
        Me.txtBirthDate.Size = New System.Drawing.Size(122, FGLIST_BNo)
        Me.txtBirthDate.TabIndex = 4
        '
        'txtGoodThru
        '
        Me.txtGoodThru.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtGoodThru.Location = New System.Drawing.Point(541, 62)
        Me.txtGoodThru.Name = "txtGoodThru"
        Me.txtGoodThru.Size = New System.Drawing.Size(118, FGLIST_BNo)
        Me.txtGoodThru.TabIndex = 7
        '
        'lblFieldLabel07
        '
        Me.lblFieldLabel07.AutoSize = True
        Me.lblFieldLabel07.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel07.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel07.Location = New System.Drawing.Point(637, FGLIST_BNo)
        Me.lblFieldLabel07.Name = "lblFieldLabel07"
        Me.lblFieldLabel07.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblFieldLabel07.TabIndex = 93
        Me.lblFieldLabel07.Text = "生日:"
        '
        'lblFieldLabel06
        '
        Me.lblFieldLabel06.AutoSize = True
        Me.lblFieldLabel06.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel06.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel06.Location = New System.Drawing.Point(457, 68)
        Me.lblFieldLabel06.Name = "lblFieldLabel06"
        Me.lblFieldLabel06.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel06.TabIndex = 92
        Me.lblFieldLabel06.Text = "有效期限:"
        '
        'txtCustName
        '
        Me.txtCustName.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustName.Location = New System.Drawing.Point(292, FGLIST_PreAmt)
        Me.txtCustName.Name = "txtCustName"
        Me.txtCustName.Size = New System.Drawing.Size(198, FGLIST_BNo)
        Me.txtCustName.TabIndex = 2
        '
        'txtCustNO
        '
        Me.txtCustNO.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustNO.Location = New System.Drawing.Point(92, FGLIST_PreAmt)
        Me.txtCustNO.Name = "txtCustNO"
        Me.txtCustNO.Size = New System.Drawing.Size(114, FGLIST_BNo)
        Me.txtCustNO.TabIndex = 1
        '
        'lblFieldLabel01
        '
        Me.lblFieldLabel01.AutoSize = True
        Me.lblFieldLabel01.Font = New System.Drawing.Font("新細明體", 12.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblFieldLabel01.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel01.Location = New System.Drawing.Point(212, FGLIST_Dept)
        Me.lblFieldLabel01.Name = "lblFieldLabel01"
        Me.lblFieldLabel01.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel01.TabIndex = 91
        Me.lblFieldLabel01.Text = "客戶名稱:"
        '
        'lblFieldLabel
        '
        Me.lblFieldLabel.AutoSize = True
        Me.lblFieldLabel.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel.Location = New System.Drawing.Point(FGLIST_Fax, FGLIST_Contact)
        Me.lblFieldLabel.Name = "lblFieldLabel"
        Me.lblFieldLabel.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel.TabIndex = 90
        Me.lblFieldLabel.Text = "客戶編號:"
        '
        'txtFirstDate
        '
        Me.txtFirstDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtFirstDate.Location = New System.Drawing.Point(313, 61)
        Me.txtFirstDate.Name = "txtFirstDate"
        Me.txtFirstDate.Size = New System.Drawing.Size(126, FGLIST_BNo)
        Me.txtFirstDate.TabIndex = 6
        '
        'txtIsuDate
        '
        Me.txtIsuDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtIsuDate.Location = New System.Drawing.Point(92, 61)
        Me.txtIsuDate.Name = "txtIsuDate"
        Me.txtIsuDate.Size = New System.Drawing.Size(135, FGLIST_BNo)
        Me.txtIsuDate.TabIndex = 5
        '
        'lblFieldLabel05
        '
        Me.lblFieldLabel05.AutoSize = True
        Me.lblFieldLabel05.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel05.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel05.Location = New System.Drawing.Point(233, 67)
        Me.lblFieldLabel05.Name = "lblFieldLabel05"
        Me.lblFieldLabel05.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel05.TabIndex = 88
        Me.lblFieldLabel05.Text = "啟用日期:"
        '
        'lblFieldLabel04
        '
        Me.lblFieldLabel04.AutoSize = True
        Me.lblFieldLabel04.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel04.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel04.Location = New System.Drawing.Point(FGLIST_IsuDate, 66)
        Me.lblFieldLabel04.Name = "lblFieldLabel04"
        Me.lblFieldLabel04.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel04.TabIndex = 86
        Me.lblFieldLabel04.Text = "發卡日期:"
        '
        'tabItem
        '
        Me.tabItem.BackColor = System.Drawing.Color.Gainsboro
        Me.tabItem.Controls.Add(Me.pagItem1)
        Me.tabItem.Controls.Add(Me.pagItem2)
        Me.tabItem.Controls.Add(Me.pagItem3)
        Me.tabItem.Controls.Add(Me.pagItem4)
        Me.tabItem.Controls.Add(Me.pagItem5)
        Me.tabItem.Font = New System.Drawing.Font("Tahoma", 13.75!)
        Me.tabItem.Location = New System.Drawing.Point(3, 249)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.Size = New System.Drawing.Size(853, 370)
        Me.tabItem.TabIndex = FGLIST_PayTermCode
        Me.tabItem.TabsSpacing = 1
        Me.tabItem.TabStyle = CType(4, C1.Win.C1Command.TabStyleEnum)
        Me.tabItem.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.tabItem.VisualStyleBase = CType(FGLIST_IsuDate, C1.Win.C1Command.VisualStyle)
        '
        'pagItem1
        '
        Me.pagItem1.CaptionText = "TabPage1"
        Me.pagItem1.Controls.Add(Me.txtIDNo)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel03)
        Me.pagItem1.Controls.Add(Me.txtPreAmt)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel09)
        Me.pagItem1.Controls.Add(Me.txtTBonusAmt)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel10)
        Me.pagItem1.Controls.Add(Me.txtRNo)
        Me.pagItem1.Controls.Add(Me.txtPayee)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel32)
        Me.pagItem1.Controls.Add(Me.txtCSales)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel31)
        Me.pagItem1.Controls.Add(Me.txtPrincipal)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel30)
        Me.pagItem1.Controls.Add(Me.txtBankName)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel29)
        Me.pagItem1.Controls.Add(Me.txtBankID)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel28)
        Me.pagItem1.Controls.Add(Me.txtInvType)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel27)
        Me.pagItem1.Controls.Add(Me.txtPayTermCode)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel26)
        Me.pagItem1.Controls.Add(Me.txtPayType)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel25)
        Me.pagItem1.Controls.Add(Me.TextBox8)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel24)
        Me.pagItem1.Controls.Add(Me.txtPayDate)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel23)
        Me.pagItem1.Controls.Add(Me.txtInvAddr2)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel22)
        Me.pagItem1.Controls.Add(Me.txtInvAddr1)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel21)
        Me.pagItem1.Controls.Add(Me.txtPayAddr2)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel20)
        Me.pagItem1.Controls.Add(Me.txtPayAddr1)
        Me.pagItem1.Controls.Add(Me.lblFieldLabel19)
        Me.pagItem1.Location = New System.Drawing.Point(1, FGLIST_ReIsuDate)
        Me.pagItem1.Name = "pagItem1"
        Me.pagItem1.Size = New System.Drawing.Size(851, 335)
        Me.pagItem1.TabIndex = 0
        Me.pagItem1.Text = "不用的欄位"
        '
        'txtIDNo
        '
        Me.txtIDNo.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtIDNo.Location = New System.Drawing.Point(473, 190)
        Me.txtIDNo.Name = "txtIDNo"
        Me.txtIDNo.Size = New System.Drawing.Size(126, FGLIST_BNo)
        Me.txtIDNo.TabIndex = 138
        '
        'lblFieldLabel03
        '
        Me.lblFieldLabel03.AutoSize = True
        Me.lblFieldLabel03.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel03.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel03.Location = New System.Drawing.Point(409, 196)
        Me.lblFieldLabel03.Name = "lblFieldLabel03"
        Me.lblFieldLabel03.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel03.TabIndex = 143
        Me.lblFieldLabel03.Text = "身份證:"
        '
        'txtPreAmt
        '
        Me.txtPreAmt.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPreAmt.Location = New System.Drawing.Point(125, 190)
        Me.txtPreAmt.Name = "txtPreAmt"
        Me.txtPreAmt.Size = New System.Drawing.Size(67, FGLIST_BNo)
        Me.txtPreAmt.TabIndex = 139
        '
        'lblFieldLabel09
        '
        Me.lblFieldLabel09.AutoSize = True
        Me.lblFieldLabel09.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel09.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel09.Location = New System.Drawing.Point(62, 197)
        Me.lblFieldLabel09.Name = "lblFieldLabel09"
        Me.lblFieldLabel09.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel09.TabIndex = 142
        Me.lblFieldLabel09.Text = "預收款:"
        '
        'txtTBonusAmt
        '
        Me.txtTBonusAmt.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTBonusAmt.Location = New System.Drawing.Point(289, 191)
        Me.txtTBonusAmt.Name = "txtTBonusAmt"
        Me.txtTBonusAmt.Size = New System.Drawing.Size(87, FGLIST_BNo)
        Me.txtTBonusAmt.TabIndex = 140
        '
        'lblFieldLabel10
        '
        Me.lblFieldLabel10.AutoSize = True
        Me.lblFieldLabel10.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel10.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel10.Location = New System.Drawing.Point(209, 196)
        Me.lblFieldLabel10.Name = "lblFieldLabel10"
        Me.lblFieldLabel10.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel10.TabIndex = 141
        Me.lblFieldLabel10.Text = "累積紅利:"
        '
        'txtRNo
        '
        Me.txtRNo.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRNo.Location = New System.Drawing.Point(68, 266)
        Me.txtRNo.Name = "txtRNo"
        Me.txtRNo.Size = New System.Drawing.Size(FGLIST_CustMark, FGLIST_BNo)
        Me.txtRNo.TabIndex = 137
        '
        'txtPayee
        '
        Me.txtPayee.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayee.Location = New System.Drawing.Point(609, 266)
        Me.txtPayee.Name = "txtPayee"
        Me.txtPayee.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtPayee.TabIndex = 135
        '
        'lblFieldLabel32
        '
        Me.lblFieldLabel32.AutoSize = True
        Me.lblFieldLabel32.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel32.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel32.Location = New System.Drawing.Point(546, 270)
        Me.lblFieldLabel32.Name = "lblFieldLabel32"
        Me.lblFieldLabel32.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel32.TabIndex = 136
        Me.lblFieldLabel32.Text = "收款員:"
        '
        'txtCSales
        '
        Me.txtCSales.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCSales.Location = New System.Drawing.Point(403, 267)
        Me.txtCSales.Name = "txtCSales"
        Me.txtCSales.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtCSales.TabIndex = 133
        '
        'lblFieldLabel31
        '
        Me.lblFieldLabel31.AutoSize = True
        Me.lblFieldLabel31.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel31.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel31.Location = New System.Drawing.Point(340, 271)
        Me.lblFieldLabel31.Name = "lblFieldLabel31"
        Me.lblFieldLabel31.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel31.TabIndex = 134
        Me.lblFieldLabel31.Text = "業務員:"
        '
        'txtPrincipal
        '
        Me.txtPrincipal.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPrincipal.Location = New System.Drawing.Point(189, 266)
        Me.txtPrincipal.Name = "txtPrincipal"
        Me.txtPrincipal.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtPrincipal.TabIndex = 131
        '
        'lblFieldLabel30
        '
        Me.lblFieldLabel30.AutoSize = True
        Me.lblFieldLabel30.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel30.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel30.Location = New System.Drawing.Point(125, 270)
        Me.lblFieldLabel30.Name = "lblFieldLabel30"
        Me.lblFieldLabel30.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel30.TabIndex = 132
        Me.lblFieldLabel30.Text = "負責人:"
        '
        'txtBankName
        '
        Me.txtBankName.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBankName.Location = New System.Drawing.Point(545, 225)
        Me.txtBankName.Name = "txtBankName"
        Me.txtBankName.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtBankName.TabIndex = 129
        '
        'lblFieldLabel29
        '
        Me.lblFieldLabel29.AutoSize = True
        Me.lblFieldLabel29.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel29.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel29.Location = New System.Drawing.Point(464, 230)
        Me.lblFieldLabel29.Name = "lblFieldLabel29"
        Me.lblFieldLabel29.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel29.TabIndex = 130
        Me.lblFieldLabel29.Text = "往來銀行:"
        '
        'txtBankID
        '
        Me.txtBankID.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBankID.Location = New System.Drawing.Point(126, 225)
        Me.txtBankID.Name = "txtBankID"
        Me.txtBankID.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtBankID.TabIndex = 127
        '
        'lblFieldLabel28
        '
        Me.lblFieldLabel28.AutoSize = True
        Me.lblFieldLabel28.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel28.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel28.Location = New System.Drawing.Point(FGLIST_PayAddr2, 230)
        Me.lblFieldLabel28.Name = "lblFieldLabel28"
        Me.lblFieldLabel28.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel28.TabIndex = 128
        Me.lblFieldLabel28.Text = "銀行帳號:"
        '
        'txtInvType
        '
        Me.txtInvType.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.txtInvType.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtInvType.Location = New System.Drawing.Point(546, 145)
        Me.txtInvType.Name = "txtInvType"
        Me.txtInvType.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtInvType.TabIndex = 125
        '
        'lblFieldLabel27
        '
        Me.lblFieldLabel27.AutoSize = True
        Me.lblFieldLabel27.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel27.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel27.Location = New System.Drawing.Point(464, 149)
        Me.lblFieldLabel27.Name = "lblFieldLabel27"
        Me.lblFieldLabel27.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel27.TabIndex = 126
        Me.lblFieldLabel27.Text = "發票聯式:"
        '
        'txtPayTermCode
        '
        Me.txtPayTermCode.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.txtPayTermCode.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayTermCode.Location = New System.Drawing.Point(338, 146)
        Me.txtPayTermCode.Name = "txtPayTermCode"
        Me.txtPayTermCode.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtPayTermCode.TabIndex = 123
        '
        'lblFieldLabel26
        '
        Me.lblFieldLabel26.AutoSize = True
        Me.lblFieldLabel26.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel26.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel26.Location = New System.Drawing.Point(257, 151)
        Me.lblFieldLabel26.Name = "lblFieldLabel26"
        Me.lblFieldLabel26.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel26.TabIndex = 124
        Me.lblFieldLabel26.Text = "付款條件:"
        '
        'txtPayType
        '
        Me.txtPayType.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.txtPayType.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayType.Location = New System.Drawing.Point(126, 147)
        Me.txtPayType.Name = "txtPayType"
        Me.txtPayType.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtPayType.TabIndex = 121
        '
        'lblFieldLabel25
        '
        Me.lblFieldLabel25.AutoSize = True
        Me.lblFieldLabel25.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel25.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel25.Location = New System.Drawing.Point(FGLIST_PayAddr2, 152)
        Me.lblFieldLabel25.Name = "lblFieldLabel25"
        Me.lblFieldLabel25.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel25.TabIndex = 122
        Me.lblFieldLabel25.Text = "付款方式:"
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.TextBox8.Location = New System.Drawing.Point(546, 105)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.TextBox8.TabIndex = 119
        '
        'lblFieldLabel24
        '
        Me.lblFieldLabel24.AutoSize = True
        Me.lblFieldLabel24.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel24.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel24.Location = New System.Drawing.Point(431, 110)
        Me.lblFieldLabel24.Name = "lblFieldLabel24"
        Me.lblFieldLabel24.Size = New System.Drawing.Size(114, FGLIST_TPoint)
        Me.lblFieldLabel24.TabIndex = 120
        Me.lblFieldLabel24.Text = "首次往來日期:"
        '
        'txtPayDate
        '
        Me.txtPayDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayDate.Location = New System.Drawing.Point(126, 104)
        Me.txtPayDate.Name = "txtPayDate"
        Me.txtPayDate.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtPayDate.TabIndex = 117
        '
        'lblFieldLabel23
        '
        Me.lblFieldLabel23.AutoSize = True
        Me.lblFieldLabel23.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel23.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel23.Location = New System.Drawing.Point(FGLIST_PayAddr2, 110)
        Me.lblFieldLabel23.Name = "lblFieldLabel23"
        Me.lblFieldLabel23.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel23.TabIndex = 118
        Me.lblFieldLabel23.Text = "收款日期:"
        '
        'txtInvAddr2
        '
        Me.txtInvAddr2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtInvAddr2.Location = New System.Drawing.Point(546, 62)
        Me.txtInvAddr2.Name = "txtInvAddr2"
        Me.txtInvAddr2.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtInvAddr2.TabIndex = 99
        '
        'lblFieldLabel22
        '
        Me.lblFieldLabel22.AutoSize = True
        Me.lblFieldLabel22.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel22.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel22.Location = New System.Drawing.Point(426, 67)
        Me.lblFieldLabel22.Name = "lblFieldLabel22"
        Me.lblFieldLabel22.Size = New System.Drawing.Size(119, FGLIST_TPoint)
        Me.lblFieldLabel22.TabIndex = 100
        Me.lblFieldLabel22.Text = "發票地址-門牌:"
        '
        'txtInvAddr1
        '
        Me.txtInvAddr1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtInvAddr1.Location = New System.Drawing.Point(126, 61)
        Me.txtInvAddr1.Name = "txtInvAddr1"
        Me.txtInvAddr1.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtInvAddr1.TabIndex = 97
        '
        'lblFieldLabel21
        '
        Me.lblFieldLabel21.AutoSize = True
        Me.lblFieldLabel21.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel21.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel21.Location = New System.Drawing.Point(7, 67)
        Me.lblFieldLabel21.Name = "lblFieldLabel21"
        Me.lblFieldLabel21.Size = New System.Drawing.Size(119, FGLIST_TPoint)
        Me.lblFieldLabel21.TabIndex = 98
        Me.lblFieldLabel21.Text = "發票地址-縣市:"
        '
        'txtPayAddr2
        '
        Me.txtPayAddr2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayAddr2.Location = New System.Drawing.Point(546, FGLIST_RecvAmt)
        Me.txtPayAddr2.Name = "txtPayAddr2"
        Me.txtPayAddr2.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtPayAddr2.TabIndex = 95
        '
        'lblFieldLabel20
        '
        Me.lblFieldLabel20.AutoSize = True
        Me.lblFieldLabel20.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel20.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel20.Location = New System.Drawing.Point(427, FGLIST_Contact)
        Me.lblFieldLabel20.Name = "lblFieldLabel20"
        Me.lblFieldLabel20.Size = New System.Drawing.Size(119, FGLIST_TPoint)
        Me.lblFieldLabel20.TabIndex = 96
        Me.lblFieldLabel20.Text = "收款地址-門牌:"
        '
        'txtPayAddr1
        '
        Me.txtPayAddr1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPayAddr1.Location = New System.Drawing.Point(127, FGLIST_RecvAmt)
        Me.txtPayAddr1.Name = "txtPayAddr1"
        Me.txtPayAddr1.Size = New System.Drawing.Size(296, FGLIST_BNo)
        Me.txtPayAddr1.TabIndex = 91
        '
        'lblFieldLabel19
        '
        Me.lblFieldLabel19.AutoSize = True
        Me.lblFieldLabel19.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel19.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel19.Location = New System.Drawing.Point(8, FGLIST_Contact)
        Me.lblFieldLabel19.Name = "lblFieldLabel19"
        Me.lblFieldLabel19.Size = New System.Drawing.Size(119, FGLIST_TPoint)
        Me.lblFieldLabel19.TabIndex = 92
        Me.lblFieldLabel19.Text = "收款地址-縣市:"
        '
        'pagItem2
        '
        Me.pagItem2.CaptionText = "地址"
        Me.pagItem2.Controls.Add(Me.txtRemark1)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel42)
        Me.pagItem2.Controls.Add(Me.txtDiscRate)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel41)
        Me.pagItem2.Controls.Add(Me.txtBNo)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel40)
        Me.pagItem2.Controls.Add(Me.txtDept)
        Me.pagItem2.Controls.Add(Me.txtWWW)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel39)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel38)
        Me.pagItem2.Controls.Add(Me.txtTitle)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel37)
        Me.pagItem2.Controls.Add(Me.txtEMail)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel36)
        Me.pagItem2.Controls.Add(Me.txtBillAddr2)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel35)
        Me.pagItem2.Controls.Add(Me.txtZip)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel33)
        Me.pagItem2.Controls.Add(Me.txtBillAddr1)
        Me.pagItem2.Controls.Add(Me.lblFieldLabel34)
        Me.pagItem2.Location = New System.Drawing.Point(1, FGLIST_ReIsuDate)
        Me.pagItem2.Name = "pagItem2"
        Me.pagItem2.Size = New System.Drawing.Size(851, 335)
        Me.pagItem2.TabIndex = 1
        Me.pagItem2.Text = "地址&1"
        '
        'txtRemark1
        '
        Me.txtRemark1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark1.Location = New System.Drawing.Point(159, 284)
        Me.txtRemark1.Name = "txtRemark1"
        Me.txtRemark1.Size = New System.Drawing.Size(431, FGLIST_BNo)
        Me.txtRemark1.TabIndex = FGLIST_Zip
        '
        'lblFieldLabel42
        '
        Me.lblFieldLabel42.AutoSize = True
        Me.lblFieldLabel42.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel42.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel42.Location = New System.Drawing.Point(96, 290)
        Me.lblFieldLabel42.Name = "lblFieldLabel42"
        Me.lblFieldLabel42.Size = New System.Drawing.Size(62, FGLIST_TPoint)
        Me.lblFieldLabel42.TabIndex = 136
        Me.lblFieldLabel42.Text = "備  註1:"
        '
        'txtDiscRate
        '
        Me.txtDiscRate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtDiscRate.Location = New System.Drawing.Point(160, 219)
        Me.txtDiscRate.Name = "txtDiscRate"
        Me.txtDiscRate.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtDiscRate.TabIndex = FGLIST_PreAmt
        '
        'lblFieldLabel41
        '
        Me.lblFieldLabel41.AutoSize = True
        Me.lblFieldLabel41.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel41.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel41.Location = New System.Drawing.Point(98, 225)
        Me.lblFieldLabel41.Name = "lblFieldLabel41"
        Me.lblFieldLabel41.Size = New System.Drawing.Size(63, FGLIST_TPoint)
        Me.lblFieldLabel41.TabIndex = 134
        Me.lblFieldLabel41.Text = "折扣率:"
        '
        'txtBNo
        '
        Me.txtBNo.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBNo.Location = New System.Drawing.Point(159, 176)
        Me.txtBNo.Name = "txtBNo"
        Me.txtBNo.Size = New System.Drawing.Size(144, FGLIST_BNo)
        Me.txtBNo.TabIndex = FGLIST_RecvAmt
        '
        'lblFieldLabel40
        '
        Me.lblFieldLabel40.AutoSize = True
        Me.lblFieldLabel40.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel40.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel40.Location = New System.Drawing.Point(80, 182)
        Me.lblFieldLabel40.Name = "lblFieldLabel40"
        Me.lblFieldLabel40.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel40.TabIndex = 132
        Me.lblFieldLabel40.Text = "統一編號:"
        '
        'txtDept
        '
        Me.txtDept.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtDept.Location = New System.Drawing.Point(373, 176)
        Me.txtDept.Name = "txtDept"
        Me.txtDept.Size = New System.Drawing.Size(217, FGLIST_BNo)
        Me.txtDept.TabIndex = FGLIST_CreditAmt
        '
        'txtWWW
        '
        Me.txtWWW.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtWWW.Location = New System.Drawing.Point(159, 135)
        Me.txtWWW.Name = "txtWWW"
        Me.txtWWW.Size = New System.Drawing.Size(430, FGLIST_BNo)
        Me.txtWWW.TabIndex = FGLIST_BonusAmtValidDate
        '
        'lblFieldLabel39
        '
        Me.lblFieldLabel39.AutoSize = True
        Me.lblFieldLabel39.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel39.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel39.Location = New System.Drawing.Point(321, 182)
        Me.lblFieldLabel39.Name = "lblFieldLabel39"
        Me.lblFieldLabel39.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblFieldLabel39.TabIndex = 130
        Me.lblFieldLabel39.Text = "單位:"
        '
        'lblFieldLabel38
        '
        Me.lblFieldLabel38.AutoSize = True
        Me.lblFieldLabel38.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel38.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel38.Location = New System.Drawing.Point(90, 140)
        Me.lblFieldLabel38.Name = "lblFieldLabel38"
        Me.lblFieldLabel38.Size = New System.Drawing.Size(70, FGLIST_TPoint)
        Me.lblFieldLabel38.TabIndex = 128
        Me.lblFieldLabel38.Text = "網址http:"
        '
        'txtTitle
        '
        Me.txtTitle.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTitle.Location = New System.Drawing.Point(672, 176)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(84, FGLIST_BNo)
        Me.txtTitle.TabIndex = FGLIST_TBonusAmt
        '
        'lblFieldLabel37
        '
        Me.lblFieldLabel37.AutoSize = True
        Me.lblFieldLabel37.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel37.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel37.Location = New System.Drawing.Point(620, 182)
        Me.lblFieldLabel37.Name = "lblFieldLabel37"
        Me.lblFieldLabel37.Size = New System.Drawing.Size(FGLIST_InvAddr1, FGLIST_TPoint)
        Me.lblFieldLabel37.TabIndex = 126
        Me.lblFieldLabel37.Text = "職稱:"
        '
        'txtEMail
        '
        Me.txtEMail.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtEMail.Location = New System.Drawing.Point(159, 96)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(430, FGLIST_BNo)
        Me.txtEMail.TabIndex = FGLIST_BonusAmt
        '
        'lblFieldLabel36
        '
        Me.lblFieldLabel36.AutoSize = True
        Me.lblFieldLabel36.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel36.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel36.Location = New System.Drawing.Point(76, 102)
        Me.lblFieldLabel36.Name = "lblFieldLabel36"
        Me.lblFieldLabel36.Size = New System.Drawing.Size(85, FGLIST_TPoint)
        Me.lblFieldLabel36.TabIndex = 124
        Me.lblFieldLabel36.Text = "EMail信箱:"
        '
        'txtBillAddr2
        '
        Me.txtBillAddr2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBillAddr2.Location = New System.Drawing.Point(159, FGLIST_FileDate)
        Me.txtBillAddr2.Name = "txtBillAddr2"
        Me.txtBillAddr2.Size = New System.Drawing.Size(641, FGLIST_BNo)
        Me.txtBillAddr2.TabIndex = FGLIST_PointValidDate
        '
        'lblFieldLabel35
        '
        Me.lblFieldLabel35.AutoSize = True
        Me.lblFieldLabel35.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel35.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel35.Location = New System.Drawing.Point(FGLIST_BNo, 62)
        Me.lblFieldLabel35.Name = "lblFieldLabel35"
        Me.lblFieldLabel35.Size = New System.Drawing.Size(132, FGLIST_TPoint)
        Me.lblFieldLabel35.TabIndex = 122
        Me.lblFieldLabel35.Text = "地址2(縣市鄉鎮):"
        '
        'txtZip
        '
        Me.txtZip.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtZip.Location = New System.Drawing.Point(160, FGLIST_PointValidDate)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(97, FGLIST_BNo)
        Me.txtZip.TabIndex = 16
        '
        'lblFieldLabel33
        '
        Me.lblFieldLabel33.AutoSize = True
        Me.lblFieldLabel33.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel33.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel33.Location = New System.Drawing.Point(79, FGLIST_PreAmt)
        Me.lblFieldLabel33.Name = "lblFieldLabel33"
        Me.lblFieldLabel33.Size = New System.Drawing.Size(80, FGLIST_TPoint)
        Me.lblFieldLabel33.TabIndex = 120
        Me.lblFieldLabel33.Text = "郵遞區號:"
        '
        'txtBillAddr1
        '
        Me.txtBillAddr1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBillAddr1.Location = New System.Drawing.Point(397, FGLIST_TPoint)
        Me.txtBillAddr1.Name = "txtBillAddr1"
        Me.txtBillAddr1.Size = New System.Drawing.Size(401, FGLIST_BNo)
        Me.txtBillAddr1.TabIndex = FGLIST_TPoint
        '
        'lblFieldLabel34
        '
        Me.lblFieldLabel34.AutoSize = True
        Me.lblFieldLabel34.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblFieldLabel34.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel34.Location = New System.Drawing.Point(266, FGLIST_RecvAmt)
        Me.lblFieldLabel34.Name = "lblFieldLabel34"
        Me.lblFieldLabel34.Size = New System.Drawing.Size(132, FGLIST_TPoint)
        Me.lblFieldLabel34.TabIndex = 94
        Me.lblFieldLabel34.Text = "地址1(縣市鄉鎮):"
        '
        'pagItem3
        '
        Me.pagItem3.Controls.Add(Me.txtPoint)
        Me.pagItem3.Controls.Add(Me.Label4)
        Me.pagItem3.Controls.Add(Me.txtPointValidDate)
        Me.pagItem3.Controls.Add(Me.Label3)
        Me.pagItem3.Controls.Add(Me.txtTPoint)
        Me.pagItem3.Controls.Add(Me.Label2)
        Me.pagItem3.Controls.Add(Me.txtTotalAmt)
        Me.pagItem3.Controls.Add(Me.Label1)
        Me.pagItem3.Location = New System.Drawing.Point(1, FGLIST_ReIsuDate)
        Me.pagItem3.Name = "pagItem3"
        Me.pagItem3.Size = New System.Drawing.Size(851, 335)
        Me.pagItem3.TabIndex = 2
        Me.pagItem3.Text = "交易資訊&2"
        '
        'txtPoint
        '
        Me.txtPoint.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPoint.Location = New System.Drawing.Point(188, 171)
        Me.txtPoint.Name = "txtPoint"
        Me.txtPoint.Size = New System.Drawing.Size(121, FGLIST_BNo)
        Me.txtPoint.TabIndex = 143
        Me.txtPoint.TabStop = False
        Me.txtPoint.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(84, 171)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, FGLIST_BillAddr1)
        Me.Label4.TabIndex = 144
        Me.Label4.Text = "新增點數:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'txtPointValidDate
        '
        Me.txtPointValidDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtPointValidDate.Location = New System.Drawing.Point(188, 127)
        Me.txtPointValidDate.Name = "txtPointValidDate"
        Me.txtPointValidDate.Size = New System.Drawing.Size(121, FGLIST_BNo)
        Me.txtPointValidDate.TabIndex = 141
        Me.txtPointValidDate.TabStop = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(67, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, FGLIST_BillAddr1)
        Me.Label3.TabIndex = 142
        Me.Label3.Text = "點數異動日期:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTPoint
        '
        Me.txtTPoint.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTPoint.Location = New System.Drawing.Point(188, 82)
        Me.txtTPoint.Name = "txtTPoint"
        Me.txtTPoint.Size = New System.Drawing.Size(79, FGLIST_BNo)
        Me.txtTPoint.TabIndex = 139
        Me.txtTPoint.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(84, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, FGLIST_BillAddr1)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "累積點數:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTotalAmt.Location = New System.Drawing.Point(188, FGLIST_BankName)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.Size = New System.Drawing.Size(79, FGLIST_BNo)
        Me.txtTotalAmt.TabIndex = 137
        Me.txtTotalAmt.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(84, FGLIST_BankName)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, FGLIST_BillAddr1)
        Me.Label1.TabIndex = 138
        Me.Label1.Text = "累積消費:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pagItem4
        '
        Me.pagItem4.Controls.Add(Me.cmdPrintCheck)
        Me.pagItem4.Controls.Add(Me.cmdPrintList)
        Me.pagItem4.Controls.Add(Me.lblCheckTotal)
        Me.pagItem4.Controls.Add(Me.fgOrderI)
        Me.pagItem4.Controls.Add(Me.fgCheck)
        Me.pagItem4.Location = New System.Drawing.Point(1, FGLIST_ReIsuDate)
        Me.pagItem4.Name = "pagItem4"
        Me.pagItem4.Size = New System.Drawing.Size(851, 335)
        Me.pagItem4.TabIndex = 3
        Me.pagItem4.Text = "交易紀錄&3"
        '
        'cmdPrintCheck
        '
        Me.cmdPrintCheck.Location = New System.Drawing.Point(756, FGLIST_IsuDate)
        Me.cmdPrintCheck.Name = "cmdPrintCheck"
        Me.cmdPrintCheck.Size = New System.Drawing.Size(77, FGLIST_ReIsuDate)
        Me.cmdPrintCheck.TabIndex = 104
        Me.cmdPrintCheck.Tag = ""
        Me.cmdPrintCheck.Text = "帳單"
        Me.cmdPrintCheck.UseVisualStyleBackColor = True
        Me.cmdPrintCheck.Visible = False
        '
        'cmdPrintList
        '
        Me.cmdPrintList.Location = New System.Drawing.Point(675, FGLIST_IsuDate)
        Me.cmdPrintList.Name = "cmdPrintList"
        Me.cmdPrintList.Size = New System.Drawing.Size(77, FGLIST_ReIsuDate)
        Me.cmdPrintList.TabIndex = 103
        Me.cmdPrintList.Tag = ""
        Me.cmdPrintList.Text = "列表"
        Me.cmdPrintList.UseVisualStyleBackColor = True
        '
        'lblCheckTotal
        '
        Me.lblCheckTotal.AutoSize = True
        Me.lblCheckTotal.Location = New System.Drawing.Point(404, FGLIST_TotalAmt)
        Me.lblCheckTotal.Name = "lblCheckTotal"
        Me.lblCheckTotal.Size = New System.Drawing.Size(64, FGLIST_RecvAmt)
        Me.lblCheckTotal.TabIndex = 102
        Me.lblCheckTotal.Text = "Label1"
        '
        'fgOrderI
        '
        Me.fgOrderI.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgOrderI.ExtendLastCol = True
        Me.fgOrderI.FixedCols = 0
        Me.fgOrderI.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgOrderI.Location = New System.Drawing.Point(407, FGLIST_Remark2)
        Me.fgOrderI.Name = "fgOrderI"
        Me.fgOrderI.NodeClosedPicture = Nothing
        Me.fgOrderI.NodeOpenPicture = Nothing
        Me.fgOrderI.OutlineCol = -1
        Me.fgOrderI.RowHeightMin = FGLIST_Dept
        Me.fgOrderI.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgOrderI.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgOrderI.Size = New System.Drawing.Size(427, 250)
        Me.fgOrderI.StyleInfo = resources.GetString("fgOrderI.StyleInfo")
        Me.fgOrderI.TabIndex = 101
        Me.fgOrderI.TreeColor = System.Drawing.Color.DarkGray
        Me.fgOrderI.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgCheck
        '
        Me.fgCheck.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgCheck.ExtendLastCol = True
        Me.fgCheck.FixedCols = 0
        Me.fgCheck.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgCheck.Location = New System.Drawing.Point(FGLIST_Fax, FGLIST_PointValidDate)
        Me.fgCheck.Name = "fgCheck"
        Me.fgCheck.NodeClosedPicture = Nothing
        Me.fgCheck.NodeOpenPicture = Nothing
        Me.fgCheck.OutlineCol = -1
        Me.fgCheck.RowHeightMin = FGLIST_Dept
        Me.fgCheck.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgCheck.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgCheck.Size = New System.Drawing.Size(381, 285)
        Me.fgCheck.StyleInfo = resources.GetString("fgCheck.StyleInfo")
        Me.fgCheck.TabIndex = 100
        Me.fgCheck.TreeColor = System.Drawing.Color.DarkGray
        Me.fgCheck.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pagItem5
        '
        Me.pagItem5.Controls.Add(Me.textTBonusAmt)
        Me.pagItem5.Controls.Add(Me.cmdPrintIC)
        Me.pagItem5.Controls.Add(Me.cmdCalcBonus)
        Me.pagItem5.Controls.Add(Me.cmdAddVCardLog)
        Me.pagItem5.Controls.Add(Me.fgVCardLog)
        Me.pagItem5.Location = New System.Drawing.Point(1, FGLIST_ReIsuDate)
        Me.pagItem5.Name = "pagItem5"
        Me.pagItem5.Size = New System.Drawing.Size(851, 335)
        Me.pagItem5.TabIndex = 4
        Me.pagItem5.Text = "儲值交易&4"
        '
        'textTBonusAmt
        '
        Me.textTBonusAmt.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textTBonusAmt.Location = New System.Drawing.Point(374, 279)
        Me.textTBonusAmt.Name = "textTBonusAmt"
        Me.textTBonusAmt.Size = New System.Drawing.Size(106, FGLIST_BNo)
        Me.textTBonusAmt.TabIndex = 103
        Me.textTBonusAmt.Visible = False
        '
        'cmdPrintIC
        '
        Me.cmdPrintIC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdPrintIC.Location = New System.Drawing.Point(609, 270)
        Me.cmdPrintIC.Name = "cmdPrintIC"
        Me.cmdPrintIC.Size = New System.Drawing.Size(124, FGLIST_InvType)
        Me.cmdPrintIC.TabIndex = 102
        Me.cmdPrintIC.Text = "列印"
        Me.cmdPrintIC.UseVisualStyleBackColor = False
        '
        'cmdCalcBonus
        '
        Me.cmdCalcBonus.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCalcBonus.Location = New System.Drawing.Point(242, 270)
        Me.cmdCalcBonus.Name = "cmdCalcBonus"
        Me.cmdCalcBonus.Size = New System.Drawing.Size(126, FGLIST_InvType)
        Me.cmdCalcBonus.TabIndex = 101
        Me.cmdCalcBonus.Text = "重新計算"
        Me.cmdCalcBonus.UseVisualStyleBackColor = False
        Me.cmdCalcBonus.Visible = False
        '
        'cmdAddVCardLog
        '
        Me.cmdAddVCardLog.BackColor = System.Drawing.Color.HotPink
        Me.cmdAddVCardLog.Location = New System.Drawing.Point(111, 270)
        Me.cmdAddVCardLog.Name = "cmdAddVCardLog"
        Me.cmdAddVCardLog.Size = New System.Drawing.Size(126, FGLIST_InvType)
        Me.cmdAddVCardLog.TabIndex = 100
        Me.cmdAddVCardLog.Text = "紅利調整"
        Me.cmdAddVCardLog.UseVisualStyleBackColor = False
        Me.cmdAddVCardLog.Visible = False
        '
        'fgVCardLog
        '
        Me.fgVCardLog.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgVCardLog.FixedCols = 0
        Me.fgVCardLog.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgVCardLog.Location = New System.Drawing.Point(8, 3)
        Me.fgVCardLog.Name = "fgVCardLog"
        Me.fgVCardLog.NodeClosedPicture = Nothing
        Me.fgVCardLog.NodeOpenPicture = Nothing
        Me.fgVCardLog.OutlineCol = -1
        Me.fgVCardLog.RowHeightMin = FGLIST_Dept
        Me.fgVCardLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fgVCardLog.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ListBox
        Me.fgVCardLog.Size = New System.Drawing.Size(834, 244)
        Me.fgVCardLog.StyleInfo = resources.GetString("fgVCardLog.StyleInfo")
        Me.fgVCardLog.TabIndex = 99
        Me.fgVCardLog.TreeColor = System.Drawing.Color.DarkGray
        Me.fgVCardLog.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.fgList)
        Me.pag2.Location = New System.Drawing.Point(1, FGLIST_BankID)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(858, 660)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "瀏覽視窗"
        '
        'fgList
        '
        Me.fgList.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgList.ExtendLastCol = True
        Me.fgList.FixedCols = 0
        Me.fgList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgList.Location = New System.Drawing.Point(FGLIST_TBonusAmt, FGLIST_Fax)
        Me.fgList.Name = "fgList"
        Me.fgList.NodeClosedPicture = Nothing
        Me.fgList.NodeOpenPicture = Nothing
        Me.fgList.OutlineCol = -1
        Me.fgList.RowHeightMin = FGLIST_Dept
        Me.fgList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgList.Size = New System.Drawing.Size(815, 586)
        Me.fgList.StyleInfo = resources.GetString("fgList.StyleInfo")
        Me.fgList.TabIndex = FGLIST_CreditAmt
        Me.fgList.TreeColor = System.Drawing.Color.DarkGray
        Me.fgList.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag3
        '
        Me.pag3.Controls.Add(Me.Option2)
        Me.pag3.Controls.Add(Me.Option1)
        Me.pag3.Controls.Add(Me.cmdExportFax)
        Me.pag3.Controls.Add(Me.cmdExportEMail)
        Me.pag3.Controls.Add(Me.GroupBox2)
        Me.pag3.Controls.Add(Me.cmdExportMobileHinet)
        Me.pag3.Controls.Add(Me.cmdImportXLS)
        Me.pag3.Controls.Add(Me.cmdExportMobile)
        Me.pag3.Controls.Add(Me.cmdImportNameCard)
        Me.pag3.Controls.Add(Me.GroupBox1)
        Me.pag3.Location = New System.Drawing.Point(1, FGLIST_BankID)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(858, 660)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "客戶資料轉出/轉入"
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.BackColor = System.Drawing.SystemColors.Control
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.Option2.Location = New System.Drawing.Point(633, 554)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(209, FGLIST_Zip)
        Me.Option2.TabIndex = 91
        Me.Option2.TabStop = True
        Me.Option2.Text = "檔案格式2 (單筆單一行)"
        Me.Option2.UseVisualStyleBackColor = False
        Me.Option2.Visible = False
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.BackColor = System.Drawing.SystemColors.Control
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.Option1.Location = New System.Drawing.Point(634, 523)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(192, FGLIST_Zip)
        Me.Option1.TabIndex = 90
        Me.Option1.TabStop = True
        Me.Option1.Text = "檔案格式1 (逗號區隔)"
        Me.Option1.UseVisualStyleBackColor = False
        Me.Option1.Visible = False
        '
        'cmdExportFax
        '
        Me.cmdExportFax.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdExportFax.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdExportFax.Location = New System.Drawing.Point(675, 467)
        Me.cmdExportFax.Name = "cmdExportFax"
        Me.cmdExportFax.Size = New System.Drawing.Size(153, FGLIST_InvAddr2)
        Me.cmdExportFax.TabIndex = 89
        Me.cmdExportFax.Text = "轉出傳真號碼檔"
        Me.cmdExportFax.UseVisualStyleBackColor = False
        Me.cmdExportFax.Visible = False
        '
        'cmdExportEMail
        '
        Me.cmdExportEMail.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdExportEMail.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdExportEMail.Location = New System.Drawing.Point(675, 414)
        Me.cmdExportEMail.Name = "cmdExportEMail"
        Me.cmdExportEMail.Size = New System.Drawing.Size(153, FGLIST_InvAddr2)
        Me.cmdExportEMail.TabIndex = 88
        Me.cmdExportEMail.Text = "轉出電子郵件檔"
        Me.cmdExportEMail.UseVisualStyleBackColor = False
        Me.cmdExportEMail.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Info
        Me.GroupBox2.Controls.Add(Me.cmdLoadCSV)
        Me.GroupBox2.Controls.Add(Me.cmdSaveCSV)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.GroupBox2.Location = New System.Drawing.Point(FGLIST_ReIsuDate, 414)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(518, 174)
        Me.GroupBox2.TabIndex = 87
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "查詢資料轉出"
        Me.GroupBox2.Visible = False
        '
        'cmdLoadCSV
        '
        Me.cmdLoadCSV.BackColor = System.Drawing.SystemColors.GrayText
        Me.cmdLoadCSV.Location = New System.Drawing.Point(273, 61)
        Me.cmdLoadCSV.Name = "cmdLoadCSV"
        Me.cmdLoadCSV.Size = New System.Drawing.Size(144, FGLIST_FileDate)
        Me.cmdLoadCSV.TabIndex = 83
        Me.cmdLoadCSV.Text = "載入CSV檔"
        Me.cmdLoadCSV.UseVisualStyleBackColor = False
        '
        'cmdSaveCSV
        '
        Me.cmdSaveCSV.BackColor = System.Drawing.SystemColors.GrayText
        Me.cmdSaveCSV.Location = New System.Drawing.Point(86, 61)
        Me.cmdSaveCSV.Name = "cmdSaveCSV"
        Me.cmdSaveCSV.Size = New System.Drawing.Size(144, FGLIST_FileDate)
        Me.cmdSaveCSV.TabIndex = 82
        Me.cmdSaveCSV.Text = "存入CSV檔"
        Me.cmdSaveCSV.UseVisualStyleBackColor = False
        '
        'cmdExportMobileHinet
        '
        Me.cmdExportMobileHinet.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdExportMobileHinet.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdExportMobileHinet.Location = New System.Drawing.Point(622, 272)
        Me.cmdExportMobileHinet.Name = "cmdExportMobileHinet"
        Me.cmdExportMobileHinet.Size = New System.Drawing.Size(206, FGLIST_InvAddr2)
        Me.cmdExportMobileHinet.TabIndex = FGLIST_BNo
        Me.cmdExportMobileHinet.Text = "轉出手機號碼(中華電信)"
        Me.cmdExportMobileHinet.UseVisualStyleBackColor = False
        Me.cmdExportMobileHinet.Visible = False
        '
        'cmdImportXLS
        '
        Me.cmdImportXLS.BackColor = System.Drawing.Color.PaleTurquoise
        Me.cmdImportXLS.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdImportXLS.Location = New System.Drawing.Point(404, 272)
        Me.cmdImportXLS.Name = "cmdImportXLS"
        Me.cmdImportXLS.Size = New System.Drawing.Size(174, FGLIST_InvAddr2)
        Me.cmdImportXLS.TabIndex = FGLIST_BillAddr2
        Me.cmdImportXLS.Text = "轉入客戶EXCEL檔"
        Me.cmdImportXLS.UseVisualStyleBackColor = False
        Me.cmdImportXLS.Visible = False
        '
        'cmdExportMobile
        '
        Me.cmdExportMobile.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdExportMobile.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdExportMobile.Location = New System.Drawing.Point(221, 272)
        Me.cmdExportMobile.Name = "cmdExportMobile"
        Me.cmdExportMobile.Size = New System.Drawing.Size(138, FGLIST_InvAddr2)
        Me.cmdExportMobile.TabIndex = FGLIST_BillAddr1
        Me.cmdExportMobile.Text = "轉出手機號碼檔"
        Me.cmdExportMobile.UseVisualStyleBackColor = False
        Me.cmdExportMobile.Visible = False
        '
        'cmdImportNameCard
        '
        Me.cmdImportNameCard.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdImportNameCard.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdImportNameCard.Location = New System.Drawing.Point(FGLIST_IsuDate, 272)
        Me.cmdImportNameCard.Name = "cmdImportNameCard"
        Me.cmdImportNameCard.Size = New System.Drawing.Size(162, FGLIST_InvAddr2)
        Me.cmdImportNameCard.TabIndex = FGLIST_Zip
        Me.cmdImportNameCard.Text = "轉入名片檔(蒙恬)"
        Me.cmdImportNameCard.UseVisualStyleBackColor = False
        Me.cmdImportNameCard.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Info
        Me.GroupBox1.Controls.Add(Me.cmdViewFile)
        Me.GroupBox1.Controls.Add(Me.chkFmComID)
        Me.GroupBox1.Controls.Add(Me.chkKeepDBdata)
        Me.GroupBox1.Controls.Add(Me.cmdExport_A)
        Me.GroupBox1.Controls.Add(Me.cmdImport_A)
        Me.GroupBox1.Controls.Add(Me.cmdFile)
        Me.GroupBox1.Controls.Add(Me.txtFile)
        Me.GroupBox1.Controls.Add(Me.lblFile)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.GroupBox1.Location = New System.Drawing.Point(FGLIST_FirstDate, FGLIST_IsuDate)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(815, 256)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'cmdViewFile
        '
        Me.cmdViewFile.BackColor = System.Drawing.SystemColors.MenuBar
        Me.cmdViewFile.Location = New System.Drawing.Point(682, FGLIST_BonusAmt)
        Me.cmdViewFile.Name = "cmdViewFile"
        Me.cmdViewFile.Size = New System.Drawing.Size(97, FGLIST_Title)
        Me.cmdViewFile.TabIndex = 86
        Me.cmdViewFile.Text = "檔案瀏覽"
        Me.cmdViewFile.UseVisualStyleBackColor = False
        Me.cmdViewFile.Visible = False
        '
        'chkFmComID
        '
        Me.chkFmComID.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.chkFmComID.Location = New System.Drawing.Point(463, 189)
        Me.chkFmComID.Name = "chkFmComID"
        Me.chkFmComID.Size = New System.Drawing.Size(126, FGLIST_FmComID)
        Me.chkFmComID.TabIndex = 85
        Me.chkFmComID.Text = "只轉出本店建檔修改的資料"
        Me.chkFmComID.UseVisualStyleBackColor = True
        Me.chkFmComID.Visible = False
        '
        'chkKeepDBdata
        '
        Me.chkKeepDBdata.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.chkKeepDBdata.Location = New System.Drawing.Point(201, 189)
        Me.chkKeepDBdata.Name = "chkKeepDBdata"
        Me.chkKeepDBdata.Size = New System.Drawing.Size(148, FGLIST_FmComID)
        Me.chkKeepDBdata.TabIndex = 84
        Me.chkKeepDBdata.Text = "客戶編號相同時, 不轉入該筆資料"
        Me.chkKeepDBdata.UseVisualStyleBackColor = True
        Me.chkKeepDBdata.Visible = False
        '
        'cmdExport_A
        '
        Me.cmdExport_A.BackColor = System.Drawing.SystemColors.GrayText
        Me.cmdExport_A.Location = New System.Drawing.Point(462, 90)
        Me.cmdExport_A.Name = "cmdExport_A"
        Me.cmdExport_A.Size = New System.Drawing.Size(155, 81)
        Me.cmdExport_A.TabIndex = 83
        Me.cmdExport_A.Text = "資料轉出"
        Me.cmdExport_A.UseVisualStyleBackColor = False
        '
        'cmdImport_A
        '
        Me.cmdImport_A.BackColor = System.Drawing.SystemColors.GrayText
        Me.cmdImport_A.Location = New System.Drawing.Point(200, 89)
        Me.cmdImport_A.Name = "cmdImport_A"
        Me.cmdImport_A.Size = New System.Drawing.Size(155, 81)
        Me.cmdImport_A.TabIndex = 82
        Me.cmdImport_A.Text = "資料轉入"
        Me.cmdImport_A.UseVisualStyleBackColor = False
        '
        'cmdFile
        '
        Me.cmdFile.BackColor = System.Drawing.Color.Gray
        Me.cmdFile.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.cmdFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdFile.Location = New System.Drawing.Point(615, FGLIST_TPoint)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Size = New System.Drawing.Size(FGLIST_PayType, FGLIST_Principal)
        Me.cmdFile.TabIndex = 81
        Me.cmdFile.Text = "..."
        Me.cmdFile.UseVisualStyleBackColor = False
        Me.cmdFile.Visible = False
        '
        'txtFile
        '
        Me.txtFile.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.txtFile.Location = New System.Drawing.Point(203, FGLIST_BonusAmt)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(388, FGLIST_Contact)
        Me.txtFile.TabIndex = 80
        Me.txtFile.Visible = False
        '
        'lblFile
        '
        Me.lblFile.BackColor = System.Drawing.SystemColors.Info
        Me.lblFile.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.lblFile.Location = New System.Drawing.Point(102, FGLIST_BonusAmt)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(98, FGLIST_BillAddr1)
        Me.lblFile.TabIndex = 79
        Me.lblFile.Text = "檔案名稱:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFile.Visible = False
        '
        'pag4
        '
        Me.pag4.Controls.Add(Me.fgTmp)
        Me.pag4.Controls.Add(Me.checkAutoFirstDate)
        Me.pag4.Controls.Add(Me.checkMobileLens)
        Me.pag4.Controls.Add(Me.GroupBox3)
        Me.pag4.Location = New System.Drawing.Point(1, FGLIST_BankID)
        Me.pag4.Name = "pag4"
        Me.pag4.Size = New System.Drawing.Size(858, 660)
        Me.pag4.TabIndex = 3
        Me.pag4.Text = "其它作業"
        '
        'fgTmp
        '
        Me.fgTmp.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgTmp.ExtendLastCol = True
        Me.fgTmp.FixedCols = 0
        Me.fgTmp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgTmp.Location = New System.Drawing.Point(242, 383)
        Me.fgTmp.Name = "fgTmp"
        Me.fgTmp.NodeClosedPicture = Nothing
        Me.fgTmp.NodeOpenPicture = Nothing
        Me.fgTmp.OutlineCol = -1
        Me.fgTmp.RowHeightMin = FGLIST_Dept
        Me.fgTmp.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgTmp.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgTmp.Size = New System.Drawing.Size(97, 166)
        Me.fgTmp.StyleInfo = resources.GetString("fgTmp.StyleInfo")
        Me.fgTmp.TabIndex = 91
        Me.fgTmp.TreeColor = System.Drawing.Color.DarkGray
        Me.fgTmp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'checkAutoFirstDate
        '
        Me.checkAutoFirstDate.BackColor = System.Drawing.SystemColors.Control
        Me.checkAutoFirstDate.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.checkAutoFirstDate.Location = New System.Drawing.Point(443, 226)
        Me.checkAutoFirstDate.Name = "checkAutoFirstDate"
        Me.checkAutoFirstDate.Size = New System.Drawing.Size(166, FGLIST_FmComID)
        Me.checkAutoFirstDate.TabIndex = 90
        Me.checkAutoFirstDate.Text = "自動帶入發卡啟用日"
        Me.checkAutoFirstDate.UseVisualStyleBackColor = False
        '
        'checkMobileLens
        '
        Me.checkMobileLens.BackColor = System.Drawing.SystemColors.Control
        Me.checkMobileLens.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.checkMobileLens.Location = New System.Drawing.Point(220, 226)
        Me.checkMobileLens.Name = "checkMobileLens"
        Me.checkMobileLens.Size = New System.Drawing.Size(148, FGLIST_FmComID)
        Me.checkMobileLens.TabIndex = 89
        Me.checkMobileLens.Text = "檢查手機號碼長度"
        Me.checkMobileLens.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Info
        Me.GroupBox3.Controls.Add(Me.textCustName_Old)
        Me.GroupBox3.Controls.Add(Me.textCustNo_New)
        Me.GroupBox3.Controls.Add(Me.lblFieldLabel14)
        Me.GroupBox3.Controls.Add(Me.textCustNo_Old)
        Me.GroupBox3.Controls.Add(Me.lblFieldLabel13)
        Me.GroupBox3.Controls.Add(Me.cmdUpdCheck)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.GroupBox3.Location = New System.Drawing.Point(154, FGLIST_PayType)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(518, 179)
        Me.GroupBox3.TabIndex = 88
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "換卡作業"
        '
        'textCustName_Old
        '
        Me.textCustName_Old.BackColor = System.Drawing.Color.Cyan
        Me.textCustName_Old.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textCustName_Old.Location = New System.Drawing.Point(300, FGLIST_PayTermCode)
        Me.textCustName_Old.Name = "textCustName_Old"
        Me.textCustName_Old.Size = New System.Drawing.Size(114, FGLIST_BNo)
        Me.textCustName_Old.TabIndex = 95
        '
        'textCustNo_New
        '
        Me.textCustNo_New.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textCustNo_New.Location = New System.Drawing.Point(182, 88)
        Me.textCustNo_New.Name = "textCustNo_New"
        Me.textCustNo_New.Size = New System.Drawing.Size(114, FGLIST_BNo)
        Me.textCustNo_New.TabIndex = 93
        '
        'lblFieldLabel14
        '
        Me.lblFieldLabel14.AutoSize = True
        Me.lblFieldLabel14.Font = New System.Drawing.Font("新細明體", 13.5!)
        Me.lblFieldLabel14.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel14.Location = New System.Drawing.Point(FGLIST_ReIsuDate, 93)
        Me.lblFieldLabel14.Name = "lblFieldLabel14"
        Me.lblFieldLabel14.Size = New System.Drawing.Size(151, FGLIST_PointValidDate)
        Me.lblFieldLabel14.TabIndex = 94
        Me.lblFieldLabel14.Text = "客戶編號(新卡號):"
        '
        'textCustNo_Old
        '
        Me.textCustNo_Old.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textCustNo_Old.Location = New System.Drawing.Point(182, FGLIST_PayTermCode)
        Me.textCustNo_Old.Name = "textCustNo_Old"
        Me.textCustNo_Old.Size = New System.Drawing.Size(114, FGLIST_BNo)
        Me.textCustNo_Old.TabIndex = 91
        '
        'lblFieldLabel13
        '
        Me.lblFieldLabel13.AutoSize = True
        Me.lblFieldLabel13.Font = New System.Drawing.Font("新細明體", 13.5!)
        Me.lblFieldLabel13.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel13.Location = New System.Drawing.Point(FGLIST_ReIsuDate, FGLIST_InvAddr2)
        Me.lblFieldLabel13.Name = "lblFieldLabel13"
        Me.lblFieldLabel13.Size = New System.Drawing.Size(151, FGLIST_PointValidDate)
        Me.lblFieldLabel13.TabIndex = 92
        Me.lblFieldLabel13.Text = "客戶編號(舊卡號):"
        '
        'cmdUpdCheck
        '
        Me.cmdUpdCheck.BackColor = System.Drawing.SystemColors.GrayText
        Me.cmdUpdCheck.Font = New System.Drawing.Font("Tahoma", 14.55!, System.Drawing.FontStyle.Bold)
        Me.cmdUpdCheck.Location = New System.Drawing.Point(330, 93)
        Me.cmdUpdCheck.Name = "cmdUpdCheck"
        Me.cmdUpdCheck.Size = New System.Drawing.Size(144, FGLIST_PayAddr1)
        Me.cmdUpdCheck.TabIndex = 82
        Me.cmdUpdCheck.Text = "確定修改"
        Me.cmdUpdCheck.UseVisualStyleBackColor = False
        '
        'pag5
        '
        Me.pag5.Controls.Add(Me.cmdReCalcPoint)
        Me.pag5.Controls.Add(Me.cmdDelPoint)
        Me.pag5.Controls.Add(Me.cmdAddPoint)
        Me.pag5.Controls.Add(Me.lblVIPCheck)
        Me.pag5.Controls.Add(Me.fgVIPCheck)
        Me.pag5.Controls.Add(Me.fgVIPPoint)
        Me.pag5.Controls.Add(Me.lblFieldLabel17)
        Me.pag5.Controls.Add(Me.textCustName)
        Me.pag5.Controls.Add(Me.lblFieldLabel16)
        Me.pag5.Controls.Add(Me.textCustNo)
        Me.pag5.Controls.Add(Me.lblFieldLabel15)
        Me.pag5.Location = New System.Drawing.Point(1, FGLIST_BankID)
        Me.pag5.Name = "pag5"
        Me.pag5.Size = New System.Drawing.Size(858, 660)
        Me.pag5.TabIndex = 4
        Me.pag5.Text = "客戶點數處裡"
        '
        'cmdReCalcPoint
        '
        Me.cmdReCalcPoint.BackColor = System.Drawing.Color.Khaki
        Me.cmdReCalcPoint.Font = New System.Drawing.Font("Tahoma", 13.75!)
        Me.cmdReCalcPoint.Location = New System.Drawing.Point(336, 540)
        Me.cmdReCalcPoint.Name = "cmdReCalcPoint"
        Me.cmdReCalcPoint.Size = New System.Drawing.Size(131, FGLIST_EMail)
        Me.cmdReCalcPoint.TabIndex = 103
        Me.cmdReCalcPoint.Text = "重算點數"
        Me.cmdReCalcPoint.UseVisualStyleBackColor = False
        '
        'cmdDelPoint
        '
        Me.cmdDelPoint.BackColor = System.Drawing.Color.LightPink
        Me.cmdDelPoint.Font = New System.Drawing.Font("Tahoma", 13.75!)
        Me.cmdDelPoint.Location = New System.Drawing.Point(161, 540)
        Me.cmdDelPoint.Name = "cmdDelPoint"
        Me.cmdDelPoint.Size = New System.Drawing.Size(126, FGLIST_EMail)
        Me.cmdDelPoint.TabIndex = 102
        Me.cmdDelPoint.Text = "刪除"
        Me.cmdDelPoint.UseVisualStyleBackColor = False
        '
        'cmdAddPoint
        '
        Me.cmdAddPoint.BackColor = System.Drawing.Color.LightSkyBlue
        Me.cmdAddPoint.Font = New System.Drawing.Font("Tahoma", 13.75!)
        Me.cmdAddPoint.Location = New System.Drawing.Point(FGLIST_Contact, 540)
        Me.cmdAddPoint.Name = "cmdAddPoint"
        Me.cmdAddPoint.Size = New System.Drawing.Size(126, FGLIST_EMail)
        Me.cmdAddPoint.TabIndex = 101
        Me.cmdAddPoint.Text = "新增"
        Me.cmdAddPoint.UseVisualStyleBackColor = False
        '
        'lblVIPCheck
        '
        Me.lblVIPCheck.BackColor = System.Drawing.SystemColors.Control
        Me.lblVIPCheck.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblVIPCheck.ForeColor = System.Drawing.Color.Black
        Me.lblVIPCheck.Location = New System.Drawing.Point(507, 88)
        Me.lblVIPCheck.Name = "lblVIPCheck"
        Me.lblVIPCheck.Size = New System.Drawing.Size(317, FGLIST_Principal)
        Me.lblVIPCheck.TabIndex = 100
        Me.lblVIPCheck.Text = "交易明細:"
        Me.lblVIPCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fgVIPCheck
        '
        Me.fgVIPCheck.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgVIPCheck.ExtendLastCol = True
        Me.fgVIPCheck.FixedCols = 0
        Me.fgVIPCheck.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgVIPCheck.Location = New System.Drawing.Point(507, 123)
        Me.fgVIPCheck.Name = "fgVIPCheck"
        Me.fgVIPCheck.NodeClosedPicture = Nothing
        Me.fgVIPCheck.NodeOpenPicture = Nothing
        Me.fgVIPCheck.OutlineCol = -1
        Me.fgVIPCheck.RowHeightMin = FGLIST_Dept
        Me.fgVIPCheck.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgVIPCheck.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgVIPCheck.Size = New System.Drawing.Size(317, 453)
        Me.fgVIPCheck.StyleInfo = resources.GetString("fgVIPCheck.StyleInfo")
        Me.fgVIPCheck.TabIndex = 99
        Me.fgVIPCheck.TreeColor = System.Drawing.Color.DarkGray
        Me.fgVIPCheck.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fgVIPPoint
        '
        Me.fgVIPPoint.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgVIPPoint.ExtendLastCol = True
        Me.fgVIPPoint.FixedCols = 0
        Me.fgVIPPoint.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgVIPPoint.Location = New System.Drawing.Point(FGLIST_BNo, 126)
        Me.fgVIPPoint.Name = "fgVIPPoint"
        Me.fgVIPPoint.NodeClosedPicture = Nothing
        Me.fgVIPPoint.NodeOpenPicture = Nothing
        Me.fgVIPPoint.OutlineCol = -1
        Me.fgVIPPoint.RowHeightMin = FGLIST_Dept
        Me.fgVIPPoint.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgVIPPoint.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgVIPPoint.Size = New System.Drawing.Size(439, 399)
        Me.fgVIPPoint.StyleInfo = resources.GetString("fgVIPPoint.StyleInfo")
        Me.fgVIPPoint.TabIndex = 98
        Me.fgVIPPoint.TreeColor = System.Drawing.Color.DarkGray
        Me.fgVIPPoint.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'lblFieldLabel17
        '
        Me.lblFieldLabel17.AutoSize = True
        Me.lblFieldLabel17.BackColor = System.Drawing.SystemColors.Control
        Me.lblFieldLabel17.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblFieldLabel17.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel17.Location = New System.Drawing.Point(FGLIST_Title, 105)
        Me.lblFieldLabel17.Name = "lblFieldLabel17"
        Me.lblFieldLabel17.Size = New System.Drawing.Size(135, FGLIST_BonusAmt)
        Me.lblFieldLabel17.TabIndex = 97
        Me.lblFieldLabel17.Text = "點數異動明細:"
        '
        'textCustName
        '
        Me.textCustName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textCustName.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textCustName.Location = New System.Drawing.Point(292, FGLIST_Title)
        Me.textCustName.Name = "textCustName"
        Me.textCustName.ReadOnly = True
        Me.textCustName.Size = New System.Drawing.Size(152, FGLIST_BNo)
        Me.textCustName.TabIndex = 95
        Me.textCustName.TabStop = False
        '
        'lblFieldLabel16
        '
        Me.lblFieldLabel16.AutoSize = True
        Me.lblFieldLabel16.BackColor = System.Drawing.SystemColors.Control
        Me.lblFieldLabel16.Font = New System.Drawing.Font("新細明體", 13.5!)
        Me.lblFieldLabel16.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel16.Location = New System.Drawing.Point(245, FGLIST_PayDate)
        Me.lblFieldLabel16.Name = "lblFieldLabel16"
        Me.lblFieldLabel16.Size = New System.Drawing.Size(FGLIST_WWW, FGLIST_PointValidDate)
        Me.lblFieldLabel16.TabIndex = 96
        Me.lblFieldLabel16.Text = "名稱:"
        '
        'textCustNo
        '
        Me.textCustNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textCustNo.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.textCustNo.Location = New System.Drawing.Point(121, FGLIST_Title)
        Me.textCustNo.Name = "textCustNo"
        Me.textCustNo.ReadOnly = True
        Me.textCustNo.Size = New System.Drawing.Size(106, FGLIST_BNo)
        Me.textCustNo.TabIndex = 93
        Me.textCustNo.TabStop = False
        '
        'lblFieldLabel15
        '
        Me.lblFieldLabel15.AutoSize = True
        Me.lblFieldLabel15.BackColor = System.Drawing.SystemColors.Control
        Me.lblFieldLabel15.Font = New System.Drawing.Font("新細明體", 13.5!)
        Me.lblFieldLabel15.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel15.Location = New System.Drawing.Point(FGLIST_Dept, FGLIST_PayDate)
        Me.lblFieldLabel15.Name = "lblFieldLabel15"
        Me.lblFieldLabel15.Size = New System.Drawing.Size(85, FGLIST_PointValidDate)
        Me.lblFieldLabel15.TabIndex = 94
        Me.lblFieldLabel15.Text = "客戶編號:"
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, True)
        '
        'Timer1
        '
        '
        'fmVIP101
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(952, 736)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmVIP101"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlCmd.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        CType(Me.tabItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabItem.ResumeLayout(False)
        Me.pagItem1.ResumeLayout(False)
        Me.pagItem1.PerformLayout()
        Me.pagItem2.ResumeLayout(False)
        Me.pagItem2.PerformLayout()
        Me.pagItem3.ResumeLayout(False)
        Me.pagItem3.PerformLayout()
        Me.pagItem4.ResumeLayout(False)
        Me.pagItem4.PerformLayout()
        CType(Me.fgOrderI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagItem5.ResumeLayout(False)
        Me.pagItem5.PerformLayout()
        CType(Me.fgVCardLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag3.ResumeLayout(False)
        Me.pag3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pag4.ResumeLayout(False)
        CType(Me.fgTmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pag5.ResumeLayout(False)
        Me.pag5.PerformLayout()
        CType(Me.fgVIPCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgVIPPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

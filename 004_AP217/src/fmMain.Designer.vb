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
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.TabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.chkAutoIO = New System.Windows.Forms.CheckBox()
        Me.chkSkipIdleMat = New System.Windows.Forms.CheckBox()
        Me.chkNoQty0 = New System.Windows.Forms.CheckBox()
        Me.chkTM88 = New System.Windows.Forms.CheckBox()
        Me.chkDDMOSend = New System.Windows.Forms.CheckBox()
        Me.chkT88remark = New System.Windows.Forms.CheckBox()
        Me.chkDDMOmatno = New System.Windows.Forms.CheckBox()
        Me.chkMatIOAdd = New System.Windows.Forms.CheckBox()
        Me.chkCustLabel_3 = New System.Windows.Forms.CheckBox()
        Me.chkNoMatRpt = New System.Windows.Forms.CheckBox()
        Me.pnlMatIO = New System.Windows.Forms.Panel()
        Me.chkUseBKMatIO = New System.Windows.Forms.CheckBox()
        Me.cmdFTPgetMO = New System.Windows.Forms.Button()
        Me.cmdQuery = New System.Windows.Forms.Button()
        Me.txtSuppID = New System.Windows.Forms.TextBox()
        Me.lblSupp = New System.Windows.Forms.Label()
        Me.txtOPDate = New System.Windows.Forms.TextBox()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlMatOrder = New System.Windows.Forms.Panel()
        Me.cmdSendBHQ = New System.Windows.Forms.Button()
        Me.chkCheckType = New System.Windows.Forms.CheckBox()
        Me.cmdPrintMatOrder = New System.Windows.Forms.Button()
        Me.txtShiftID = New System.Windows.Forms.TextBox()
        Me.txtShiftName = New System.Windows.Forms.TextBox()
        Me.lblShift = New System.Windows.Forms.Label()
        Me.txtOrderDate = New System.Windows.Forms.TextBox()
        Me.cmdOrder = New System.Windows.Forms.Button()
        Me.lblLastOrderTime = New System.Windows.Forms.Label()
        Me.lbl101 = New System.Windows.Forms.Label()
        Me.txtMatType = New System.Windows.Forms.TextBox()
        Me.lbl104 = New System.Windows.Forms.Label()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.lblSuppID = New System.Windows.Forms.Label()
        Me.txtQryText = New System.Windows.Forms.TextBox()
        Me.cmdNextS = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAddNew = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdSaveFGEdit = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.txtMatTime = New System.Windows.Forms.TextBox()
        Me.lblMatTime = New System.Windows.Forms.Label()
        Me.fgEdit = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.cmdSaveOrder = New System.Windows.Forms.Button()
        Me.cmdSaveFGOrder = New System.Windows.Forms.Button()
        Me.cmdPrintOrder = New System.Windows.Forms.Button()
        Me.txtOrderDate1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtQryText2 = New System.Windows.Forms.TextBox()
        Me.cmdDown2 = New System.Windows.Forms.Button()
        Me.cmdUP2 = New System.Windows.Forms.Button()
        Me.lbl301 = New System.Windows.Forms.Label()
        Me.fgOrder = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdImportSendFile = New System.Windows.Forms.Button()
        Me.cmdSelectFile = New System.Windows.Forms.Button()
        Me.txtSendFileDir = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pagSetting = New C1.Win.C1Command.C1DockingTabPage()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        Me.pnlMatIO.SuspendLayout()
        Me.pnlMatOrder.SuspendLayout()
        Me.pag2.SuspendLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag3.SuspendLayout()
        CType(Me.fgOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagSetting.SuspendLayout()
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
        Me.pnlBottom.Location = New System.Drawing.Point(0, 534)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(793, 41)
        Me.pnlBottom.TabIndex = 1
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
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(660, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = FGCOL_FileDate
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
        Me.pnlTop.Size = New System.Drawing.Size(793, 40)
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
        Me.lblProgID.Location = New System.Drawing.Point(12, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP217"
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
        Me.lblTitle.Text = "進貨入庫作業"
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
        Me.pnlMain.Size = New System.Drawing.Size(793, 535)
        Me.pnlMain.TabIndex = 3
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Controls.Add(Me.pag3)
        Me.TabPage.Controls.Add(Me.pag4)
        Me.TabPage.Controls.Add(Me.pagSetting)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage.ItemSize = New System.Drawing.Size(0, 40)
        Me.TabPage.Location = New System.Drawing.Point(2, 2)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.SelectedIndex = 4
        Me.TabPage.Size = New System.Drawing.Size(787, 490)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = CType(4, C1.Win.C1Command.TabStyleEnum)
        Me.TabPage.VisualStyleBase = CType(11, C1.Win.C1Command.VisualStyle)
        '
        'pag1
        '
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.pnlMatIO)
        Me.pag1.Controls.Add(Me.pnlMatOrder)
        Me.pag1.Controls.Add(Me.txtMatType)
        Me.pag1.Controls.Add(Me.lbl104)
        Me.pag1.Location = New System.Drawing.Point(1, 43)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 446)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'chkAutoIO
        '
        Me.chkAutoIO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIO.Location = New System.Drawing.Point(517, 159)
        Me.chkAutoIO.Name = "chkAutoIO"
        Me.chkAutoIO.Size = New System.Drawing.Size(186, 45)
        Me.chkAutoIO.TabIndex = 51
        Me.chkAutoIO.Text = "訂貨檔自動轉入進貨"
        Me.chkAutoIO.UseVisualStyleBackColor = True
        '
        'chkSkipIdleMat
        '
        Me.chkSkipIdleMat.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSkipIdleMat.Location = New System.Drawing.Point(51, 264)
        Me.chkSkipIdleMat.Name = "chkSkipIdleMat"
        Me.chkSkipIdleMat.Size = New System.Drawing.Size(237, 29)
        Me.chkSkipIdleMat.TabIndex = 45
        Me.chkSkipIdleMat.Text = "不列印銷售/庫存都是0的項目"
        Me.chkSkipIdleMat.UseVisualStyleBackColor = True
        '
        'chkNoQty0
        '
        Me.chkNoQty0.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoQty0.Location = New System.Drawing.Point(277, 61)
        Me.chkNoQty0.Name = "chkNoQty0"
        Me.chkNoQty0.Size = New System.Drawing.Size(169, 29)
        Me.chkNoQty0.TabIndex = 44
        Me.chkNoQty0.Text = "不顯示數量0"
        Me.chkNoQty0.UseVisualStyleBackColor = True
        '
        'chkTM88
        '
        Me.chkTM88.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTM88.Location = New System.Drawing.Point(277, 112)
        Me.chkTM88.Name = "chkTM88"
        Me.chkTM88.Size = New System.Drawing.Size(109, 29)
        Me.chkTM88.TabIndex = 43
        Me.chkTM88.Text = "TM88列印"
        Me.chkTM88.UseVisualStyleBackColor = True
        '
        'chkDDMOSend
        '
        Me.chkDDMOSend.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDDMOSend.Location = New System.Drawing.Point(517, 112)
        Me.chkDDMOSend.Name = "chkDDMOSend"
        Me.chkDDMOSend.Size = New System.Drawing.Size(206, 29)
        Me.chkDDMOSend.TabIndex = 42
        Me.chkDDMOSend.Text = "訂貨檔自動上傳總公司"
        Me.chkDDMOSend.UseVisualStyleBackColor = True
        '
        'chkT88remark
        '
        Me.chkT88remark.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkT88remark.Location = New System.Drawing.Point(51, 167)
        Me.chkT88remark.Name = "chkT88remark"
        Me.chkT88remark.Size = New System.Drawing.Size(190, 29)
        Me.chkT88remark.TabIndex = 41
        Me.chkT88remark.Text = "TM88入庫單列印備註"
        Me.chkT88remark.UseVisualStyleBackColor = True
        '
        'chkDDMOmatno
        '
        Me.chkDDMOmatno.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDDMOmatno.Location = New System.Drawing.Point(517, 61)
        Me.chkDDMOmatno.Name = "chkDDMOmatno"
        Me.chkDDMOmatno.Size = New System.Drawing.Size(187, 29)
        Me.chkDDMOmatno.TabIndex = 40
        Me.chkDDMOmatno.Text = "訂貨檔轉出物料代號"
        Me.chkDDMOmatno.UseVisualStyleBackColor = True
        '
        'chkMatIOAdd
        '
        Me.chkMatIOAdd.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatIOAdd.Location = New System.Drawing.Point(51, 121)
        Me.chkMatIOAdd.Name = "chkMatIOAdd"
        Me.chkMatIOAdd.Size = New System.Drawing.Size(169, 29)
        Me.chkMatIOAdd.TabIndex = 39
        Me.chkMatIOAdd.Text = "入庫輸入每次累加"
        Me.chkMatIOAdd.UseVisualStyleBackColor = True
        '
        'chkCustLabel_3
        '
        Me.chkCustLabel_3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustLabel_3.Location = New System.Drawing.Point(51, 216)
        Me.chkCustLabel_3.Name = "chkCustLabel_3"
        Me.chkCustLabel_3.Size = New System.Drawing.Size(169, 29)
        Me.chkCustLabel_3.TabIndex = 38
        Me.chkCustLabel_3.Text = "轉出欄位改為下架"
        Me.chkCustLabel_3.UseVisualStyleBackColor = True
        Me.chkCustLabel_3.Visible = False
        '
        'chkNoMatRpt
        '
        Me.chkNoMatRpt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoMatRpt.Location = New System.Drawing.Point(51, 61)
        Me.chkNoMatRpt.Name = "chkNoMatRpt"
        Me.chkNoMatRpt.Size = New System.Drawing.Size(169, 29)
        Me.chkNoMatRpt.TabIndex = 37
        Me.chkNoMatRpt.Text = "不使用進貨入庫"
        Me.chkNoMatRpt.UseVisualStyleBackColor = True
        '
        'pnlMatIO
        '
        Me.pnlMatIO.Controls.Add(Me.cmdFTPgetMO)
        Me.pnlMatIO.Controls.Add(Me.cmdQuery)
        Me.pnlMatIO.Controls.Add(Me.txtSuppID)
        Me.pnlMatIO.Controls.Add(Me.lblSupp)
        Me.pnlMatIO.Controls.Add(Me.txtOPDate)
        Me.pnlMatIO.Controls.Add(Me.cmdExec)
        Me.pnlMatIO.Controls.Add(Me.Label4)
        Me.pnlMatIO.Location = New System.Drawing.Point(28, 224)
        Me.pnlMatIO.Name = "pnlMatIO"
        Me.pnlMatIO.Size = New System.Drawing.Size(725, 127)
        Me.pnlMatIO.TabIndex = 36
        '
        'chkUseBKMatIO
        '
        Me.chkUseBKMatIO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseBKMatIO.Location = New System.Drawing.Point(51, 321)
        Me.chkUseBKMatIO.Name = "chkUseBKMatIO"
        Me.chkUseBKMatIO.Size = New System.Drawing.Size(128, 29)
        Me.chkUseBKMatIO.TabIndex = 39
        Me.chkUseBKMatIO.Text = "進貨舊版介面"
        Me.chkUseBKMatIO.UseVisualStyleBackColor = True
        '
        'cmdFTPgetMO
        '
        Me.cmdFTPgetMO.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdFTPgetMO.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTPgetMO.Location = New System.Drawing.Point(516, 70)
        Me.cmdFTPgetMO.Name = "cmdFTPgetMO"
        Me.cmdFTPgetMO.Size = New System.Drawing.Size(134, 43)
        Me.cmdFTPgetMO.TabIndex = 38
        Me.cmdFTPgetMO.Text = "轉入配送MO檔"
        Me.cmdFTPgetMO.UseVisualStyleBackColor = False
        '
        'cmdQuery
        '
        Me.cmdQuery.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdQuery.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuery.Location = New System.Drawing.Point(516, 21)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(134, 43)
        Me.cmdQuery.TabIndex = 37
        Me.cmdQuery.Text = "進貨入庫查詢"
        Me.cmdQuery.UseVisualStyleBackColor = False
        Me.cmdQuery.Visible = False
        '
        'txtSuppID
        '
        Me.txtSuppID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSuppID.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtSuppID.Location = New System.Drawing.Point(143, 47)
        Me.txtSuppID.Name = "txtSuppID"
        Me.txtSuppID.ReadOnly = True
        Me.txtSuppID.Size = New System.Drawing.Size(102, 28)
        Me.txtSuppID.TabIndex = 36
        '
        'lblSupp
        '
        Me.lblSupp.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSupp.ForeColor = System.Drawing.Color.Blue
        Me.lblSupp.Location = New System.Drawing.Point(28, 52)
        Me.lblSupp.Name = "lblSupp"
        Me.lblSupp.Size = New System.Drawing.Size(109, 18)
        Me.lblSupp.TabIndex = 35
        Me.lblSupp.Text = "廠商別:"
        Me.lblSupp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOPDate
        '
        Me.txtOPDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOPDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtOPDate.Location = New System.Drawing.Point(143, 13)
        Me.txtOPDate.Name = "txtOPDate"
        Me.txtOPDate.ReadOnly = True
        Me.txtOPDate.Size = New System.Drawing.Size(102, 28)
        Me.txtOPDate.TabIndex = 22
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdExec.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExec.Location = New System.Drawing.Point(329, 26)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(122, 44)
        Me.cmdExec.TabIndex = 34
        Me.cmdExec.Text = "進貨入庫"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(28, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 18)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "入庫日期:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMatOrder
        '
        Me.pnlMatOrder.Controls.Add(Me.cmdSendBHQ)
        Me.pnlMatOrder.Controls.Add(Me.chkCheckType)
        Me.pnlMatOrder.Controls.Add(Me.cmdPrintMatOrder)
        Me.pnlMatOrder.Controls.Add(Me.txtShiftID)
        Me.pnlMatOrder.Controls.Add(Me.txtShiftName)
        Me.pnlMatOrder.Controls.Add(Me.lblShift)
        Me.pnlMatOrder.Controls.Add(Me.txtOrderDate)
        Me.pnlMatOrder.Controls.Add(Me.cmdOrder)
        Me.pnlMatOrder.Controls.Add(Me.lblLastOrderTime)
        Me.pnlMatOrder.Controls.Add(Me.lbl101)
        Me.pnlMatOrder.Location = New System.Drawing.Point(28, 26)
        Me.pnlMatOrder.Name = "pnlMatOrder"
        Me.pnlMatOrder.Size = New System.Drawing.Size(725, 127)
        Me.pnlMatOrder.TabIndex = 35
        '
        'cmdSendBHQ
        '
        Me.cmdSendBHQ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSendBHQ.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendBHQ.Location = New System.Drawing.Point(460, 18)
        Me.cmdSendBHQ.Name = "cmdSendBHQ"
        Me.cmdSendBHQ.Size = New System.Drawing.Size(135, 44)
        Me.cmdSendBHQ.TabIndex = 38
        Me.cmdSendBHQ.Text = "訂貨傳送總公司"
        Me.cmdSendBHQ.UseVisualStyleBackColor = False
        '
        'chkCheckType
        '
        Me.chkCheckType.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckType.Location = New System.Drawing.Point(18, 90)
        Me.chkCheckType.Name = "chkCheckType"
        Me.chkCheckType.Size = New System.Drawing.Size(169, 29)
        Me.chkCheckType.TabIndex = 36
        Me.chkCheckType.Text = "需指定訂貨類別"
        Me.chkCheckType.UseVisualStyleBackColor = True
        '
        'cmdPrintMatOrder
        '
        Me.cmdPrintMatOrder.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdPrintMatOrder.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrintMatOrder.Location = New System.Drawing.Point(569, 71)
        Me.cmdPrintMatOrder.Name = "cmdPrintMatOrder"
        Me.cmdPrintMatOrder.Size = New System.Drawing.Size(134, 43)
        Me.cmdPrintMatOrder.TabIndex = 31
        Me.cmdPrintMatOrder.Text = "訂貨入庫差異表"
        Me.cmdPrintMatOrder.UseVisualStyleBackColor = False
        Me.cmdPrintMatOrder.Visible = False
        '
        'txtShiftID
        '
        Me.txtShiftID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtShiftID.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtShiftID.Location = New System.Drawing.Point(251, 47)
        Me.txtShiftID.Name = "txtShiftID"
        Me.txtShiftID.ReadOnly = True
        Me.txtShiftID.Size = New System.Drawing.Size(35, 28)
        Me.txtShiftID.TabIndex = 37
        Me.txtShiftID.Visible = False
        '
        'txtShiftName
        '
        Me.txtShiftName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtShiftName.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtShiftName.Location = New System.Drawing.Point(143, 47)
        Me.txtShiftName.Name = "txtShiftName"
        Me.txtShiftName.ReadOnly = True
        Me.txtShiftName.Size = New System.Drawing.Size(102, 28)
        Me.txtShiftName.TabIndex = 36
        '
        'lblShift
        '
        Me.lblShift.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblShift.ForeColor = System.Drawing.Color.Blue
        Me.lblShift.Location = New System.Drawing.Point(28, 52)
        Me.lblShift.Name = "lblShift"
        Me.lblShift.Size = New System.Drawing.Size(109, 18)
        Me.lblShift.TabIndex = 35
        Me.lblShift.Text = "班別:"
        Me.lblShift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOrderDate
        '
        Me.txtOrderDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOrderDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtOrderDate.Location = New System.Drawing.Point(143, 13)
        Me.txtOrderDate.Name = "txtOrderDate"
        Me.txtOrderDate.ReadOnly = True
        Me.txtOrderDate.Size = New System.Drawing.Size(102, 28)
        Me.txtOrderDate.TabIndex = 22
        '
        'cmdOrder
        '
        Me.cmdOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdOrder.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrder.Location = New System.Drawing.Point(329, 18)
        Me.cmdOrder.Name = "cmdOrder"
        Me.cmdOrder.Size = New System.Drawing.Size(110, 44)
        Me.cmdOrder.TabIndex = 34
        Me.cmdOrder.Text = "訂貨作業"
        Me.cmdOrder.UseVisualStyleBackColor = False
        '
        'lblLastOrderTime
        '
        Me.lblLastOrderTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLastOrderTime.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lblLastOrderTime.ForeColor = System.Drawing.Color.Blue
        Me.lblLastOrderTime.Location = New System.Drawing.Point(384, 90)
        Me.lblLastOrderTime.Name = "lblLastOrderTime"
        Me.lblLastOrderTime.Size = New System.Drawing.Size(165, 24)
        Me.lblLastOrderTime.TabIndex = 29
        '
        'lbl101
        '
        Me.lbl101.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbl101.ForeColor = System.Drawing.Color.Blue
        Me.lbl101.Location = New System.Drawing.Point(28, 18)
        Me.lbl101.Name = "lbl101"
        Me.lbl101.Size = New System.Drawing.Size(109, 18)
        Me.lbl101.TabIndex = 24
        Me.lbl101.Text = "訂貨日期:"
        Me.lbl101.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMatType
        '
        Me.txtMatType.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtMatType.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatType.Location = New System.Drawing.Point(171, 178)
        Me.txtMatType.Name = "txtMatType"
        Me.txtMatType.ReadOnly = True
        Me.txtMatType.Size = New System.Drawing.Size(102, 27)
        Me.txtMatType.TabIndex = 27
        '
        'lbl104
        '
        Me.lbl104.BackColor = System.Drawing.Color.White
        Me.lbl104.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl104.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lbl104.ForeColor = System.Drawing.Color.Blue
        Me.lbl104.Location = New System.Drawing.Point(65, 178)
        Me.lbl104.Name = "lbl104"
        Me.lbl104.Size = New System.Drawing.Size(100, 28)
        Me.lbl104.TabIndex = 28
        Me.lbl104.Text = "指定類別:"
        Me.lbl104.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.lblSuppID)
        Me.pag2.Controls.Add(Me.txtQryText)
        Me.pag2.Controls.Add(Me.cmdNextS)
        Me.pag2.Controls.Add(Me.Label3)
        Me.pag2.Controls.Add(Me.cmdAddNew)
        Me.pag2.Controls.Add(Me.cmdDown)
        Me.pag2.Controls.Add(Me.cmdUp)
        Me.pag2.Controls.Add(Me.cmdSaveFGEdit)
        Me.pag2.Controls.Add(Me.cmdPrint)
        Me.pag2.Controls.Add(Me.txtMatTime)
        Me.pag2.Controls.Add(Me.lblMatTime)
        Me.pag2.Controls.Add(Me.fgEdit)
        Me.pag2.Location = New System.Drawing.Point(1, 43)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 446)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "入庫記錄"
        '
        'lblSuppID
        '
        Me.lblSuppID.BackColor = System.Drawing.Color.White
        Me.lblSuppID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSuppID.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSuppID.ForeColor = System.Drawing.Color.Blue
        Me.lblSuppID.Location = New System.Drawing.Point(379, 11)
        Me.lblSuppID.Name = "lblSuppID"
        Me.lblSuppID.Size = New System.Drawing.Size(93, 28)
        Me.lblSuppID.TabIndex = 39
        Me.lblSuppID.Text = "lblSuppID"
        Me.lblSuppID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSuppID.Visible = False
        '
        'txtQryText
        '
        Me.txtQryText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtQryText.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtQryText.Location = New System.Drawing.Point(60, 11)
        Me.txtQryText.Name = "txtQryText"
        Me.txtQryText.Size = New System.Drawing.Size(97, 28)
        Me.txtQryText.TabIndex = 38
        '
        'cmdNextS
        '
        Me.cmdNextS.BackColor = System.Drawing.Color.LightGray
        Me.cmdNextS.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextS.Location = New System.Drawing.Point(163, 11)
        Me.cmdNextS.Name = "cmdNextS"
        Me.cmdNextS.Size = New System.Drawing.Size(32, 28)
        Me.cmdNextS.TabIndex = 37
        Me.cmdNextS.Text = ">>"
        Me.cmdNextS.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(FGCOL_FileDate, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 30)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "查詢"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdAddNew
        '
        Me.cmdAddNew.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdAddNew.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdAddNew.Location = New System.Drawing.Point(497, 9)
        Me.cmdAddNew.Name = "cmdAddNew"
        Me.cmdAddNew.Size = New System.Drawing.Size(81, 42)
        Me.cmdAddNew.TabIndex = 34
        Me.cmdAddNew.Text = "確認寫入"
        Me.cmdAddNew.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.Color.LightGray
        Me.cmdDown.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdDown.Location = New System.Drawing.Point(733, 376)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(50, 61)
        Me.cmdDown.TabIndex = 33
        Me.cmdDown.Text = "下移"
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.Color.LightGray
        Me.cmdUp.Font = New System.Drawing.Font("Tahoma", 12.75!)
        Me.cmdUp.Location = New System.Drawing.Point(732, 62)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(50, 61)
        Me.cmdUp.TabIndex = 32
        Me.cmdUp.Text = "上移"
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdSaveFGEdit
        '
        Me.cmdSaveFGEdit.BackColor = System.Drawing.Color.LightGray
        Me.cmdSaveFGEdit.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSaveFGEdit.Location = New System.Drawing.Point(678, 9)
        Me.cmdSaveFGEdit.Name = "cmdSaveFGEdit"
        Me.cmdSaveFGEdit.Size = New System.Drawing.Size(86, 42)
        Me.cmdSaveFGEdit.TabIndex = 31
        Me.cmdSaveFGEdit.Text = "存文字檔"
        Me.cmdSaveFGEdit.UseVisualStyleBackColor = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.Color.LightGray
        Me.cmdPrint.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdPrint.Location = New System.Drawing.Point(595, 9)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(77, 42)
        Me.cmdPrint.TabIndex = 29
        Me.cmdPrint.Text = "&P 列印"
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'txtMatTime
        '
        Me.txtMatTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMatTime.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtMatTime.Location = New System.Drawing.Point(281, 11)
        Me.txtMatTime.Name = "txtMatTime"
        Me.txtMatTime.Size = New System.Drawing.Size(92, 28)
        Me.txtMatTime.TabIndex = 26
        '
        'lblMatTime
        '
        Me.lblMatTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMatTime.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMatTime.ForeColor = System.Drawing.Color.Black
        Me.lblMatTime.Location = New System.Drawing.Point(214, 12)
        Me.lblMatTime.Name = "lblMatTime"
        Me.lblMatTime.Size = New System.Drawing.Size(61, 27)
        Me.lblMatTime.TabIndex = 27
        Me.lblMatTime.Text = "批次"
        Me.lblMatTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fgEdit
        '
        Me.fgEdit.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgEdit.ExtendLastCol = True
        Me.fgEdit.FixedCols = 0
        Me.fgEdit.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgEdit.Location = New System.Drawing.Point(2, 62)
        Me.fgEdit.Name = "fgEdit"
        Me.fgEdit.NodeClosedPicture = Nothing
        Me.fgEdit.NodeOpenPicture = Nothing
        Me.fgEdit.OutlineCol = -1
        Me.fgEdit.RowHeightMin = 30
        Me.fgEdit.SelectionMode = CType(1, C1.Win.C1FlexGrid.Classic.SelModeSettings)
        Me.fgEdit.Size = New System.Drawing.Size(728, 388)
        Me.fgEdit.StyleInfo = resources.GetString("fgEdit.StyleInfo")
        Me.fgEdit.TabIndex = 22
        Me.fgEdit.TreeColor = System.Drawing.Color.DarkGray
        Me.fgEdit.VisualStyle = CType(5, C1.Win.C1FlexGrid.VisualStyle)
        '
        'pag3
        '
        Me.pag3.Controls.Add(Me.Button4)
        Me.pag3.Controls.Add(Me.cmdSaveOrder)
        Me.pag3.Controls.Add(Me.cmdSaveFGOrder)
        Me.pag3.Controls.Add(Me.cmdPrintOrder)
        Me.pag3.Controls.Add(Me.txtOrderDate1)
        Me.pag3.Controls.Add(Me.Label5)
        Me.pag3.Controls.Add(Me.txtQryText2)
        Me.pag3.Controls.Add(Me.cmdDown2)
        Me.pag3.Controls.Add(Me.cmdUP2)
        Me.pag3.Controls.Add(Me.lbl301)
        Me.pag3.Controls.Add(Me.fgOrder)
        Me.pag3.Location = New System.Drawing.Point(1, 43)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(785, 446)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "訂貨作業"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.LightGray
        Me.Button4.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(163, 16)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(45, 28)
        Me.Button4.TabIndex = 50
        Me.Button4.Text = ">>"
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Visible = False
        '
        'cmdSaveOrder
        '
        Me.cmdSaveOrder.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.cmdSaveOrder.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSaveOrder.Location = New System.Drawing.Point(517, FGCOL_FileDate)
        Me.cmdSaveOrder.Name = "cmdSaveOrder"
        Me.cmdSaveOrder.Size = New System.Drawing.Size(81, 42)
        Me.cmdSaveOrder.TabIndex = 49
        Me.cmdSaveOrder.Text = "確認寫入"
        Me.cmdSaveOrder.UseVisualStyleBackColor = False
        '
        'cmdSaveFGOrder
        '
        Me.cmdSaveFGOrder.BackColor = System.Drawing.Color.LightGray
        Me.cmdSaveFGOrder.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSaveFGOrder.Location = New System.Drawing.Point(687, FGCOL_FileDate)
        Me.cmdSaveFGOrder.Name = "cmdSaveFGOrder"
        Me.cmdSaveFGOrder.Size = New System.Drawing.Size(86, 42)
        Me.cmdSaveFGOrder.TabIndex = 48
        Me.cmdSaveFGOrder.Text = "存文字檔"
        Me.cmdSaveFGOrder.UseVisualStyleBackColor = False
        '
        'cmdPrintOrder
        '
        Me.cmdPrintOrder.BackColor = System.Drawing.Color.LightGray
        Me.cmdPrintOrder.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdPrintOrder.Location = New System.Drawing.Point(619, FGCOL_FileDate)
        Me.cmdPrintOrder.Name = "cmdPrintOrder"
        Me.cmdPrintOrder.Size = New System.Drawing.Size(62, 42)
        Me.cmdPrintOrder.TabIndex = 47
        Me.cmdPrintOrder.Text = "&P 列印"
        Me.cmdPrintOrder.UseVisualStyleBackColor = False
        '
        'txtOrderDate1
        '
        Me.txtOrderDate1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtOrderDate1.Location = New System.Drawing.Point(322, 15)
        Me.txtOrderDate1.Name = "txtOrderDate1"
        Me.txtOrderDate1.Size = New System.Drawing.Size(104, 28)
        Me.txtOrderDate1.TabIndex = 45
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(226, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 27)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "訂貨日期:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQryText2
        '
        Me.txtQryText2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtQryText2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtQryText2.Location = New System.Drawing.Point(60, 15)
        Me.txtQryText2.Name = "txtQryText2"
        Me.txtQryText2.Size = New System.Drawing.Size(97, 28)
        Me.txtQryText2.TabIndex = 44
        '
        'cmdDown2
        '
        Me.cmdDown2.BackColor = System.Drawing.Color.DarkGray
        Me.cmdDown2.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdDown2.Location = New System.Drawing.Point(734, 363)
        Me.cmdDown2.Name = "cmdDown2"
        Me.cmdDown2.Size = New System.Drawing.Size(52, 80)
        Me.cmdDown2.TabIndex = 42
        Me.cmdDown2.Text = "下移"
        Me.cmdDown2.UseVisualStyleBackColor = False
        '
        'cmdUP2
        '
        Me.cmdUP2.BackColor = System.Drawing.Color.DarkGray
        Me.cmdUP2.Font = New System.Drawing.Font("Tahoma", 11.75!)
        Me.cmdUP2.Location = New System.Drawing.Point(733, 68)
        Me.cmdUP2.Name = "cmdUP2"
        Me.cmdUP2.Size = New System.Drawing.Size(52, 74)
        Me.cmdUP2.TabIndex = 41
        Me.cmdUP2.Text = "上移"
        Me.cmdUP2.UseVisualStyleBackColor = False
        '
        'lbl301
        '
        Me.lbl301.AutoSize = True
        Me.lbl301.Font = New System.Drawing.Font("新細明體", 13.0!)
        Me.lbl301.ForeColor = System.Drawing.Color.Blue
        Me.lbl301.Location = New System.Drawing.Point(5, 20)
        Me.lbl301.Name = "lbl301"
        Me.lbl301.Size = New System.Drawing.Size(49, 18)
        Me.lbl301.TabIndex = 29
        Me.lbl301.Text = "查詢:"
        '
        'fgOrder
        '
        Me.fgOrder.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgOrder.ExtendLastCol = True
        Me.fgOrder.FixedCols = 0
        Me.fgOrder.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgOrder.Location = New System.Drawing.Point(3, 58)
        Me.fgOrder.Name = "fgOrder"
        Me.fgOrder.NodeClosedPicture = Nothing
        Me.fgOrder.NodeOpenPicture = Nothing
        Me.fgOrder.OutlineCol = -1
        Me.fgOrder.RowHeightMin = 30
        Me.fgOrder.SelectionMode = CType(1, C1.Win.C1FlexGrid.Classic.SelModeSettings)
        Me.fgOrder.Size = New System.Drawing.Size(729, 390)
        Me.fgOrder.StyleInfo = resources.GetString("fgOrder.StyleInfo")
        Me.fgOrder.TabIndex = 23
        Me.fgOrder.TreeColor = System.Drawing.Color.DarkGray
        Me.fgOrder.VisualStyle = CType(5, C1.Win.C1FlexGrid.VisualStyle)
        '
        'pag4
        '
        Me.pag4.Controls.Add(Me.cmdImportSendFile)
        Me.pag4.Controls.Add(Me.cmdSelectFile)
        Me.pag4.Controls.Add(Me.txtSendFileDir)
        Me.pag4.Controls.Add(Me.Label6)
        Me.pag4.Location = New System.Drawing.Point(1, 43)
        Me.pag4.Name = "pag4"
        Me.pag4.Size = New System.Drawing.Size(785, 446)
        Me.pag4.TabIndex = 3
        Me.pag4.Text = "配送檔轉入"
        '
        'cmdImportSendFile
        '
        Me.cmdImportSendFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdImportSendFile.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportSendFile.Location = New System.Drawing.Point(456, 122)
        Me.cmdImportSendFile.Name = "cmdImportSendFile"
        Me.cmdImportSendFile.Size = New System.Drawing.Size(142, 70)
        Me.cmdImportSendFile.TabIndex = 39
        Me.cmdImportSendFile.Text = "轉入總部配送檔(MatOrder.txt)"
        Me.cmdImportSendFile.UseVisualStyleBackColor = False
        '
        'cmdSelectFile
        '
        Me.cmdSelectFile.BackColor = System.Drawing.Color.LightGray
        Me.cmdSelectFile.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectFile.Location = New System.Drawing.Point(553, 61)
        Me.cmdSelectFile.Name = "cmdSelectFile"
        Me.cmdSelectFile.Size = New System.Drawing.Size(45, 28)
        Me.cmdSelectFile.TabIndex = 38
        Me.cmdSelectFile.Text = "..."
        Me.cmdSelectFile.UseVisualStyleBackColor = False
        '
        'txtSendFileDir
        '
        Me.txtSendFileDir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSendFileDir.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtSendFileDir.Location = New System.Drawing.Point(182, 61)
        Me.txtSendFileDir.Name = "txtSendFileDir"
        Me.txtSendFileDir.ReadOnly = True
        Me.txtSendFileDir.Size = New System.Drawing.Size(353, 28)
        Me.txtSendFileDir.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(67, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 18)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "總部配送檔"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        '
        'pagSetting
        '
        Me.pagSetting.Controls.Add(Me.chkUseBKMatIO)
        Me.pagSetting.Controls.Add(Me.chkAutoIO)
        Me.pagSetting.Controls.Add(Me.chkCustLabel_3)
        Me.pagSetting.Controls.Add(Me.chkDDMOSend)
        Me.pagSetting.Controls.Add(Me.chkNoMatRpt)
        Me.pagSetting.Controls.Add(Me.chkMatIOAdd)
        Me.pagSetting.Controls.Add(Me.chkT88remark)
        Me.pagSetting.Controls.Add(Me.chkSkipIdleMat)
        Me.pagSetting.Controls.Add(Me.chkTM88)
        Me.pagSetting.Controls.Add(Me.chkDDMOmatno)
        Me.pagSetting.Controls.Add(Me.chkNoQty0)
        Me.pagSetting.Location = New System.Drawing.Point(1, 43)
        Me.pagSetting.Name = "pagSetting"
        Me.pagSetting.Size = New System.Drawing.Size(785, 446)
        Me.pagSetting.TabIndex = 4
        Me.pagSetting.Text = "設定"
        '
        'fmMain
        '
        Me.C1SizerLight1.SetAutoResize(Me, False)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(793, 575)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmAP217"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        Me.pnlMatIO.ResumeLayout(False)
        Me.pnlMatIO.PerformLayout()
        Me.pnlMatOrder.ResumeLayout(False)
        Me.pnlMatOrder.PerformLayout()
        Me.pag2.ResumeLayout(False)
        Me.pag2.PerformLayout()
        CType(Me.fgEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag3.ResumeLayout(False)
        Me.pag3.PerformLayout()
        CType(Me.fgOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4.ResumeLayout(False)
        Me.pag4.PerformLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagSetting.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

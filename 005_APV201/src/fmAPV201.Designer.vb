<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmAPV201
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAPV201))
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
        Me.cmdPrint4 = New System.Windows.Forms.Button()
        Me.cmdQuery = New System.Windows.Forms.Button()
        Me.lbl12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCustType = New System.Windows.Forms.TextBox()
        Me.lbl15 = New System.Windows.Forms.Label()
        Me.txtStoreID = New System.Windows.Forms.TextBox()
        Me.lbl22 = New System.Windows.Forms.Label()
        Me.lbl21 = New System.Windows.Forms.Label()
        Me.lbl18 = New System.Windows.Forms.Label()
        Me.lbl20 = New System.Windows.Forms.Label()
        Me.txtCountCheckMax = New System.Windows.Forms.TextBox()
        Me.txtCountCheck = New System.Windows.Forms.TextBox()
        Me.lbl19 = New System.Windows.Forms.Label()
        Me.txtTotalAmtE = New System.Windows.Forms.TextBox()
        Me.lbl17 = New System.Windows.Forms.Label()
        Me.txtTotalAmtB = New System.Windows.Forms.TextBox()
        Me.lbl16 = New System.Windows.Forms.Label()
        Me.txtLastDateE = New System.Windows.Forms.TextBox()
        Me.lbl14 = New System.Windows.Forms.Label()
        Me.txtLastDateB = New System.Windows.Forms.TextBox()
        Me.lbl13 = New System.Windows.Forms.Label()
        Me.txtBirthday = New System.Windows.Forms.TextBox()
        Me.lbl11 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.txtDiscRate = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel41 = New System.Windows.Forms.Label()
        Me.txtCustMark = New System.Windows.Forms.TextBox()
        Me.lbl02 = New System.Windows.Forms.Label()
        Me.txtIsuDateE = New System.Windows.Forms.TextBox()
        Me.lbl10 = New System.Windows.Forms.Label()
        Me.txtIsuDateB = New System.Windows.Forms.TextBox()
        Me.lbl09 = New System.Windows.Forms.Label()
        Me.txtGoodThruE = New System.Windows.Forms.TextBox()
        Me.lbl08 = New System.Windows.Forms.Label()
        Me.txtGoodThruB = New System.Windows.Forms.TextBox()
        Me.lbl07 = New System.Windows.Forms.Label()
        Me.txtCustNOE = New System.Windows.Forms.TextBox()
        Me.lbl06 = New System.Windows.Forms.Label()
        Me.txtCustNOB = New System.Windows.Forms.TextBox()
        Me.lbl05 = New System.Windows.Forms.Label()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdPointSet = New System.Windows.Forms.Button()
        Me.cmdPointAdd = New System.Windows.Forms.Button()
        Me.cmdPointDeduct = New System.Windows.Forms.Button()
        Me.cmdUpdateGoodThru = New System.Windows.Forms.Button()
        Me.cmdUpdateDiscRate = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExportMobile = New System.Windows.Forms.Button()
        Me.cmdPrint2 = New System.Windows.Forms.Button()
        Me.fgList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.pag4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.pag5 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pag2.SuspendLayout()
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlBottom.Location = New System.Drawing.Point(0, 529)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(792, 41)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(128, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(545, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(112, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(680, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = 10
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
        Me.lblDate.Location = New System.Drawing.Point(643, 6)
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
        Me.lblProgID.Text = "APV201"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(250, 3)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "客戶資料分析報表"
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
        Me.TabPage.Controls.Add(Me.pag5)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage.Location = New System.Drawing.Point(2, 2)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(787, 488)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = CType(4, C1.Win.C1Command.TabStyleEnum)
        Me.TabPage.VisualStyleBase = CType(11, C1.Win.C1Command.VisualStyle)
        '
        'pag1
        '
        Me.pag1.BackColor = System.Drawing.Color.PaleTurquoise
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.cmdPrint4)
        Me.pag1.Controls.Add(Me.cmdQuery)
        Me.pag1.Controls.Add(Me.lbl12)
        Me.pag1.Controls.Add(Me.GroupBox1)
        Me.pag1.Controls.Add(Me.txtBirthday)
        Me.pag1.Controls.Add(Me.lbl11)
        Me.pag1.Controls.Add(Me.txtRemark)
        Me.pag1.Controls.Add(Me.lblRemark)
        Me.pag1.Controls.Add(Me.txtDiscRate)
        Me.pag1.Controls.Add(Me.lblFieldLabel41)
        Me.pag1.Controls.Add(Me.txtCustMark)
        Me.pag1.Controls.Add(Me.lbl02)
        Me.pag1.Controls.Add(Me.txtIsuDateE)
        Me.pag1.Controls.Add(Me.lbl10)
        Me.pag1.Controls.Add(Me.txtIsuDateB)
        Me.pag1.Controls.Add(Me.lbl09)
        Me.pag1.Controls.Add(Me.txtGoodThruE)
        Me.pag1.Controls.Add(Me.lbl08)
        Me.pag1.Controls.Add(Me.txtGoodThruB)
        Me.pag1.Controls.Add(Me.lbl07)
        Me.pag1.Controls.Add(Me.txtCustNOE)
        Me.pag1.Controls.Add(Me.lbl06)
        Me.pag1.Controls.Add(Me.txtCustNOB)
        Me.pag1.Controls.Add(Me.lbl05)
        Me.pag1.Location = New System.Drawing.Point(1, 35)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 452)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "分析報表"
        '
        'cmdPrint4
        '
        Me.cmdPrint4.BackColor = System.Drawing.Color.Gainsboro
        Me.cmdPrint4.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdPrint4.Location = New System.Drawing.Point(636, 317)
        Me.cmdPrint4.Name = "cmdPrint4"
        Me.cmdPrint4.Size = New System.Drawing.Size(106, 53)
        Me.cmdPrint4.TabIndex = 144
        Me.cmdPrint4.Text = "會員消費分析表"
        Me.cmdPrint4.UseVisualStyleBackColor = False
        '
        'cmdQuery
        '
        Me.cmdQuery.BackColor = System.Drawing.Color.MediumAquamarine
        Me.cmdQuery.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdQuery.Location = New System.Drawing.Point(636, 255)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(106, 53)
        Me.cmdQuery.TabIndex = 143
        Me.cmdQuery.Text = "查詢"
        Me.cmdQuery.UseVisualStyleBackColor = False
        '
        'lbl12
        '
        Me.lbl12.AutoSize = True
        Me.lbl12.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl12.ForeColor = System.Drawing.Color.Black
        Me.lbl12.Location = New System.Drawing.Point(582, 111)
        Me.lbl12.Name = "lbl12"
        Me.lbl12.Size = New System.Drawing.Size(24, 16)
        Me.lbl12.TabIndex = 142
        Me.lbl12.Text = "月"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Honeydew
        Me.GroupBox1.Controls.Add(Me.txtCustType)
        Me.GroupBox1.Controls.Add(Me.lbl15)
        Me.GroupBox1.Controls.Add(Me.txtStoreID)
        Me.GroupBox1.Controls.Add(Me.lbl22)
        Me.GroupBox1.Controls.Add(Me.lbl21)
        Me.GroupBox1.Controls.Add(Me.lbl18)
        Me.GroupBox1.Controls.Add(Me.lbl20)
        Me.GroupBox1.Controls.Add(Me.txtCountCheckMax)
        Me.GroupBox1.Controls.Add(Me.txtCountCheck)
        Me.GroupBox1.Controls.Add(Me.lbl19)
        Me.GroupBox1.Controls.Add(Me.txtTotalAmtE)
        Me.GroupBox1.Controls.Add(Me.lbl17)
        Me.GroupBox1.Controls.Add(Me.txtTotalAmtB)
        Me.GroupBox1.Controls.Add(Me.lbl16)
        Me.GroupBox1.Controls.Add(Me.txtLastDateE)
        Me.GroupBox1.Controls.Add(Me.lbl14)
        Me.GroupBox1.Controls.Add(Me.txtLastDateB)
        Me.GroupBox1.Controls.Add(Me.lbl13)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 222)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(565, 175)
        Me.GroupBox1.TabIndex = 141
        Me.GroupBox1.TabStop = False
        '
        'txtCustType
        '
        Me.txtCustType.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustType.Location = New System.Drawing.Point(452, 25)
        Me.txtCustType.Name = "txtCustType"
        Me.txtCustType.Size = New System.Drawing.Size(63, 28)
        Me.txtCustType.TabIndex = 141
        '
        'lbl15
        '
        Me.lbl15.AutoSize = True
        Me.lbl15.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl15.ForeColor = System.Drawing.Color.Black
        Me.lbl15.Location = New System.Drawing.Point(391, 31)
        Me.lbl15.Name = "lbl15"
        Me.lbl15.Size = New System.Drawing.Size(60, 16)
        Me.lbl15.TabIndex = 142
        Me.lbl15.Text = "客戶別:"
        '
        'txtStoreID
        '
        Me.txtStoreID.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtStoreID.Location = New System.Drawing.Point(118, 131)
        Me.txtStoreID.Name = "txtStoreID"
        Me.txtStoreID.Size = New System.Drawing.Size(129, 28)
        Me.txtStoreID.TabIndex = 139
        '
        'lbl22
        '
        Me.lbl22.AutoSize = True
        Me.lbl22.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl22.Location = New System.Drawing.Point(43, 136)
        Me.lbl22.Name = "lbl22"
        Me.lbl22.Size = New System.Drawing.Size(76, 16)
        Me.lbl22.TabIndex = 140
        Me.lbl22.Text = "消費店別:"
        '
        'lbl21
        '
        Me.lbl21.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl21.Location = New System.Drawing.Point(390, 95)
        Me.lbl21.Name = "lbl21"
        Me.lbl21.Size = New System.Drawing.Size(50, 26)
        Me.lbl21.TabIndex = 50
        Me.lbl21.Text = "(以下)"
        Me.lbl21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl18
        '
        Me.lbl18.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl18.Location = New System.Drawing.Point(408, 63)
        Me.lbl18.Name = "lbl18"
        Me.lbl18.Size = New System.Drawing.Size(50, 26)
        Me.lbl18.TabIndex = 49
        Me.lbl18.Text = "(以下)"
        Me.lbl18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl20
        '
        Me.lbl20.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl20.Location = New System.Drawing.Point(217, 98)
        Me.lbl20.Name = "lbl20"
        Me.lbl20.Size = New System.Drawing.Size(50, 26)
        Me.lbl20.TabIndex = 48
        Me.lbl20.Text = "(以上)"
        Me.lbl20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCountCheckMax
        '
        Me.txtCountCheckMax.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountCheckMax.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCountCheckMax.Location = New System.Drawing.Point(290, 96)
        Me.txtCountCheckMax.Name = "txtCountCheckMax"
        Me.txtCountCheckMax.Size = New System.Drawing.Size(94, 28)
        Me.txtCountCheckMax.TabIndex = 47
        '
        'txtCountCheck
        '
        Me.txtCountCheck.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountCheck.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCountCheck.Location = New System.Drawing.Point(118, 96)
        Me.txtCountCheck.Name = "txtCountCheck"
        Me.txtCountCheck.Size = New System.Drawing.Size(94, 28)
        Me.txtCountCheck.TabIndex = 45
        '
        'lbl19
        '
        Me.lbl19.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl19.Location = New System.Drawing.Point(11, 96)
        Me.lbl19.Name = "lbl19"
        Me.lbl19.Size = New System.Drawing.Size(108, 26)
        Me.lbl19.TabIndex = 44
        Me.lbl19.Text = "期間交易次數:"
        Me.lbl19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotalAmtE
        '
        Me.txtTotalAmtE.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalAmtE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTotalAmtE.Location = New System.Drawing.Point(290, 61)
        Me.txtTotalAmtE.Name = "txtTotalAmtE"
        Me.txtTotalAmtE.Size = New System.Drawing.Size(113, 28)
        Me.txtTotalAmtE.TabIndex = 43
        '
        'lbl17
        '
        Me.lbl17.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl17.Location = New System.Drawing.Point(234, 62)
        Me.lbl17.Name = "lbl17"
        Me.lbl17.Size = New System.Drawing.Size(50, 26)
        Me.lbl17.TabIndex = 42
        Me.lbl17.Text = "(以上)"
        Me.lbl17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotalAmtB
        '
        Me.txtTotalAmtB.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalAmtB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTotalAmtB.Location = New System.Drawing.Point(118, 61)
        Me.txtTotalAmtB.Name = "txtTotalAmtB"
        Me.txtTotalAmtB.Size = New System.Drawing.Size(113, 28)
        Me.txtTotalAmtB.TabIndex = 41
        '
        'lbl16
        '
        Me.lbl16.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl16.Location = New System.Drawing.Point(11, 61)
        Me.lbl16.Name = "lbl16"
        Me.lbl16.Size = New System.Drawing.Size(108, 26)
        Me.lbl16.TabIndex = 40
        Me.lbl16.Text = "期間交易金額:"
        Me.lbl16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLastDateE
        '
        Me.txtLastDateE.BackColor = System.Drawing.Color.Cornsilk
        Me.txtLastDateE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtLastDateE.Location = New System.Drawing.Point(272, 25)
        Me.txtLastDateE.Name = "txtLastDateE"
        Me.txtLastDateE.Size = New System.Drawing.Size(113, 28)
        Me.txtLastDateE.TabIndex = 39
        '
        'lbl14
        '
        Me.lbl14.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl14.Location = New System.Drawing.Point(234, 26)
        Me.lbl14.Name = "lbl14"
        Me.lbl14.Size = New System.Drawing.Size(35, 26)
        Me.lbl14.TabIndex = 38
        Me.lbl14.Text = "-至-"
        Me.lbl14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLastDateB
        '
        Me.txtLastDateB.BackColor = System.Drawing.Color.Cornsilk
        Me.txtLastDateB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtLastDateB.Location = New System.Drawing.Point(118, 25)
        Me.txtLastDateB.Name = "txtLastDateB"
        Me.txtLastDateB.Size = New System.Drawing.Size(113, 28)
        Me.txtLastDateB.TabIndex = 37
        '
        'lbl13
        '
        Me.lbl13.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl13.Location = New System.Drawing.Point(11, 25)
        Me.lbl13.Name = "lbl13"
        Me.lbl13.Size = New System.Drawing.Size(108, 26)
        Me.lbl13.TabIndex = 36
        Me.lbl13.Text = "最近消費日期:"
        Me.lbl13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBirthday
        '
        Me.txtBirthday.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthday.Location = New System.Drawing.Point(490, 106)
        Me.txtBirthday.Name = "txtBirthday"
        Me.txtBirthday.Size = New System.Drawing.Size(92, 28)
        Me.txtBirthday.TabIndex = 139
        '
        'lbl11
        '
        Me.lbl11.AutoSize = True
        Me.lbl11.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl11.ForeColor = System.Drawing.Color.Black
        Me.lbl11.Location = New System.Drawing.Point(408, 111)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(76, 16)
        Me.lbl11.TabIndex = 140
        Me.lbl11.Text = "客戶生日:"
        '
        'txtRemark
        '
        Me.txtRemark.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark.Location = New System.Drawing.Point(453, 140)
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.Size = New System.Drawing.Size(129, 28)
        Me.txtRemark.TabIndex = 137
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblRemark.Location = New System.Drawing.Point(406, 145)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(44, 16)
        Me.lblRemark.TabIndex = 138
        Me.lblRemark.Text = "備註:"
        '
        'txtDiscRate
        '
        Me.txtDiscRate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtDiscRate.Location = New System.Drawing.Point(135, 140)
        Me.txtDiscRate.Name = "txtDiscRate"
        Me.txtDiscRate.Size = New System.Drawing.Size(63, 28)
        Me.txtDiscRate.TabIndex = 135
        '
        'lblFieldLabel41
        '
        Me.lblFieldLabel41.AutoSize = True
        Me.lblFieldLabel41.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel41.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel41.Location = New System.Drawing.Point(74, 146)
        Me.lblFieldLabel41.Name = "lblFieldLabel41"
        Me.lblFieldLabel41.Size = New System.Drawing.Size(60, 16)
        Me.lblFieldLabel41.TabIndex = 136
        Me.lblFieldLabel41.Text = "折扣率:"
        '
        'txtCustMark
        '
        Me.txtCustMark.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustMark.Location = New System.Drawing.Point(290, 141)
        Me.txtCustMark.Name = "txtCustMark"
        Me.txtCustMark.Size = New System.Drawing.Size(104, 28)
        Me.txtCustMark.TabIndex = 37
        '
        'lbl02
        '
        Me.lbl02.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl02.Location = New System.Drawing.Point(212, 141)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(77, 26)
        Me.lbl02.TabIndex = 36
        Me.lbl02.Text = "特殊事項:"
        Me.lbl02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIsuDateE
        '
        Me.txtIsuDateE.BackColor = System.Drawing.Color.Cornsilk
        Me.txtIsuDateE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtIsuDateE.Location = New System.Drawing.Point(290, 106)
        Me.txtIsuDateE.Name = "txtIsuDateE"
        Me.txtIsuDateE.Size = New System.Drawing.Size(113, 28)
        Me.txtIsuDateE.TabIndex = 35
        '
        'lbl10
        '
        Me.lbl10.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl10.Location = New System.Drawing.Point(252, 107)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(35, 26)
        Me.lbl10.TabIndex = 34
        Me.lbl10.Text = "-至-"
        Me.lbl10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIsuDateB
        '
        Me.txtIsuDateB.BackColor = System.Drawing.Color.Cornsilk
        Me.txtIsuDateB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtIsuDateB.Location = New System.Drawing.Point(136, 106)
        Me.txtIsuDateB.Name = "txtIsuDateB"
        Me.txtIsuDateB.Size = New System.Drawing.Size(113, 28)
        Me.txtIsuDateB.TabIndex = 33
        '
        'lbl09
        '
        Me.lbl09.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl09.Location = New System.Drawing.Point(59, 107)
        Me.lbl09.Name = "lbl09"
        Me.lbl09.Size = New System.Drawing.Size(76, 26)
        Me.lbl09.TabIndex = 32
        Me.lbl09.Text = "發卡日期:"
        Me.lbl09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGoodThruE
        '
        Me.txtGoodThruE.BackColor = System.Drawing.Color.Cornsilk
        Me.txtGoodThruE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtGoodThruE.Location = New System.Drawing.Point(290, 71)
        Me.txtGoodThruE.Name = "txtGoodThruE"
        Me.txtGoodThruE.Size = New System.Drawing.Size(113, 28)
        Me.txtGoodThruE.TabIndex = 31
        '
        'lbl08
        '
        Me.lbl08.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl08.Location = New System.Drawing.Point(252, 72)
        Me.lbl08.Name = "lbl08"
        Me.lbl08.Size = New System.Drawing.Size(35, 26)
        Me.lbl08.TabIndex = 30
        Me.lbl08.Text = "-至-"
        Me.lbl08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGoodThruB
        '
        Me.txtGoodThruB.BackColor = System.Drawing.Color.Cornsilk
        Me.txtGoodThruB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtGoodThruB.Location = New System.Drawing.Point(136, 71)
        Me.txtGoodThruB.Name = "txtGoodThruB"
        Me.txtGoodThruB.Size = New System.Drawing.Size(113, 28)
        Me.txtGoodThruB.TabIndex = 29
        '
        'lbl07
        '
        Me.lbl07.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl07.Location = New System.Drawing.Point(59, 72)
        Me.lbl07.Name = "lbl07"
        Me.lbl07.Size = New System.Drawing.Size(76, 26)
        Me.lbl07.TabIndex = 28
        Me.lbl07.Text = "有效期限:"
        Me.lbl07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustNOE
        '
        Me.txtCustNOE.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtCustNOE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustNOE.Location = New System.Drawing.Point(290, 36)
        Me.txtCustNOE.Name = "txtCustNOE"
        Me.txtCustNOE.Size = New System.Drawing.Size(113, 28)
        Me.txtCustNOE.TabIndex = 27
        '
        'lbl06
        '
        Me.lbl06.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl06.Location = New System.Drawing.Point(253, 36)
        Me.lbl06.Name = "lbl06"
        Me.lbl06.Size = New System.Drawing.Size(35, 26)
        Me.lbl06.TabIndex = 26
        Me.lbl06.Text = "-至-"
        Me.lbl06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustNOB
        '
        Me.txtCustNOB.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtCustNOB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustNOB.Location = New System.Drawing.Point(136, 36)
        Me.txtCustNOB.Name = "txtCustNOB"
        Me.txtCustNOB.Size = New System.Drawing.Size(113, 28)
        Me.txtCustNOB.TabIndex = 25
        '
        'lbl05
        '
        Me.lbl05.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl05.Location = New System.Drawing.Point(59, 36)
        Me.lbl05.Name = "lbl05"
        Me.lbl05.Size = New System.Drawing.Size(76, 26)
        Me.lbl05.TabIndex = 24
        Me.lbl05.Text = "客戶編號:"
        Me.lbl05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.cmdPointSet)
        Me.pag2.Controls.Add(Me.cmdPointAdd)
        Me.pag2.Controls.Add(Me.cmdPointDeduct)
        Me.pag2.Controls.Add(Me.cmdUpdateGoodThru)
        Me.pag2.Controls.Add(Me.cmdUpdateDiscRate)
        Me.pag2.Controls.Add(Me.cmdSave)
        Me.pag2.Controls.Add(Me.cmdExportMobile)
        Me.pag2.Controls.Add(Me.cmdPrint2)
        Me.pag2.Controls.Add(Me.fgList)
        Me.pag2.Location = New System.Drawing.Point(1, 35)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 452)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "瀏覽視窗"
        '
        'cmdPointSet
        '
        Me.cmdPointSet.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cmdPointSet.Location = New System.Drawing.Point(637, 395)
        Me.cmdPointSet.Name = "cmdPointSet"
        Me.cmdPointSet.Size = New System.Drawing.Size(57, 49)
        Me.cmdPointSet.TabIndex = 30
        Me.cmdPointSet.Text = "點數設定"
        Me.cmdPointSet.UseVisualStyleBackColor = True
        '
        'cmdPointAdd
        '
        Me.cmdPointAdd.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cmdPointAdd.Location = New System.Drawing.Point(580, 395)
        Me.cmdPointAdd.Name = "cmdPointAdd"
        Me.cmdPointAdd.Size = New System.Drawing.Size(57, 49)
        Me.cmdPointAdd.TabIndex = 29
        Me.cmdPointAdd.Text = "批次加點"
        Me.cmdPointAdd.UseVisualStyleBackColor = True
        '
        'cmdPointDeduct
        '
        Me.cmdPointDeduct.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cmdPointDeduct.Location = New System.Drawing.Point(513, 395)
        Me.cmdPointDeduct.Name = "cmdPointDeduct"
        Me.cmdPointDeduct.Size = New System.Drawing.Size(57, 49)
        Me.cmdPointDeduct.TabIndex = 28
        Me.cmdPointDeduct.Text = "批次扣點"
        Me.cmdPointDeduct.UseVisualStyleBackColor = True
        '
        'cmdUpdateGoodThru
        '
        Me.cmdUpdateGoodThru.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdUpdateGoodThru.Location = New System.Drawing.Point(401, 396)
        Me.cmdUpdateGoodThru.Name = "cmdUpdateGoodThru"
        Me.cmdUpdateGoodThru.Size = New System.Drawing.Size(66, 49)
        Me.cmdUpdateGoodThru.TabIndex = 27
        Me.cmdUpdateGoodThru.Text = "修改有效期限"
        Me.cmdUpdateGoodThru.UseVisualStyleBackColor = True
        '
        'cmdUpdateDiscRate
        '
        Me.cmdUpdateDiscRate.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.cmdUpdateDiscRate.Location = New System.Drawing.Point(331, 396)
        Me.cmdUpdateDiscRate.Name = "cmdUpdateDiscRate"
        Me.cmdUpdateDiscRate.Size = New System.Drawing.Size(66, 49)
        Me.cmdUpdateDiscRate.TabIndex = 26
        Me.cmdUpdateDiscRate.Text = "設定折扣率"
        Me.cmdUpdateDiscRate.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdSave.Location = New System.Drawing.Point(223, 396)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(57, 49)
        Me.cmdSave.TabIndex = 25
        Me.cmdSave.Text = "存檔"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExportMobile
        '
        Me.cmdExportMobile.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cmdExportMobile.Location = New System.Drawing.Point(163, 396)
        Me.cmdExportMobile.Name = "cmdExportMobile"
        Me.cmdExportMobile.Size = New System.Drawing.Size(57, 49)
        Me.cmdExportMobile.TabIndex = 24
        Me.cmdExportMobile.Text = "轉出手機"
        Me.cmdExportMobile.UseVisualStyleBackColor = True
        '
        'cmdPrint2
        '
        Me.cmdPrint2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.cmdPrint2.Location = New System.Drawing.Point(87, 396)
        Me.cmdPrint2.Name = "cmdPrint2"
        Me.cmdPrint2.Size = New System.Drawing.Size(57, 49)
        Me.cmdPrint2.TabIndex = 23
        Me.cmdPrint2.Text = "列印"
        Me.cmdPrint2.UseVisualStyleBackColor = True
        Me.cmdPrint2.Visible = False
        '
        'fgList
        '
        Me.fgList.ColumnInfo = "10,0,0,0,0,145,Columns:"
        Me.fgList.ExtendLastCol = True
        Me.fgList.FixedCols = 0
        Me.fgList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgList.Location = New System.Drawing.Point(3, 3)
        Me.fgList.Name = "fgList"
        Me.fgList.NodeClosedPicture = Nothing
        Me.fgList.NodeOpenPicture = Nothing
        Me.fgList.OutlineCol = -1
        Me.fgList.RowHeightMin = 30
        Me.fgList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgList.Size = New System.Drawing.Size(778, 386)
        Me.fgList.StyleInfo = resources.GetString("fgList.StyleInfo")
        Me.fgList.TabIndex = 22
        Me.fgList.TreeColor = System.Drawing.Color.DarkGray
        Me.fgList.VisualStyle = CType(5, C1.Win.C1FlexGrid.VisualStyle)
        '
        'pag3
        '
        Me.pag3.Location = New System.Drawing.Point(1, 35)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(785, 452)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "紅利計算"
        '
        'pag4
        '
        Me.pag4.Location = New System.Drawing.Point(1, 35)
        Me.pag4.Name = "pag4"
        Me.pag4.Size = New System.Drawing.Size(785, 452)
        Me.pag4.TabIndex = 3
        Me.pag4.Text = "重算紅利"
        '
        'pag5
        '
        Me.pag5.Location = New System.Drawing.Point(1, 35)
        Me.pag5.Name = "pag5"
        Me.pag5.Size = New System.Drawing.Size(785, 452)
        Me.pag5.TabIndex = 4
        Me.pag5.Text = "設定"
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, False)
        '
        'fmAPV201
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
        Me.Name = "fmAPV201"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmMain"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pag2.ResumeLayout(False)
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPage As C1.Win.C1Command.C1DockingTab
    Friend WithEvents pag1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag4 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag5 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents lbl12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBirthday As System.Windows.Forms.TextBox
    Friend WithEvents lbl11 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents txtDiscRate As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel41 As System.Windows.Forms.Label
    Friend WithEvents txtCustMark As System.Windows.Forms.TextBox
    Friend WithEvents lbl02 As System.Windows.Forms.Label
    Friend WithEvents txtIsuDateE As System.Windows.Forms.TextBox
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents txtIsuDateB As System.Windows.Forms.TextBox
    Friend WithEvents lbl09 As System.Windows.Forms.Label
    Friend WithEvents txtGoodThruE As System.Windows.Forms.TextBox
    Friend WithEvents lbl08 As System.Windows.Forms.Label
    Friend WithEvents txtGoodThruB As System.Windows.Forms.TextBox
    Friend WithEvents lbl07 As System.Windows.Forms.Label
    Friend WithEvents txtCustNOE As System.Windows.Forms.TextBox
    Friend WithEvents lbl06 As System.Windows.Forms.Label
    Friend WithEvents txtCustNOB As System.Windows.Forms.TextBox
    Friend WithEvents lbl05 As System.Windows.Forms.Label
    Friend WithEvents cmdPrint4 As System.Windows.Forms.Button
    Friend WithEvents cmdQuery As System.Windows.Forms.Button
    Friend WithEvents txtCustType As System.Windows.Forms.TextBox
    Friend WithEvents lbl15 As System.Windows.Forms.Label
    Friend WithEvents txtStoreID As System.Windows.Forms.TextBox
    Friend WithEvents lbl22 As System.Windows.Forms.Label
    Friend WithEvents lbl21 As System.Windows.Forms.Label
    Friend WithEvents lbl18 As System.Windows.Forms.Label
    Friend WithEvents lbl20 As System.Windows.Forms.Label
    Friend WithEvents txtCountCheckMax As System.Windows.Forms.TextBox
    Friend WithEvents txtCountCheck As System.Windows.Forms.TextBox
    Friend WithEvents lbl19 As System.Windows.Forms.Label
    Friend WithEvents txtTotalAmtE As System.Windows.Forms.TextBox
    Friend WithEvents lbl17 As System.Windows.Forms.Label
    Friend WithEvents txtTotalAmtB As System.Windows.Forms.TextBox
    Friend WithEvents lbl16 As System.Windows.Forms.Label
    Friend WithEvents txtLastDateE As System.Windows.Forms.TextBox
    Friend WithEvents lbl14 As System.Windows.Forms.Label
    Friend WithEvents txtLastDateB As System.Windows.Forms.TextBox
    Friend WithEvents lbl13 As System.Windows.Forms.Label
    Friend WithEvents cmdPointSet As System.Windows.Forms.Button
    Friend WithEvents cmdPointAdd As System.Windows.Forms.Button
    Friend WithEvents cmdPointDeduct As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateGoodThru As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateDiscRate As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExportMobile As System.Windows.Forms.Button
    Friend WithEvents cmdPrint2 As System.Windows.Forms.Button
End Class

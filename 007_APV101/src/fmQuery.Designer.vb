<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmQuery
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
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlQuery = New System.Windows.Forms.Panel()
        Me.chkGoodThru = New System.Windows.Forms.CheckBox()
        Me.chkHaveMobile = New System.Windows.Forms.CheckBox()
        Me.chkHaveFAX = New System.Windows.Forms.CheckBox()
        Me.chkHaveTEL2 = New System.Windows.Forms.CheckBox()
        Me.chkHaveTEL1 = New System.Windows.Forms.CheckBox()
        Me.chkHaveBillAddr = New System.Windows.Forms.CheckBox()
        Me.chkHaveEMail = New System.Windows.Forms.CheckBox()
        Me.txtFileDate = New System.Windows.Forms.TextBox()
        Me.lblFileDate = New System.Windows.Forms.Label()
        Me.lbl24 = New System.Windows.Forms.Label()
        Me.txtTBonusAmt = New System.Windows.Forms.TextBox()
        Me.lblTBonusAmt = New System.Windows.Forms.Label()
        Me.txtRemark2 = New System.Windows.Forms.TextBox()
        Me.lblRemark2 = New System.Windows.Forms.Label()
        Me.txtRemark1 = New System.Windows.Forms.TextBox()
        Me.lblRemark1 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.txtAgeB = New System.Windows.Forms.TextBox()
        Me.lbl23 = New System.Windows.Forms.Label()
        Me.txtAgeE = New System.Windows.Forms.TextBox()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.lblDay = New System.Windows.Forms.Label()
        Me.txtBirthDayE = New System.Windows.Forms.TextBox()
        Me.lbl22 = New System.Windows.Forms.Label()
        Me.txtBirthDayB = New System.Windows.Forms.TextBox()
        Me.lblMonth = New System.Windows.Forms.Label()
        Me.txtBirthMonthE = New System.Windows.Forms.TextBox()
        Me.lbl21 = New System.Windows.Forms.Label()
        Me.txtBirthMonthB = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel07 = New System.Windows.Forms.Label()
        Me.txtPointValidDateE = New System.Windows.Forms.TextBox()
        Me.lbl20 = New System.Windows.Forms.Label()
        Me.txtPointValidDateB = New System.Windows.Forms.TextBox()
        Me.lblPoint = New System.Windows.Forms.Label()
        Me.txtGoodThruE = New System.Windows.Forms.TextBox()
        Me.lbl19 = New System.Windows.Forms.Label()
        Me.txtGoodThruB = New System.Windows.Forms.TextBox()
        Me.lbl18 = New System.Windows.Forms.Label()
        Me.txtBillAddr2 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel20 = New System.Windows.Forms.Label()
        Me.txtBillAddr1 = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel19 = New System.Windows.Forms.Label()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.txtTEL2 = New System.Windows.Forms.TextBox()
        Me.txtTEL1 = New System.Windows.Forms.TextBox()
        Me.lblTEL2 = New System.Windows.Forms.Label()
        Me.lblTEL1 = New System.Windows.Forms.Label()
        Me.txtIDNo = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel03 = New System.Windows.Forms.Label()
        Me.txtCustSex = New System.Windows.Forms.TextBox()
        Me.lblFieldLabel02 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.txtDept = New System.Windows.Forms.TextBox()
        Me.lbl17 = New System.Windows.Forms.Label()
        Me.txtTPointE = New System.Windows.Forms.TextBox()
        Me.lbl16 = New System.Windows.Forms.Label()
        Me.txtTPointB = New System.Windows.Forms.TextBox()
        Me.lbl15 = New System.Windows.Forms.Label()
        Me.cmdCustTitle = New System.Windows.Forms.Button()
        Me.txtCustName = New System.Windows.Forms.TextBox()
        Me.lbl14 = New System.Windows.Forms.Label()
        Me.txtFirstDateE = New System.Windows.Forms.TextBox()
        Me.lbl10 = New System.Windows.Forms.Label()
        Me.txtFirstDateB = New System.Windows.Forms.TextBox()
        Me.lbl09 = New System.Windows.Forms.Label()
        Me.txtIsuDateE = New System.Windows.Forms.TextBox()
        Me.lbl08 = New System.Windows.Forms.Label()
        Me.txtIsuDateB = New System.Windows.Forms.TextBox()
        Me.lbl07 = New System.Windows.Forms.Label()
        Me.txtCustNOE = New System.Windows.Forms.TextBox()
        Me.lbl06 = New System.Windows.Forms.Label()
        Me.txtCustNOB = New System.Windows.Forms.TextBox()
        Me.lbl05 = New System.Windows.Forms.Label()
        Me.txtCustSName = New System.Windows.Forms.TextBox()
        Me.lbl04 = New System.Windows.Forms.Label()
        Me.txtCustMark = New System.Windows.Forms.TextBox()
        Me.lbl02 = New System.Windows.Forms.Label()
        Me.txtFmComID = New System.Windows.Forms.TextBox()
        Me.lbl01 = New System.Windows.Forms.Label()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlQuery.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.AutoScroll = True
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 524)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(578, 43)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 14.75!)
        Me.lblMsg.ForeColor = System.Drawing.Color.Blue
        Me.lblMsg.Location = New System.Drawing.Point(3, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(483, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.Text = "訊息列"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.pnlQuery)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(578, 567)
        Me.pnlMain.TabIndex = 3
        '
        'pnlQuery
        '
        Me.pnlQuery.BackColor = System.Drawing.Color.PaleTurquoise
        Me.pnlQuery.Controls.Add(Me.chkGoodThru)
        Me.pnlQuery.Controls.Add(Me.chkHaveMobile)
        Me.pnlQuery.Controls.Add(Me.chkHaveFAX)
        Me.pnlQuery.Controls.Add(Me.chkHaveTEL2)
        Me.pnlQuery.Controls.Add(Me.chkHaveTEL1)
        Me.pnlQuery.Controls.Add(Me.chkHaveBillAddr)
        Me.pnlQuery.Controls.Add(Me.chkHaveEMail)
        Me.pnlQuery.Controls.Add(Me.txtFileDate)
        Me.pnlQuery.Controls.Add(Me.lblFileDate)
        Me.pnlQuery.Controls.Add(Me.lbl24)
        Me.pnlQuery.Controls.Add(Me.txtTBonusAmt)
        Me.pnlQuery.Controls.Add(Me.lblTBonusAmt)
        Me.pnlQuery.Controls.Add(Me.txtRemark2)
        Me.pnlQuery.Controls.Add(Me.lblRemark2)
        Me.pnlQuery.Controls.Add(Me.txtRemark1)
        Me.pnlQuery.Controls.Add(Me.lblRemark1)
        Me.pnlQuery.Controls.Add(Me.txtRemark)
        Me.pnlQuery.Controls.Add(Me.lblRemark)
        Me.pnlQuery.Controls.Add(Me.txtAgeB)
        Me.pnlQuery.Controls.Add(Me.lbl23)
        Me.pnlQuery.Controls.Add(Me.txtAgeE)
        Me.pnlQuery.Controls.Add(Me.lblAge)
        Me.pnlQuery.Controls.Add(Me.lblDay)
        Me.pnlQuery.Controls.Add(Me.txtBirthDayE)
        Me.pnlQuery.Controls.Add(Me.lbl22)
        Me.pnlQuery.Controls.Add(Me.txtBirthDayB)
        Me.pnlQuery.Controls.Add(Me.lblMonth)
        Me.pnlQuery.Controls.Add(Me.txtBirthMonthE)
        Me.pnlQuery.Controls.Add(Me.lbl21)
        Me.pnlQuery.Controls.Add(Me.txtBirthMonthB)
        Me.pnlQuery.Controls.Add(Me.lblFieldLabel07)
        Me.pnlQuery.Controls.Add(Me.txtPointValidDateE)
        Me.pnlQuery.Controls.Add(Me.lbl20)
        Me.pnlQuery.Controls.Add(Me.txtPointValidDateB)
        Me.pnlQuery.Controls.Add(Me.lblPoint)
        Me.pnlQuery.Controls.Add(Me.txtGoodThruE)
        Me.pnlQuery.Controls.Add(Me.lbl19)
        Me.pnlQuery.Controls.Add(Me.txtGoodThruB)
        Me.pnlQuery.Controls.Add(Me.lbl18)
        Me.pnlQuery.Controls.Add(Me.txtBillAddr2)
        Me.pnlQuery.Controls.Add(Me.lblFieldLabel20)
        Me.pnlQuery.Controls.Add(Me.txtBillAddr1)
        Me.pnlQuery.Controls.Add(Me.lblFieldLabel19)
        Me.pnlQuery.Controls.Add(Me.txtEMail)
        Me.pnlQuery.Controls.Add(Me.lblEmail)
        Me.pnlQuery.Controls.Add(Me.txtFax)
        Me.pnlQuery.Controls.Add(Me.lblFax)
        Me.pnlQuery.Controls.Add(Me.txtMobile)
        Me.pnlQuery.Controls.Add(Me.lblCell)
        Me.pnlQuery.Controls.Add(Me.txtTEL2)
        Me.pnlQuery.Controls.Add(Me.txtTEL1)
        Me.pnlQuery.Controls.Add(Me.lblTEL2)
        Me.pnlQuery.Controls.Add(Me.lblTEL1)
        Me.pnlQuery.Controls.Add(Me.txtIDNo)
        Me.pnlQuery.Controls.Add(Me.lblFieldLabel03)
        Me.pnlQuery.Controls.Add(Me.txtCustSex)
        Me.pnlQuery.Controls.Add(Me.lblFieldLabel02)
        Me.pnlQuery.Controls.Add(Me.cmdCancel)
        Me.pnlQuery.Controls.Add(Me.cmdOK)
        Me.pnlQuery.Controls.Add(Me.cmdClear)
        Me.pnlQuery.Controls.Add(Me.txtDept)
        Me.pnlQuery.Controls.Add(Me.lbl17)
        Me.pnlQuery.Controls.Add(Me.txtTPointE)
        Me.pnlQuery.Controls.Add(Me.lbl16)
        Me.pnlQuery.Controls.Add(Me.txtTPointB)
        Me.pnlQuery.Controls.Add(Me.lbl15)
        Me.pnlQuery.Controls.Add(Me.cmdCustTitle)
        Me.pnlQuery.Controls.Add(Me.txtCustName)
        Me.pnlQuery.Controls.Add(Me.lbl14)
        Me.pnlQuery.Controls.Add(Me.txtFirstDateE)
        Me.pnlQuery.Controls.Add(Me.lbl10)
        Me.pnlQuery.Controls.Add(Me.txtFirstDateB)
        Me.pnlQuery.Controls.Add(Me.lbl09)
        Me.pnlQuery.Controls.Add(Me.txtIsuDateE)
        Me.pnlQuery.Controls.Add(Me.lbl08)
        Me.pnlQuery.Controls.Add(Me.txtIsuDateB)
        Me.pnlQuery.Controls.Add(Me.lbl07)
        Me.pnlQuery.Controls.Add(Me.txtCustNOE)
        Me.pnlQuery.Controls.Add(Me.lbl06)
        Me.pnlQuery.Controls.Add(Me.txtCustNOB)
        Me.pnlQuery.Controls.Add(Me.lbl05)
        Me.pnlQuery.Controls.Add(Me.txtCustSName)
        Me.pnlQuery.Controls.Add(Me.lbl04)
        Me.pnlQuery.Controls.Add(Me.txtCustMark)
        Me.pnlQuery.Controls.Add(Me.lbl02)
        Me.pnlQuery.Controls.Add(Me.txtFmComID)
        Me.pnlQuery.Controls.Add(Me.lbl01)
        Me.pnlQuery.Location = New System.Drawing.Point(1, 3)
        Me.pnlQuery.Name = "pnlQuery"
        Me.pnlQuery.Size = New System.Drawing.Size(577, 522)
        Me.pnlQuery.TabIndex = 0
        '
        'chkGoodThru
        '
        Me.chkGoodThru.AutoSize = True
        Me.chkGoodThru.BackColor = System.Drawing.Color.Aquamarine
        Me.chkGoodThru.Location = New System.Drawing.Point(365, 346)
        Me.chkGoodThru.Name = "chkGoodThru"
        Me.chkGoodThru.Size = New System.Drawing.Size(75, 20)
        Me.chkGoodThru.TabIndex = 170
        Me.chkGoodThru.Text = "有效卡"
        Me.chkGoodThru.UseVisualStyleBackColor = False
        '
        'chkHaveMobile
        '
        Me.chkHaveMobile.AutoSize = True
        Me.chkHaveMobile.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveMobile.Location = New System.Drawing.Point(453, 346)
        Me.chkHaveMobile.Name = "chkHaveMobile"
        Me.chkHaveMobile.Size = New System.Drawing.Size(107, 20)
        Me.chkHaveMobile.TabIndex = 169
        Me.chkHaveMobile.Text = "有手機號碼"
        Me.chkHaveMobile.UseVisualStyleBackColor = False
        '
        'chkHaveFAX
        '
        Me.chkHaveFAX.AutoSize = True
        Me.chkHaveFAX.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveFAX.Location = New System.Drawing.Point(453, 322)
        Me.chkHaveFAX.Name = "chkHaveFAX"
        Me.chkHaveFAX.Size = New System.Drawing.Size(75, 20)
        Me.chkHaveFAX.TabIndex = 168
        Me.chkHaveFAX.Text = "有傳真"
        Me.chkHaveFAX.UseVisualStyleBackColor = False
        '
        'chkHaveTEL2
        '
        Me.chkHaveTEL2.AutoSize = True
        Me.chkHaveTEL2.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveTEL2.Location = New System.Drawing.Point(453, 299)
        Me.chkHaveTEL2.Name = "chkHaveTEL2"
        Me.chkHaveTEL2.Size = New System.Drawing.Size(101, 20)
        Me.chkHaveTEL2.TabIndex = 167
        Me.chkHaveTEL2.Text = "有電話(夜)"
        Me.chkHaveTEL2.UseVisualStyleBackColor = False
        '
        'chkHaveTEL1
        '
        Me.chkHaveTEL1.AutoSize = True
        Me.chkHaveTEL1.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveTEL1.Location = New System.Drawing.Point(453, 275)
        Me.chkHaveTEL1.Name = "chkHaveTEL1"
        Me.chkHaveTEL1.Size = New System.Drawing.Size(101, 20)
        Me.chkHaveTEL1.TabIndex = 166
        Me.chkHaveTEL1.Text = "有電話(日)"
        Me.chkHaveTEL1.UseVisualStyleBackColor = False
        '
        'chkHaveBillAddr
        '
        Me.chkHaveBillAddr.AutoSize = True
        Me.chkHaveBillAddr.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveBillAddr.Location = New System.Drawing.Point(460, 214)
        Me.chkHaveBillAddr.Name = "chkHaveBillAddr"
        Me.chkHaveBillAddr.Size = New System.Drawing.Size(107, 20)
        Me.chkHaveBillAddr.TabIndex = 165
        Me.chkHaveBillAddr.Text = "有帳單地址"
        Me.chkHaveBillAddr.UseVisualStyleBackColor = False
        '
        'chkHaveEMail
        '
        Me.chkHaveEMail.AutoSize = True
        Me.chkHaveEMail.BackColor = System.Drawing.Color.Aquamarine
        Me.chkHaveEMail.Location = New System.Drawing.Point(460, 181)
        Me.chkHaveEMail.Name = "chkHaveEMail"
        Me.chkHaveEMail.Size = New System.Drawing.Size(95, 20)
        Me.chkHaveEMail.TabIndex = 164
        Me.chkHaveEMail.Text = "有E-MAIL"
        Me.chkHaveEMail.UseVisualStyleBackColor = False
        '
        'txtFileDate
        '
        Me.txtFileDate.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFileDate.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtFileDate.Location = New System.Drawing.Point(477, 242)
        Me.txtFileDate.Name = "txtFileDate"
        Me.txtFileDate.Size = New System.Drawing.Size(94, 28)
        Me.txtFileDate.TabIndex = 163
        '
        'lblFileDate
        '
        Me.lblFileDate.AutoSize = True
        Me.lblFileDate.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFileDate.Location = New System.Drawing.Point(385, 248)
        Me.lblFileDate.Name = "lblFileDate"
        Me.lblFileDate.Size = New System.Drawing.Size(88, 16)
        Me.lblFileDate.TabIndex = 162
        Me.lblFileDate.Text = "建檔日期從"
        '
        'lbl24
        '
        Me.lbl24.AutoSize = True
        Me.lbl24.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl24.Location = New System.Drawing.Point(229, 480)
        Me.lbl24.Name = "lbl24"
        Me.lbl24.Size = New System.Drawing.Size(50, 16)
        Me.lbl24.TabIndex = 161
        Me.lbl24.Text = "(以上)"
        '
        'txtTBonusAmt
        '
        Me.txtTBonusAmt.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTBonusAmt.Location = New System.Drawing.Point(115, 475)
        Me.txtTBonusAmt.Name = "txtTBonusAmt"
        Me.txtTBonusAmt.Size = New System.Drawing.Size(110, 28)
        Me.txtTBonusAmt.TabIndex = 160
        '
        'lblTBonusAmt
        '
        Me.lblTBonusAmt.AutoSize = True
        Me.lblTBonusAmt.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblTBonusAmt.Location = New System.Drawing.Point(0, 481)
        Me.lblTBonusAmt.Name = "lblTBonusAmt"
        Me.lblTBonusAmt.Size = New System.Drawing.Size(108, 16)
        Me.lblTBonusAmt.TabIndex = 159
        Me.lblTBonusAmt.Text = "累積紅利餘額:"
        '
        'txtRemark2
        '
        Me.txtRemark2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark2.Location = New System.Drawing.Point(419, 439)
        Me.txtRemark2.Name = "txtRemark2"
        Me.txtRemark2.Size = New System.Drawing.Size(110, 28)
        Me.txtRemark2.TabIndex = 158
        '
        'lblRemark2
        '
        Me.lblRemark2.AutoSize = True
        Me.lblRemark2.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblRemark2.Location = New System.Drawing.Point(371, 445)
        Me.lblRemark2.Name = "lblRemark2"
        Me.lblRemark2.Size = New System.Drawing.Size(48, 16)
        Me.lblRemark2.TabIndex = 157
        Me.lblRemark2.Text = "備註2"
        '
        'txtRemark1
        '
        Me.txtRemark1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark1.Location = New System.Drawing.Point(251, 440)
        Me.txtRemark1.Name = "txtRemark1"
        Me.txtRemark1.Size = New System.Drawing.Size(110, 28)
        Me.txtRemark1.TabIndex = 156
        '
        'lblRemark1
        '
        Me.lblRemark1.AutoSize = True
        Me.lblRemark1.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lblRemark1.Location = New System.Drawing.Point(203, 446)
        Me.lblRemark1.Name = "lblRemark1"
        Me.lblRemark1.Size = New System.Drawing.Size(50, 17)
        Me.lblRemark1.TabIndex = 155
        Me.lblRemark1.Text = "備註1"
        '
        'txtRemark
        '
        Me.txtRemark.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtRemark.Location = New System.Drawing.Point(84, 441)
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.Size = New System.Drawing.Size(110, 28)
        Me.txtRemark.TabIndex = 154
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblRemark.Location = New System.Drawing.Point(36, 447)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(40, 16)
        Me.lblRemark.TabIndex = 153
        Me.lblRemark.Text = "備註"
        '
        'txtAgeB
        '
        Me.txtAgeB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtAgeB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtAgeB.Location = New System.Drawing.Point(507, 405)
        Me.txtAgeB.Name = "txtAgeB"
        Me.txtAgeB.Size = New System.Drawing.Size(36, 28)
        Me.txtAgeB.TabIndex = 152
        '
        'lbl23
        '
        Me.lbl23.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl23.Location = New System.Drawing.Point(471, 405)
        Me.lbl23.Name = "lbl23"
        Me.lbl23.Size = New System.Drawing.Size(35, 26)
        Me.lbl23.TabIndex = 151
        Me.lbl23.Text = "-至-"
        Me.lbl23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAgeE
        '
        Me.txtAgeE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtAgeE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtAgeE.Location = New System.Drawing.Point(434, 405)
        Me.txtAgeE.Name = "txtAgeE"
        Me.txtAgeE.Size = New System.Drawing.Size(36, 28)
        Me.txtAgeE.TabIndex = 149
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblAge.ForeColor = System.Drawing.Color.Black
        Me.lblAge.Location = New System.Drawing.Point(387, 411)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(40, 16)
        Me.lblAge.TabIndex = 150
        Me.lblAge.Text = "年齡"
        '
        'lblDay
        '
        Me.lblDay.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblDay.Location = New System.Drawing.Point(343, 406)
        Me.lblDay.Name = "lblDay"
        Me.lblDay.Size = New System.Drawing.Size(26, 26)
        Me.lblDay.TabIndex = 148
        Me.lblDay.Text = "日"
        Me.lblDay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBirthDayE
        '
        Me.txtBirthDayE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthDayE.Location = New System.Drawing.Point(304, 406)
        Me.txtBirthDayE.Name = "txtBirthDayE"
        Me.txtBirthDayE.Size = New System.Drawing.Size(36, 28)
        Me.txtBirthDayE.TabIndex = 147
        '
        'lbl22
        '
        Me.lbl22.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl22.Location = New System.Drawing.Point(268, 406)
        Me.lbl22.Name = "lbl22"
        Me.lbl22.Size = New System.Drawing.Size(35, 26)
        Me.lbl22.TabIndex = 146
        Me.lbl22.Text = "-至-"
        Me.lbl22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBirthDayB
        '
        Me.txtBirthDayB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthDayB.Location = New System.Drawing.Point(231, 406)
        Me.txtBirthDayB.Name = "txtBirthDayB"
        Me.txtBirthDayB.Size = New System.Drawing.Size(36, 28)
        Me.txtBirthDayB.TabIndex = 145
        '
        'lblMonth
        '
        Me.lblMonth.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblMonth.Location = New System.Drawing.Point(197, 407)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(26, 26)
        Me.lblMonth.TabIndex = 144
        Me.lblMonth.Text = "月"
        Me.lblMonth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBirthMonthE
        '
        Me.txtBirthMonthE.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthMonthE.Location = New System.Drawing.Point(158, 407)
        Me.txtBirthMonthE.Name = "txtBirthMonthE"
        Me.txtBirthMonthE.Size = New System.Drawing.Size(36, 28)
        Me.txtBirthMonthE.TabIndex = 143
        '
        'lbl21
        '
        Me.lbl21.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl21.Location = New System.Drawing.Point(122, 407)
        Me.lbl21.Name = "lbl21"
        Me.lbl21.Size = New System.Drawing.Size(35, 26)
        Me.lbl21.TabIndex = 142
        Me.lbl21.Text = "-至-"
        Me.lbl21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBirthMonthB
        '
        Me.txtBirthMonthB.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBirthMonthB.Location = New System.Drawing.Point(85, 407)
        Me.txtBirthMonthB.Name = "txtBirthMonthB"
        Me.txtBirthMonthB.Size = New System.Drawing.Size(36, 28)
        Me.txtBirthMonthB.TabIndex = 140
        '
        'lblFieldLabel07
        '
        Me.lblFieldLabel07.AutoSize = True
        Me.lblFieldLabel07.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel07.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel07.Location = New System.Drawing.Point(38, 413)
        Me.lblFieldLabel07.Name = "lblFieldLabel07"
        Me.lblFieldLabel07.Size = New System.Drawing.Size(40, 16)
        Me.lblFieldLabel07.TabIndex = 141
        Me.lblFieldLabel07.Text = "生日"
        '
        'txtPointValidDateE
        '
        Me.txtPointValidDateE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtPointValidDateE.Location = New System.Drawing.Point(447, 371)
        Me.txtPointValidDateE.Name = "txtPointValidDateE"
        Me.txtPointValidDateE.Size = New System.Drawing.Size(113, 27)
        Me.txtPointValidDateE.TabIndex = 139
        '
        'lbl20
        '
        Me.lbl20.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl20.Location = New System.Drawing.Point(409, 370)
        Me.lbl20.Name = "lbl20"
        Me.lbl20.Size = New System.Drawing.Size(35, 26)
        Me.lbl20.TabIndex = 138
        Me.lbl20.Text = "-至-"
        Me.lbl20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPointValidDateB
        '
        Me.txtPointValidDateB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtPointValidDateB.Location = New System.Drawing.Point(292, 373)
        Me.txtPointValidDateB.Name = "txtPointValidDateB"
        Me.txtPointValidDateB.Size = New System.Drawing.Size(113, 27)
        Me.txtPointValidDateB.TabIndex = 137
        '
        'lblPoint
        '
        Me.lblPoint.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblPoint.Location = New System.Drawing.Point(215, 372)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.Size = New System.Drawing.Size(73, 26)
        Me.lblPoint.TabIndex = 136
        Me.lblPoint.Text = "點數效期"
        Me.lblPoint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGoodThruE
        '
        Me.txtGoodThruE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtGoodThruE.Location = New System.Drawing.Point(240, 340)
        Me.txtGoodThruE.Name = "txtGoodThruE"
        Me.txtGoodThruE.Size = New System.Drawing.Size(113, 27)
        Me.txtGoodThruE.TabIndex = 135
        '
        'lbl19
        '
        Me.lbl19.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl19.Location = New System.Drawing.Point(202, 339)
        Me.lbl19.Name = "lbl19"
        Me.lbl19.Size = New System.Drawing.Size(35, 26)
        Me.lbl19.TabIndex = 134
        Me.lbl19.Text = "-至-"
        Me.lbl19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGoodThruB
        '
        Me.txtGoodThruB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtGoodThruB.Location = New System.Drawing.Point(85, 342)
        Me.txtGoodThruB.Name = "txtGoodThruB"
        Me.txtGoodThruB.Size = New System.Drawing.Size(113, 27)
        Me.txtGoodThruB.TabIndex = 133
        '
        'lbl18
        '
        Me.lbl18.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl18.Location = New System.Drawing.Point(8, 341)
        Me.lbl18.Name = "lbl18"
        Me.lbl18.Size = New System.Drawing.Size(73, 26)
        Me.lbl18.TabIndex = 132
        Me.lbl18.Text = "卡片效期"
        Me.lbl18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBillAddr2
        '
        Me.txtBillAddr2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBillAddr2.Location = New System.Drawing.Point(86, 242)
        Me.txtBillAddr2.Name = "txtBillAddr2"
        Me.txtBillAddr2.Size = New System.Drawing.Size(296, 28)
        Me.txtBillAddr2.TabIndex = 130
        '
        'lblFieldLabel20
        '
        Me.lblFieldLabel20.AutoSize = True
        Me.lblFieldLabel20.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel20.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel20.Location = New System.Drawing.Point(0, 248)
        Me.lblFieldLabel20.Name = "lblFieldLabel20"
        Me.lblFieldLabel20.Size = New System.Drawing.Size(77, 16)
        Me.lblFieldLabel20.TabIndex = 131
        Me.lblFieldLabel20.Text = "地址-門牌"
        '
        'txtBillAddr1
        '
        Me.txtBillAddr1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtBillAddr1.Location = New System.Drawing.Point(86, 209)
        Me.txtBillAddr1.Name = "txtBillAddr1"
        Me.txtBillAddr1.Size = New System.Drawing.Size(296, 28)
        Me.txtBillAddr1.TabIndex = 128
        '
        'lblFieldLabel19
        '
        Me.lblFieldLabel19.AutoSize = True
        Me.lblFieldLabel19.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel19.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel19.Location = New System.Drawing.Point(0, 215)
        Me.lblFieldLabel19.Name = "lblFieldLabel19"
        Me.lblFieldLabel19.Size = New System.Drawing.Size(77, 16)
        Me.lblFieldLabel19.TabIndex = 129
        Me.lblFieldLabel19.Text = "地址-縣市"
        '
        'txtEMail
        '
        Me.txtEMail.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtEMail.Location = New System.Drawing.Point(86, 176)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(357, 28)
        Me.txtEMail.TabIndex = 127
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblEmail.Location = New System.Drawing.Point(17, 181)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(60, 16)
        Me.lblEmail.TabIndex = 126
        Me.lblEmail.Text = "E-MAIL"
        '
        'txtFax
        '
        Me.txtFax.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtFax.Location = New System.Drawing.Point(271, 142)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(138, 28)
        Me.txtFax.TabIndex = 125
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFax.ForeColor = System.Drawing.Color.Black
        Me.lblFax.Location = New System.Drawing.Point(227, 147)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(40, 16)
        Me.lblFax.TabIndex = 124
        Me.lblFax.Text = "傳真"
        '
        'txtMobile
        '
        Me.txtMobile.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtMobile.Location = New System.Drawing.Point(87, 142)
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(137, 28)
        Me.txtMobile.TabIndex = 122
        '
        'lblCell
        '
        Me.lblCell.AutoSize = True
        Me.lblCell.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblCell.ForeColor = System.Drawing.Color.Black
        Me.lblCell.Location = New System.Drawing.Point(39, 148)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(40, 16)
        Me.lblCell.TabIndex = 123
        Me.lblCell.Text = "手機"
        '
        'txtTEL2
        '
        Me.txtTEL2.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTEL2.Location = New System.Drawing.Point(294, 108)
        Me.txtTEL2.Name = "txtTEL2"
        Me.txtTEL2.Size = New System.Drawing.Size(138, 28)
        Me.txtTEL2.TabIndex = 121
        '
        'txtTEL1
        '
        Me.txtTEL1.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtTEL1.Location = New System.Drawing.Point(86, 108)
        Me.txtTEL1.Name = "txtTEL1"
        Me.txtTEL1.Size = New System.Drawing.Size(138, 28)
        Me.txtTEL1.TabIndex = 118
        '
        'lblTEL2
        '
        Me.lblTEL2.AutoSize = True
        Me.lblTEL2.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblTEL2.ForeColor = System.Drawing.Color.Black
        Me.lblTEL2.Location = New System.Drawing.Point(229, 113)
        Me.lblTEL2.Name = "lblTEL2"
        Me.lblTEL2.Size = New System.Drawing.Size(66, 16)
        Me.lblTEL2.TabIndex = 120
        Me.lblTEL2.Text = "電話(夜)"
        '
        'lblTEL1
        '
        Me.lblTEL1.AutoSize = True
        Me.lblTEL1.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblTEL1.ForeColor = System.Drawing.Color.Black
        Me.lblTEL1.Location = New System.Drawing.Point(13, 112)
        Me.lblTEL1.Name = "lblTEL1"
        Me.lblTEL1.Size = New System.Drawing.Size(66, 16)
        Me.lblTEL1.TabIndex = 119
        Me.lblTEL1.Text = "電話(日)"
        '
        'txtIDNo
        '
        Me.txtIDNo.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtIDNo.Location = New System.Drawing.Point(440, 71)
        Me.txtIDNo.Name = "txtIDNo"
        Me.txtIDNo.Size = New System.Drawing.Size(123, 28)
        Me.txtIDNo.TabIndex = 111
        '
        'lblFieldLabel03
        '
        Me.lblFieldLabel03.AutoSize = True
        Me.lblFieldLabel03.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel03.ForeColor = System.Drawing.Color.Black
        Me.lblFieldLabel03.Location = New System.Drawing.Point(378, 77)
        Me.lblFieldLabel03.Name = "lblFieldLabel03"
        Me.lblFieldLabel03.Size = New System.Drawing.Size(56, 16)
        Me.lblFieldLabel03.TabIndex = 112
        Me.lblFieldLabel03.Text = "身份證"
        '
        'txtCustSex
        '
        Me.txtCustSex.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.txtCustSex.Font = New System.Drawing.Font("Tahoma", 12.5!)
        Me.txtCustSex.Location = New System.Drawing.Point(329, 73)
        Me.txtCustSex.Name = "txtCustSex"
        Me.txtCustSex.Size = New System.Drawing.Size(44, 28)
        Me.txtCustSex.TabIndex = 109
        '
        'lblFieldLabel02
        '
        Me.lblFieldLabel02.AutoSize = True
        Me.lblFieldLabel02.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lblFieldLabel02.ForeColor = System.Drawing.Color.Blue
        Me.lblFieldLabel02.Location = New System.Drawing.Point(282, 79)
        Me.lblFieldLabel02.Name = "lblFieldLabel02"
        Me.lblFieldLabel02.Size = New System.Drawing.Size(40, 16)
        Me.lblFieldLabel02.TabIndex = 110
        Me.lblFieldLabel02.Text = "性別"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.Location = New System.Drawing.Point(389, 474)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(77, 40)
        Me.cmdCancel.TabIndex = 57
        Me.cmdCancel.Text = "&X取消"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdOK.Location = New System.Drawing.Point(307, 475)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 40)
        Me.cmdOK.TabIndex = 56
        Me.cmdOK.Text = "&Y查詢"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdClear.Location = New System.Drawing.Point(493, 474)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(77, 40)
        Me.cmdClear.TabIndex = 55
        Me.cmdClear.Text = "&C清除"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'txtDept
        '
        Me.txtDept.Location = New System.Drawing.Point(86, 75)
        Me.txtDept.Name = "txtDept"
        Me.txtDept.Size = New System.Drawing.Size(192, 27)
        Me.txtDept.TabIndex = 39
        '
        'lbl17
        '
        Me.lbl17.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl17.Location = New System.Drawing.Point(8, 75)
        Me.lbl17.Name = "lbl17"
        Me.lbl17.Size = New System.Drawing.Size(73, 26)
        Me.lbl17.TabIndex = 38
        Me.lbl17.Text = "聯絡單位"
        Me.lbl17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTPointE
        '
        Me.txtTPointE.Location = New System.Drawing.Point(166, 374)
        Me.txtTPointE.Name = "txtTPointE"
        Me.txtTPointE.Size = New System.Drawing.Size(43, 27)
        Me.txtTPointE.TabIndex = 37
        '
        'lbl16
        '
        Me.lbl16.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl16.Location = New System.Drawing.Point(130, 371)
        Me.lbl16.Name = "lbl16"
        Me.lbl16.Size = New System.Drawing.Size(35, 26)
        Me.lbl16.TabIndex = 36
        Me.lbl16.Text = "-至-"
        Me.lbl16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTPointB
        '
        Me.txtTPointB.Location = New System.Drawing.Point(85, 374)
        Me.txtTPointB.Name = "txtTPointB"
        Me.txtTPointB.Size = New System.Drawing.Size(43, 27)
        Me.txtTPointB.TabIndex = 35
        '
        'lbl15
        '
        Me.lbl15.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl15.Location = New System.Drawing.Point(6, 373)
        Me.lbl15.Name = "lbl15"
        Me.lbl15.Size = New System.Drawing.Size(73, 26)
        Me.lbl15.TabIndex = 34
        Me.lbl15.Text = "會員點數"
        Me.lbl15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCustTitle
        '
        Me.cmdCustTitle.BackColor = System.Drawing.Color.Turquoise
        Me.cmdCustTitle.Font = New System.Drawing.Font("新細明體", 11.0!)
        Me.cmdCustTitle.Location = New System.Drawing.Point(223, 44)
        Me.cmdCustTitle.Name = "cmdCustTitle"
        Me.cmdCustTitle.Size = New System.Drawing.Size(38, 23)
        Me.cmdCustTitle.TabIndex = 33
        Me.cmdCustTitle.Text = "Mr."
        Me.cmdCustTitle.UseVisualStyleBackColor = False
        Me.cmdCustTitle.Visible = False
        '
        'txtCustName
        '
        Me.txtCustName.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtCustName.Location = New System.Drawing.Point(86, 42)
        Me.txtCustName.Name = "txtCustName"
        Me.txtCustName.Size = New System.Drawing.Size(134, 27)
        Me.txtCustName.TabIndex = 32
        '
        'lbl14
        '
        Me.lbl14.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl14.Location = New System.Drawing.Point(8, 41)
        Me.lbl14.Name = "lbl14"
        Me.lbl14.Size = New System.Drawing.Size(73, 26)
        Me.lbl14.TabIndex = 31
        Me.lbl14.Text = "客戶名稱"
        Me.lbl14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFirstDateE
        '
        Me.txtFirstDateE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFirstDateE.Location = New System.Drawing.Point(240, 307)
        Me.txtFirstDateE.Name = "txtFirstDateE"
        Me.txtFirstDateE.Size = New System.Drawing.Size(113, 27)
        Me.txtFirstDateE.TabIndex = 23
        '
        'lbl10
        '
        Me.lbl10.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl10.Location = New System.Drawing.Point(202, 306)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(35, 26)
        Me.lbl10.TabIndex = 22
        Me.lbl10.Text = "-至-"
        Me.lbl10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFirstDateB
        '
        Me.txtFirstDateB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFirstDateB.Location = New System.Drawing.Point(85, 309)
        Me.txtFirstDateB.Name = "txtFirstDateB"
        Me.txtFirstDateB.Size = New System.Drawing.Size(113, 27)
        Me.txtFirstDateB.TabIndex = 21
        '
        'lbl09
        '
        Me.lbl09.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl09.Location = New System.Drawing.Point(8, 308)
        Me.lbl09.Name = "lbl09"
        Me.lbl09.Size = New System.Drawing.Size(73, 26)
        Me.lbl09.TabIndex = 20
        Me.lbl09.Text = "啟用日期"
        Me.lbl09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIsuDateE
        '
        Me.txtIsuDateE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtIsuDateE.Location = New System.Drawing.Point(240, 274)
        Me.txtIsuDateE.Name = "txtIsuDateE"
        Me.txtIsuDateE.Size = New System.Drawing.Size(113, 27)
        Me.txtIsuDateE.TabIndex = 19
        '
        'lbl08
        '
        Me.lbl08.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl08.Location = New System.Drawing.Point(202, 273)
        Me.lbl08.Name = "lbl08"
        Me.lbl08.Size = New System.Drawing.Size(35, 26)
        Me.lbl08.TabIndex = 18
        Me.lbl08.Text = "-至-"
        Me.lbl08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIsuDateB
        '
        Me.txtIsuDateB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtIsuDateB.Location = New System.Drawing.Point(85, 276)
        Me.txtIsuDateB.Name = "txtIsuDateB"
        Me.txtIsuDateB.Size = New System.Drawing.Size(113, 27)
        Me.txtIsuDateB.TabIndex = 17
        '
        'lbl07
        '
        Me.lbl07.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl07.Location = New System.Drawing.Point(8, 275)
        Me.lbl07.Name = "lbl07"
        Me.lbl07.Size = New System.Drawing.Size(73, 26)
        Me.lbl07.TabIndex = 16
        Me.lbl07.Text = "發卡日期"
        Me.lbl07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustNOE
        '
        Me.txtCustNOE.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtCustNOE.Location = New System.Drawing.Point(241, 7)
        Me.txtCustNOE.Name = "txtCustNOE"
        Me.txtCustNOE.Size = New System.Drawing.Size(113, 27)
        Me.txtCustNOE.TabIndex = 15
        '
        'lbl06
        '
        Me.lbl06.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl06.Location = New System.Drawing.Point(203, 6)
        Me.lbl06.Name = "lbl06"
        Me.lbl06.Size = New System.Drawing.Size(35, 26)
        Me.lbl06.TabIndex = 14
        Me.lbl06.Text = "-至-"
        Me.lbl06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustNOB
        '
        Me.txtCustNOB.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtCustNOB.Location = New System.Drawing.Point(86, 9)
        Me.txtCustNOB.Name = "txtCustNOB"
        Me.txtCustNOB.Size = New System.Drawing.Size(113, 27)
        Me.txtCustNOB.TabIndex = 13
        '
        'lbl05
        '
        Me.lbl05.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl05.Location = New System.Drawing.Point(8, 8)
        Me.lbl05.Name = "lbl05"
        Me.lbl05.Size = New System.Drawing.Size(73, 26)
        Me.lbl05.TabIndex = 12
        Me.lbl05.Text = "客戶編號"
        Me.lbl05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustSName
        '
        Me.txtCustSName.Location = New System.Drawing.Point(344, 40)
        Me.txtCustSName.Name = "txtCustSName"
        Me.txtCustSName.Size = New System.Drawing.Size(103, 27)
        Me.txtCustSName.TabIndex = 10
        '
        'lbl04
        '
        Me.lbl04.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl04.Location = New System.Drawing.Point(267, 41)
        Me.lbl04.Name = "lbl04"
        Me.lbl04.Size = New System.Drawing.Size(72, 26)
        Me.lbl04.TabIndex = 9
        Me.lbl04.Text = "客戶簡稱"
        Me.lbl04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustMark
        '
        Me.txtCustMark.Location = New System.Drawing.Point(488, 141)
        Me.txtCustMark.Name = "txtCustMark"
        Me.txtCustMark.Size = New System.Drawing.Size(80, 27)
        Me.txtCustMark.TabIndex = 4
        Me.txtCustMark.Visible = False
        '
        'lbl02
        '
        Me.lbl02.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl02.Location = New System.Drawing.Point(411, 141)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(73, 26)
        Me.lbl02.TabIndex = 3
        Me.lbl02.Text = "特殊事項"
        Me.lbl02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl02.Visible = False
        '
        'txtFmComID
        '
        Me.txtFmComID.Location = New System.Drawing.Point(436, 7)
        Me.txtFmComID.Name = "txtFmComID"
        Me.txtFmComID.Size = New System.Drawing.Size(74, 27)
        Me.txtFmComID.TabIndex = 1
        '
        'lbl01
        '
        Me.lbl01.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.lbl01.Location = New System.Drawing.Point(359, 7)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(73, 26)
        Me.lbl01.TabIndex = 0
        Me.lbl01.Text = "店別來源"
        Me.lbl01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, False)
        '
        'fmQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(578, 567)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmQuery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmQuery"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlQuery.ResumeLayout(False)
        Me.pnlQuery.PerformLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlQuery As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents txtDept As System.Windows.Forms.TextBox
    Friend WithEvents lbl17 As System.Windows.Forms.Label
    Friend WithEvents txtTPointE As System.Windows.Forms.TextBox
    Friend WithEvents lbl16 As System.Windows.Forms.Label
    Friend WithEvents txtTPointB As System.Windows.Forms.TextBox
    Friend WithEvents lbl15 As System.Windows.Forms.Label
    Friend WithEvents cmdCustTitle As System.Windows.Forms.Button
    Friend WithEvents txtCustName As System.Windows.Forms.TextBox
    Friend WithEvents lbl14 As System.Windows.Forms.Label
    Friend WithEvents txtFirstDateE As System.Windows.Forms.TextBox
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents txtFirstDateB As System.Windows.Forms.TextBox
    Friend WithEvents lbl09 As System.Windows.Forms.Label
    Friend WithEvents txtIsuDateE As System.Windows.Forms.TextBox
    Friend WithEvents lbl08 As System.Windows.Forms.Label
    Friend WithEvents txtIsuDateB As System.Windows.Forms.TextBox
    Friend WithEvents lbl07 As System.Windows.Forms.Label
    Friend WithEvents txtCustNOE As System.Windows.Forms.TextBox
    Friend WithEvents lbl06 As System.Windows.Forms.Label
    Friend WithEvents txtCustNOB As System.Windows.Forms.TextBox
    Friend WithEvents lbl05 As System.Windows.Forms.Label
    Friend WithEvents txtCustSName As System.Windows.Forms.TextBox
    Friend WithEvents lbl04 As System.Windows.Forms.Label
    Friend WithEvents txtCustMark As System.Windows.Forms.TextBox
    Friend WithEvents lbl02 As System.Windows.Forms.Label
    Friend WithEvents txtFmComID As System.Windows.Forms.TextBox
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents txtCustSex As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel02 As System.Windows.Forms.Label
    Friend WithEvents txtIDNo As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel03 As System.Windows.Forms.Label
    Friend WithEvents txtTEL2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTEL1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTEL2 As System.Windows.Forms.Label
    Friend WithEvents lblTEL1 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents lblCell As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtBillAddr2 As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel20 As System.Windows.Forms.Label
    Friend WithEvents txtBillAddr1 As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel19 As System.Windows.Forms.Label
    Friend WithEvents txtGoodThruE As System.Windows.Forms.TextBox
    Friend WithEvents lbl19 As System.Windows.Forms.Label
    Friend WithEvents txtGoodThruB As System.Windows.Forms.TextBox
    Friend WithEvents lbl18 As System.Windows.Forms.Label
    Friend WithEvents txtPointValidDateE As System.Windows.Forms.TextBox
    Friend WithEvents lbl20 As System.Windows.Forms.Label
    Friend WithEvents txtPointValidDateB As System.Windows.Forms.TextBox
    Friend WithEvents lblPoint As System.Windows.Forms.Label
    Friend WithEvents txtAgeB As System.Windows.Forms.TextBox
    Friend WithEvents lbl23 As System.Windows.Forms.Label
    Friend WithEvents txtAgeE As System.Windows.Forms.TextBox
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents txtBirthDayE As System.Windows.Forms.TextBox
    Friend WithEvents lbl22 As System.Windows.Forms.Label
    Friend WithEvents txtBirthDayB As System.Windows.Forms.TextBox
    Friend WithEvents lblMonth As System.Windows.Forms.Label
    Friend WithEvents txtBirthMonthE As System.Windows.Forms.TextBox
    Friend WithEvents lbl21 As System.Windows.Forms.Label
    Friend WithEvents txtBirthMonthB As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel07 As System.Windows.Forms.Label
    Friend WithEvents txtTBonusAmt As System.Windows.Forms.TextBox
    Friend WithEvents lblTBonusAmt As System.Windows.Forms.Label
    Friend WithEvents txtRemark2 As System.Windows.Forms.TextBox
    Friend WithEvents lblRemark2 As System.Windows.Forms.Label
    Friend WithEvents txtRemark1 As System.Windows.Forms.TextBox
    Friend WithEvents lblRemark1 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents lbl24 As System.Windows.Forms.Label
    Friend WithEvents chkGoodThru As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveMobile As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveFAX As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveTEL2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveTEL1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveBillAddr As System.Windows.Forms.CheckBox
    Friend WithEvents chkHaveEMail As System.Windows.Forms.CheckBox
    Friend WithEvents txtFileDate As System.Windows.Forms.TextBox
    Friend WithEvents lblFileDate As System.Windows.Forms.Label
End Class

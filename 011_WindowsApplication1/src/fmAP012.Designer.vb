<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmAP012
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP012))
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
        Me.pnlCalendar = New System.Windows.Forms.Panel()
        Me.lblWeekday7 = New System.Windows.Forms.Label()
        Me.lblWeekday6 = New System.Windows.Forms.Label()
        Me.lblWeekday5 = New System.Windows.Forms.Label()
        Me.lblWeekday4 = New System.Windows.Forms.Label()
        Me.lblWeekday3 = New System.Windows.Forms.Label()
        Me.lblWeekday2 = New System.Windows.Forms.Label()
        Me.lblWeekday1 = New System.Windows.Forms.Label()
        Me.pnlDateSet = New System.Windows.Forms.Panel()
        Me.txtProcDate = New System.Windows.Forms.TextBox()
        Me.lbl02 = New System.Windows.Forms.Label()
        Me.cboMonth = New System.Windows.Forms.ComboBox()
        Me.cmdToday = New System.Windows.Forms.Button()
        Me.cmdNextYear = New System.Windows.Forms.Button()
        Me.cmdPrevYear = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.pnl01 = New System.Windows.Forms.Panel()
        Me.cmdDelCurrent = New System.Windows.Forms.Button()
        Me.cmdDelDate = New System.Windows.Forms.Button()
        Me.cmdEXEC = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdVIPPointI = New System.Windows.Forms.Button()
        Me.cmdDelPO = New System.Windows.Forms.Button()
        Me.fgFile = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdShrinkDB = New System.Windows.Forms.Button()
        Me.cmdGenDDDSFile = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdGenDDfiles = New System.Windows.Forms.Button()
        Me.txtDateE = New System.Windows.Forms.TextBox()
        Me.txtDateB = New System.Windows.Forms.TextBox()
        Me.lbl04 = New System.Windows.Forms.Label()
        Me.lbl03 = New System.Windows.Forms.Label()
        Me.pag3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgCust2 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdUpdOrderHAmt = New System.Windows.Forms.Button()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        Me.pnlCalendar.SuspendLayout()
        Me.pnlDateSet.SuspendLayout()
        Me.pnl01.SuspendLayout()
        Me.pag2.SuspendLayout()
        CType(Me.fgFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.pag3.SuspendLayout()
        CType(Me.fgCust2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblProgID.Text = "AP012"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(250, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 38)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "資料清檔作業"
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
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 13.25!)
        Me.TabPage.Location = New System.Drawing.Point(2, 2)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(787, 480)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.VS2010
        '
        'pag1
        '
        Me.pag1.CaptionText = "TabPage1"
        Me.pag1.Controls.Add(Me.pnlCalendar)
        Me.pag1.Controls.Add(Me.pnlDateSet)
        Me.pag1.Controls.Add(Me.pnl01)
        Me.pag1.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.pag1.Location = New System.Drawing.Point(1, 34)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 445)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "檔案清除作業"
        '
        'pnlCalendar
        '
        Me.pnlCalendar.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlCalendar.Controls.Add(Me.lblWeekday7)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday6)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday5)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday4)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday3)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday2)
        Me.pnlCalendar.Controls.Add(Me.lblWeekday1)
        Me.pnlCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCalendar.Location = New System.Drawing.Point(0, 47)
        Me.pnlCalendar.Name = "pnlCalendar"
        Me.pnlCalendar.Size = New System.Drawing.Size(785, 334)
        Me.pnlCalendar.TabIndex = 68
        '
        'lblWeekday7
        '
        Me.lblWeekday7.AutoSize = True
        Me.lblWeekday7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday7.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday7.Location = New System.Drawing.Point(262, 198)
        Me.lblWeekday7.Name = "lblWeekday7"
        Me.lblWeekday7.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday7.TabIndex = 6
        Me.lblWeekday7.Text = "星期日"
        '
        'lblWeekday6
        '
        Me.lblWeekday6.AutoSize = True
        Me.lblWeekday6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday6.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday6.Location = New System.Drawing.Point(498, 316)
        Me.lblWeekday6.Name = "lblWeekday6"
        Me.lblWeekday6.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday6.TabIndex = 5
        Me.lblWeekday6.Text = "星期六"
        '
        'lblWeekday5
        '
        Me.lblWeekday5.AutoSize = True
        Me.lblWeekday5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday5.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday5.Location = New System.Drawing.Point(110, 198)
        Me.lblWeekday5.Name = "lblWeekday5"
        Me.lblWeekday5.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday5.TabIndex = 4
        Me.lblWeekday5.Text = "星期五"
        '
        'lblWeekday4
        '
        Me.lblWeekday4.AutoSize = True
        Me.lblWeekday4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday4.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday4.Location = New System.Drawing.Point(275, 134)
        Me.lblWeekday4.Name = "lblWeekday4"
        Me.lblWeekday4.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday4.TabIndex = 3
        Me.lblWeekday4.Text = "星期四"
        '
        'lblWeekday3
        '
        Me.lblWeekday3.AutoSize = True
        Me.lblWeekday3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday3.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday3.Location = New System.Drawing.Point(412, 180)
        Me.lblWeekday3.Name = "lblWeekday3"
        Me.lblWeekday3.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday3.TabIndex = 2
        Me.lblWeekday3.Text = "星期三"
        '
        'lblWeekday2
        '
        Me.lblWeekday2.AutoSize = True
        Me.lblWeekday2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday2.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday2.Location = New System.Drawing.Point(353, 269)
        Me.lblWeekday2.Name = "lblWeekday2"
        Me.lblWeekday2.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday2.TabIndex = 1
        Me.lblWeekday2.Text = "星期二"
        '
        'lblWeekday1
        '
        Me.lblWeekday1.AutoSize = True
        Me.lblWeekday1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWeekday1.ForeColor = System.Drawing.Color.Yellow
        Me.lblWeekday1.Location = New System.Drawing.Point(216, 251)
        Me.lblWeekday1.Name = "lblWeekday1"
        Me.lblWeekday1.Size = New System.Drawing.Size(61, 21)
        Me.lblWeekday1.TabIndex = 0
        Me.lblWeekday1.Text = "星期一"
        '
        'pnlDateSet
        '
        Me.pnlDateSet.BackColor = System.Drawing.Color.Blue
        Me.pnlDateSet.Controls.Add(Me.txtProcDate)
        Me.pnlDateSet.Controls.Add(Me.lbl02)
        Me.pnlDateSet.Controls.Add(Me.cboMonth)
        Me.pnlDateSet.Controls.Add(Me.cmdToday)
        Me.pnlDateSet.Controls.Add(Me.cmdNextYear)
        Me.pnlDateSet.Controls.Add(Me.cmdPrevYear)
        Me.pnlDateSet.Controls.Add(Me.cmdNext)
        Me.pnlDateSet.Controls.Add(Me.cmdPrev)
        Me.pnlDateSet.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDateSet.Location = New System.Drawing.Point(0, 0)
        Me.pnlDateSet.Name = "pnlDateSet"
        Me.pnlDateSet.Size = New System.Drawing.Size(785, 47)
        Me.pnlDateSet.TabIndex = 67
        '
        'txtProcDate
        '
        Me.txtProcDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProcDate.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.txtProcDate.Location = New System.Drawing.Point(671, 11)
        Me.txtProcDate.Name = "txtProcDate"
        Me.txtProcDate.Size = New System.Drawing.Size(94, 27)
        Me.txtProcDate.TabIndex = 56
        Me.txtProcDate.Text = "105/6/25"
        Me.txtProcDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl02
        '
        Me.lbl02.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lbl02.Location = New System.Drawing.Point(584, 14)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(81, 19)
        Me.lbl02.TabIndex = 55
        Me.lbl02.Text = "選定日期:"
        '
        'cboMonth
        '
        Me.cboMonth.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cboMonth.FormattingEnabled = True
        Me.cboMonth.Location = New System.Drawing.Point(219, 10)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Size = New System.Drawing.Size(153, 29)
        Me.cboMonth.TabIndex = 21
        '
        'cmdToday
        '
        Me.cmdToday.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToday.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToday.Location = New System.Drawing.Point(12, 3)
        Me.cmdToday.Name = "cmdToday"
        Me.cmdToday.Size = New System.Drawing.Size(69, 41)
        Me.cmdToday.TabIndex = 20
        Me.cmdToday.Text = "今日"
        Me.cmdToday.UseVisualStyleBackColor = False
        '
        'cmdNextYear
        '
        Me.cmdNextYear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextYear.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNextYear.Location = New System.Drawing.Point(443, 3)
        Me.cmdNextYear.Name = "cmdNextYear"
        Me.cmdNextYear.Size = New System.Drawing.Size(69, 41)
        Me.cmdNextYear.TabIndex = 19
        Me.cmdNextYear.Text = "後一年"
        Me.cmdNextYear.UseVisualStyleBackColor = False
        '
        'cmdPrevYear
        '
        Me.cmdPrevYear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevYear.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevYear.Location = New System.Drawing.Point(82, 3)
        Me.cmdPrevYear.Name = "cmdPrevYear"
        Me.cmdPrevYear.Size = New System.Drawing.Size(69, 41)
        Me.cmdPrevYear.TabIndex = 18
        Me.cmdPrevYear.Text = "前一年"
        Me.cmdPrevYear.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.Location = New System.Drawing.Point(382, 3)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(55, 41)
        Me.cmdNext.TabIndex = 17
        Me.cmdNext.Text = ">>"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrev.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrev.Location = New System.Drawing.Point(157, 3)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(55, 41)
        Me.cmdPrev.TabIndex = 13
        Me.cmdPrev.Text = "<<"
        Me.cmdPrev.UseVisualStyleBackColor = False
        '
        'pnl01
        '
        Me.pnl01.BackColor = System.Drawing.SystemColors.Control
        Me.pnl01.Controls.Add(Me.cmdDelCurrent)
        Me.pnl01.Controls.Add(Me.cmdDelDate)
        Me.pnl01.Controls.Add(Me.cmdEXEC)
        Me.pnl01.Controls.Add(Me.cmdDelete)
        Me.pnl01.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl01.Location = New System.Drawing.Point(0, 381)
        Me.pnl01.Name = "pnl01"
        Me.pnl01.Size = New System.Drawing.Size(785, 64)
        Me.pnl01.TabIndex = 66
        '
        'cmdDelCurrent
        '
        Me.cmdDelCurrent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdDelCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdDelCurrent.Location = New System.Drawing.Point(673, 3)
        Me.cmdDelCurrent.Name = "cmdDelCurrent"
        Me.cmdDelCurrent.Size = New System.Drawing.Size(101, 58)
        Me.cmdDelCurrent.TabIndex = 69
        Me.cmdDelCurrent.Text = "清除未結帳的交易資料"
        Me.cmdDelCurrent.UseVisualStyleBackColor = False
        '
        'cmdDelDate
        '
        Me.cmdDelDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdDelDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdDelDate.Location = New System.Drawing.Point(440, 3)
        Me.cmdDelDate.Name = "cmdDelDate"
        Me.cmdDelDate.Size = New System.Drawing.Size(138, 58)
        Me.cmdDelDate.TabIndex = 67
        Me.cmdDelDate.Text = "清除指定日期的的交易資料"
        Me.cmdDelDate.UseVisualStyleBackColor = False
        Me.cmdDelDate.Visible = False
        '
        'cmdEXEC
        '
        Me.cmdEXEC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdEXEC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdEXEC.Location = New System.Drawing.Point(157, 3)
        Me.cmdEXEC.Name = "cmdEXEC"
        Me.cmdEXEC.Size = New System.Drawing.Size(145, 58)
        Me.cmdEXEC.TabIndex = 65
        Me.cmdEXEC.Text = "清除指定日期之前的交易資料"
        Me.cmdEXEC.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdDelete.Location = New System.Drawing.Point(3, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(155, 58)
        Me.cmdDelete.TabIndex = 64
        Me.cmdDelete.Text = "清除所有異動資料"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.cmdUpdOrderHAmt)
        Me.pag2.Controls.Add(Me.cmdVIPPointI)
        Me.pag2.Controls.Add(Me.cmdDelPO)
        Me.pag2.Controls.Add(Me.fgFile)
        Me.pag2.Controls.Add(Me.cmdShrinkDB)
        Me.pag2.Controls.Add(Me.cmdGenDDDSFile)
        Me.pag2.Controls.Add(Me.GroupBox1)
        Me.pag2.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.pag2.Location = New System.Drawing.Point(1, 34)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 445)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "其它作業"
        '
        'cmdVIPPointI
        '
        Me.cmdVIPPointI.BackColor = System.Drawing.Color.White
        Me.cmdVIPPointI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdVIPPointI.Location = New System.Drawing.Point(368, 209)
        Me.cmdVIPPointI.Name = "cmdVIPPointI"
        Me.cmdVIPPointI.Size = New System.Drawing.Size(140, 56)
        Me.cmdVIPPointI.TabIndex = 70
        Me.cmdVIPPointI.Text = "結算指定日期前的客戶點數"
        Me.cmdVIPPointI.UseVisualStyleBackColor = False
        Me.cmdVIPPointI.Visible = False
        '
        'cmdDelPO
        '
        Me.cmdDelPO.BackColor = System.Drawing.Color.White
        Me.cmdDelPO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdDelPO.Location = New System.Drawing.Point(271, 209)
        Me.cmdDelPO.Name = "cmdDelPO"
        Me.cmdDelPO.Size = New System.Drawing.Size(97, 56)
        Me.cmdDelPO.TabIndex = 69
        Me.cmdDelPO.Text = "清除訂單相關資料"
        Me.cmdDelPO.UseVisualStyleBackColor = False
        Me.cmdDelPO.Visible = False
        '
        'fgFile
        '
        Me.fgFile.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgFile.ExtendLastCol = True
        Me.fgFile.FixedCols = 0
        Me.fgFile.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgFile.Location = New System.Drawing.Point(400, 331)
        Me.fgFile.Name = "fgFile"
        Me.fgFile.NodeClosedPicture = Nothing
        Me.fgFile.NodeOpenPicture = Nothing
        Me.fgFile.OutlineCol = -1
        Me.fgFile.RowHeightMin = 30
        Me.fgFile.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgFile.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgFile.Size = New System.Drawing.Size(92, 75)
        Me.fgFile.StyleInfo = resources.GetString("fgFile.StyleInfo")
        Me.fgFile.TabIndex = 68
        Me.fgFile.TreeColor = System.Drawing.Color.DarkGray
        Me.fgFile.Visible = False
        Me.fgFile.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdShrinkDB
        '
        Me.cmdShrinkDB.BackColor = System.Drawing.Color.White
        Me.cmdShrinkDB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdShrinkDB.Location = New System.Drawing.Point(156, 209)
        Me.cmdShrinkDB.Name = "cmdShrinkDB"
        Me.cmdShrinkDB.Size = New System.Drawing.Size(115, 56)
        Me.cmdShrinkDB.TabIndex = 67
        Me.cmdShrinkDB.Text = "壓縮資料庫"
        Me.cmdShrinkDB.UseVisualStyleBackColor = False
        Me.cmdShrinkDB.Visible = False
        '
        'cmdGenDDDSFile
        '
        Me.cmdGenDDDSFile.BackColor = System.Drawing.Color.White
        Me.cmdGenDDDSFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdGenDDDSFile.Location = New System.Drawing.Point(508, 209)
        Me.cmdGenDDDSFile.Name = "cmdGenDDDSFile"
        Me.cmdGenDDDSFile.Size = New System.Drawing.Size(167, 56)
        Me.cmdGenDDDSFile.TabIndex = 66
        Me.cmdGenDDDSFile.Text = "產生交易彙總檔(DDDS)"
        Me.cmdGenDDDSFile.UseVisualStyleBackColor = False
        Me.cmdGenDDDSFile.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.cmdGenDDfiles)
        Me.GroupBox1.Controls.Add(Me.txtDateE)
        Me.GroupBox1.Controls.Add(Me.txtDateB)
        Me.GroupBox1.Controls.Add(Me.lbl04)
        Me.GroupBox1.Controls.Add(Me.lbl03)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(585, 101)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "產生交易資料檔"
        '
        'cmdGenDDfiles
        '
        Me.cmdGenDDfiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdGenDDfiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdGenDDfiles.Location = New System.Drawing.Point(462, 27)
        Me.cmdGenDDfiles.Name = "cmdGenDDfiles"
        Me.cmdGenDDfiles.Size = New System.Drawing.Size(84, 49)
        Me.cmdGenDDfiles.TabIndex = 65
        Me.cmdGenDDfiles.Text = "執行"
        Me.cmdGenDDfiles.UseVisualStyleBackColor = False
        '
        'txtDateE
        '
        Me.txtDateE.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDateE.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.txtDateE.Location = New System.Drawing.Point(314, 40)
        Me.txtDateE.Name = "txtDateE"
        Me.txtDateE.Size = New System.Drawing.Size(114, 27)
        Me.txtDateE.TabIndex = 54
        Me.txtDateE.Text = "105/6/25"
        Me.txtDateE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDateB
        '
        Me.txtDateB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDateB.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.txtDateB.Location = New System.Drawing.Point(167, 40)
        Me.txtDateB.Name = "txtDateB"
        Me.txtDateB.Size = New System.Drawing.Size(114, 27)
        Me.txtDateB.TabIndex = 53
        Me.txtDateB.Text = "105/6/25"
        Me.txtDateB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl04
        '
        Me.lbl04.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lbl04.Location = New System.Drawing.Point(282, 43)
        Me.lbl04.Name = "lbl04"
        Me.lbl04.Size = New System.Drawing.Size(35, 19)
        Me.lbl04.TabIndex = 52
        Me.lbl04.Text = "-至-"
        '
        'lbl03
        '
        Me.lbl03.Font = New System.Drawing.Font("新細明體", 12.5!)
        Me.lbl03.Location = New System.Drawing.Point(80, 44)
        Me.lbl03.Name = "lbl03"
        Me.lbl03.Size = New System.Drawing.Size(81, 19)
        Me.lbl03.TabIndex = 51
        Me.lbl03.Text = "營業日期:"
        '
        'pag3
        '
        Me.pag3.Controls.Add(Me.fgCust2)
        Me.pag3.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.pag3.Location = New System.Drawing.Point(1, 34)
        Me.pag3.Name = "pag3"
        Me.pag3.Size = New System.Drawing.Size(785, 445)
        Me.pag3.TabIndex = 2
        Me.pag3.Text = "點數結算視窗"
        '
        'fgCust2
        '
        Me.fgCust2.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgCust2.ExtendLastCol = True
        Me.fgCust2.FixedCols = 0
        Me.fgCust2.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgCust2.Location = New System.Drawing.Point(3, 25)
        Me.fgCust2.Name = "fgCust2"
        Me.fgCust2.NodeClosedPicture = Nothing
        Me.fgCust2.NodeOpenPicture = Nothing
        Me.fgCust2.OutlineCol = -1
        Me.fgCust2.RowHeightMin = 30
        Me.fgCust2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fgCust2.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgCust2.Size = New System.Drawing.Size(779, 391)
        Me.fgCust2.StyleInfo = resources.GetString("fgCust2.StyleInfo")
        Me.fgCust2.TabIndex = 22
        Me.fgCust2.TreeColor = System.Drawing.Color.DarkGray
        Me.fgCust2.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        '
        'cmdUpdOrderHAmt
        '
        Me.cmdUpdOrderHAmt.BackColor = System.Drawing.Color.White
        Me.cmdUpdOrderHAmt.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdOrderHAmt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdUpdOrderHAmt.Location = New System.Drawing.Point(26, 316)
        Me.cmdUpdOrderHAmt.Name = "cmdUpdOrderHAmt"
        Me.cmdUpdOrderHAmt.Size = New System.Drawing.Size(161, 44)
        Me.cmdUpdOrderHAmt.TabIndex = 71
        Me.cmdUpdOrderHAmt.Text = "點單主檔金額修正"
        Me.cmdUpdOrderHAmt.UseVisualStyleBackColor = False
        '
        'fmAP012
        '
        Me.C1SizerLight1.SetAutoResize(Me, False)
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
        Me.Name = "fmAP012"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmMain"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        Me.pnlCalendar.ResumeLayout(False)
        Me.pnlCalendar.PerformLayout()
        Me.pnlDateSet.ResumeLayout(False)
        Me.pnlDateSet.PerformLayout()
        Me.pnl01.ResumeLayout(False)
        Me.pag2.ResumeLayout(False)
        CType(Me.fgFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pag3.ResumeLayout(False)
        CType(Me.fgCust2, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents cmdGenDDDSFile As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGenDDfiles As System.Windows.Forms.Button
    Friend WithEvents txtDateE As System.Windows.Forms.TextBox
    Friend WithEvents txtDateB As System.Windows.Forms.TextBox
    Friend WithEvents lbl04 As System.Windows.Forms.Label
    Friend WithEvents lbl03 As System.Windows.Forms.Label
    Friend WithEvents fgCust2 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents pnl01 As System.Windows.Forms.Panel
    Friend WithEvents cmdShrinkDB As System.Windows.Forms.Button
    Friend WithEvents pnlDateSet As System.Windows.Forms.Panel
    Friend WithEvents txtProcDate As System.Windows.Forms.TextBox
    Friend WithEvents lbl02 As System.Windows.Forms.Label
    Friend WithEvents cboMonth As System.Windows.Forms.ComboBox
    Friend WithEvents cmdToday As System.Windows.Forms.Button
    Friend WithEvents cmdNextYear As System.Windows.Forms.Button
    Friend WithEvents cmdPrevYear As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdDelCurrent As System.Windows.Forms.Button
    Friend WithEvents cmdDelDate As System.Windows.Forms.Button
    Friend WithEvents cmdEXEC As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents fgFile As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents pnlCalendar As System.Windows.Forms.Panel
    Friend WithEvents lblWeekday7 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday6 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday5 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday4 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday3 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday2 As System.Windows.Forms.Label
    Friend WithEvents lblWeekday1 As System.Windows.Forms.Label
    Friend WithEvents cmdVIPPointI As System.Windows.Forms.Button
    Friend WithEvents cmdDelPO As System.Windows.Forms.Button
    Friend WithEvents cmdUpdOrderHAmt As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmAP217N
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP217N))
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cmdReport217 = New System.Windows.Forms.Button()
        Me.cmdPrintSOut = New System.Windows.Forms.Button()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.pnlItemAdjust = New System.Windows.Forms.Panel()
        Me.cmdSetPrice = New System.Windows.Forms.Button()
        Me.cmdIOType4 = New System.Windows.Forms.Button()
        Me.cmdIOType3 = New System.Windows.Forms.Button()
        Me.cmdIOType2 = New System.Windows.Forms.Button()
        Me.cmdIOType1 = New System.Windows.Forms.Button()
        Me.cmdQty = New System.Windows.Forms.Button()
        Me.cmdQtyMinus = New System.Windows.Forms.Button()
        Me.cmdQtyAdd = New System.Windows.Forms.Button()
        Me.pnlDispItem = New System.Windows.Forms.Panel()
        Me.cmdMenuItem = New System.Windows.Forms.Button()
        Me.pnlFunc = New System.Windows.Forms.Panel()
        Me.cmdImportPO = New System.Windows.Forms.Button()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.cmdPrevPage = New System.Windows.Forms.Button()
        Me.cmdNextPage = New System.Windows.Forms.Button()
        Me.cmdItemNote = New System.Windows.Forms.Button()
        Me.pnlDispType = New System.Windows.Forms.Panel()
        Me.cmdMenuType = New System.Windows.Forms.Button()
        Me.cmdVipNo = New System.Windows.Forms.Button()
        Me.pnlOrder = New System.Windows.Forms.Panel()
        Me.lblSuppID = New System.Windows.Forms.Label()
        Me.cmdSuppID = New System.Windows.Forms.Button()
        Me.cmdHQIn = New System.Windows.Forms.Button()
        Me.cmdServType = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdOPDate = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.txtMatIONo = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.fgTmp = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdQuery = New System.Windows.Forms.Button()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.pnlTop.SuspendLayout
        Me.pnlBottom.SuspendLayout
        Me.pnlMain.SuspendLayout
        Me.pnlRight.SuspendLayout
        Me.pnlMenu.SuspendLayout
        Me.pnlItemAdjust.SuspendLayout
        Me.pnlDispItem.SuspendLayout
        Me.pnlFunc.SuspendLayout
        Me.pnlDispType.SuspendLayout
        Me.pnlOrder.SuspendLayout
        CType(Me.fgTmp,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.C1SizerLight1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239,Byte),Integer), CType(CType(246,Byte),Integer), CType(CType(253,Byte),Integer))
        Me.pnlTop.Controls.Add(Me.cmdReport217)
        Me.pnlTop.Controls.Add(Me.cmdPrintSOut)
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1022, 40)
        Me.pnlTop.TabIndex = 3
        '
        'cmdReport217
        '
        Me.cmdReport217.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.cmdReport217.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.cmdReport217.Location = New System.Drawing.Point(651, 4)
        Me.cmdReport217.Name = "cmdReport217"
        Me.cmdReport217.Size = New System.Drawing.Size(84, 37)
        Me.cmdReport217.TabIndex = 96
        Me.cmdReport217.Text = "進貨統計"
        Me.cmdReport217.UseVisualStyleBackColor = false
        '
        'cmdPrintSOut
        '
        Me.cmdPrintSOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.cmdPrintSOut.Font = New System.Drawing.Font("新細明體", 11.5!)
        Me.cmdPrintSOut.Location = New System.Drawing.Point(741, 4)
        Me.cmdPrintSOut.Name = "cmdPrintSOut"
        Me.cmdPrintSOut.Size = New System.Drawing.Size(78, 36)
        Me.cmdPrintSOut.TabIndex = 95
        Me.cmdPrintSOut.Text = "進貨單"
        Me.cmdPrintSOut.UseVisualStyleBackColor = false
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDate.Location = New System.Drawing.Point(872, 9)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 26)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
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
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(292, 4)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(223, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "進貨資料輸入"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblUserID)
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 730)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1022, 41)
        Me.pnlBottom.TabIndex = 4
        '
        'lblUserID
        '
        Me.lblUserID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblUserID.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.lblUserID.Location = New System.Drawing.Point(787, 9)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(94, 26)
        Me.lblUserID.TabIndex = 16
        Me.lblUserID.Text = "UserID"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(200, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(580, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdExit.Location = New System.Drawing.Point(912, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(97, 35)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "離開"
        Me.cmdExit.UseVisualStyleBackColor = true
        '
        'Timer1
        '
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Green
        Me.pnlMain.Controls.Add(Me.pnlRight)
        Me.pnlMain.Controls.Add(Me.pnlOrder)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 40)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1022, 690)
        Me.pnlMain.TabIndex = 5
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.Color.Green
        Me.pnlRight.Controls.Add(Me.pnlMenu)
        Me.pnlRight.Location = New System.Drawing.Point(439, 3)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(586, 686)
        Me.pnlRight.TabIndex = 9
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.LightGray
        Me.pnlMenu.Controls.Add(Me.pnlItemAdjust)
        Me.pnlMenu.Controls.Add(Me.pnlDispItem)
        Me.pnlMenu.Controls.Add(Me.pnlFunc)
        Me.pnlMenu.Controls.Add(Me.pnlDispType)
        Me.pnlMenu.Location = New System.Drawing.Point(2, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(580, 685)
        Me.pnlMenu.TabIndex = 9
        '
        'pnlItemAdjust
        '
        Me.pnlItemAdjust.BackColor = System.Drawing.Color.Green
        Me.pnlItemAdjust.Controls.Add(Me.cmdSetPrice)
        Me.pnlItemAdjust.Controls.Add(Me.cmdIOType4)
        Me.pnlItemAdjust.Controls.Add(Me.cmdIOType3)
        Me.pnlItemAdjust.Controls.Add(Me.cmdIOType2)
        Me.pnlItemAdjust.Controls.Add(Me.cmdIOType1)
        Me.pnlItemAdjust.Controls.Add(Me.cmdQty)
        Me.pnlItemAdjust.Controls.Add(Me.cmdQtyMinus)
        Me.pnlItemAdjust.Controls.Add(Me.cmdQtyAdd)
        Me.pnlItemAdjust.Location = New System.Drawing.Point(3, 636)
        Me.pnlItemAdjust.Name = "pnlItemAdjust"
        Me.pnlItemAdjust.Size = New System.Drawing.Size(574, 45)
        Me.pnlItemAdjust.TabIndex = 3
        '
        'cmdSetPrice
        '
        Me.cmdSetPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdSetPrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSetPrice.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdSetPrice.ForeColor = System.Drawing.SystemColors.Control
        Me.cmdSetPrice.Location = New System.Drawing.Point(297, 3)
        Me.cmdSetPrice.Name = "cmdSetPrice"
        Me.cmdSetPrice.Size = New System.Drawing.Size(67, 40)
        Me.cmdSetPrice.TabIndex = 90
        Me.cmdSetPrice.TabStop = false
        Me.cmdSetPrice.Text = "單價"
        Me.cmdSetPrice.UseVisualStyleBackColor = false
        '
        'cmdIOType4
        '
        Me.cmdIOType4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdIOType4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIOType4.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdIOType4.ForeColor = System.Drawing.SystemColors.Control
        Me.cmdIOType4.Location = New System.Drawing.Point(202, 3)
        Me.cmdIOType4.Name = "cmdIOType4"
        Me.cmdIOType4.Size = New System.Drawing.Size(67, 40)
        Me.cmdIOType4.TabIndex = 89
        Me.cmdIOType4.TabStop = false
        Me.cmdIOType4.Text = "不良"
        Me.cmdIOType4.UseVisualStyleBackColor = false
        '
        'cmdIOType3
        '
        Me.cmdIOType3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdIOType3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIOType3.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdIOType3.Location = New System.Drawing.Point(135, 3)
        Me.cmdIOType3.Name = "cmdIOType3"
        Me.cmdIOType3.Size = New System.Drawing.Size(67, 40)
        Me.cmdIOType3.TabIndex = 88
        Me.cmdIOType3.TabStop = false
        Me.cmdIOType3.Text = "價格3"
        Me.cmdIOType3.UseVisualStyleBackColor = false
        '
        'cmdIOType2
        '
        Me.cmdIOType2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdIOType2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIOType2.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdIOType2.Location = New System.Drawing.Point(68, 3)
        Me.cmdIOType2.Name = "cmdIOType2"
        Me.cmdIOType2.Size = New System.Drawing.Size(67, 40)
        Me.cmdIOType2.TabIndex = 87
        Me.cmdIOType2.TabStop = false
        Me.cmdIOType2.Text = "價格2"
        Me.cmdIOType2.UseVisualStyleBackColor = false
        '
        'cmdIOType1
        '
        Me.cmdIOType1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdIOType1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdIOType1.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdIOType1.Location = New System.Drawing.Point(1, 3)
        Me.cmdIOType1.Name = "cmdIOType1"
        Me.cmdIOType1.Size = New System.Drawing.Size(67, 40)
        Me.cmdIOType1.TabIndex = 86
        Me.cmdIOType1.TabStop = false
        Me.cmdIOType1.Text = "價格"
        Me.cmdIOType1.UseVisualStyleBackColor = false
        '
        'cmdQty
        '
        Me.cmdQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdQty.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdQty.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdQty.Location = New System.Drawing.Point(498, 3)
        Me.cmdQty.Name = "cmdQty"
        Me.cmdQty.Size = New System.Drawing.Size(74, 40)
        Me.cmdQty.TabIndex = 85
        Me.cmdQty.TabStop = false
        Me.cmdQty.Text = "數量"
        Me.cmdQty.UseVisualStyleBackColor = false
        '
        'cmdQtyMinus
        '
        Me.cmdQtyMinus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdQtyMinus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdQtyMinus.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdQtyMinus.Location = New System.Drawing.Point(381, 3)
        Me.cmdQtyMinus.Name = "cmdQtyMinus"
        Me.cmdQtyMinus.Size = New System.Drawing.Size(57, 40)
        Me.cmdQtyMinus.TabIndex = 84
        Me.cmdQtyMinus.TabStop = false
        Me.cmdQtyMinus.Text = "-1"
        Me.cmdQtyMinus.UseVisualStyleBackColor = false
        '
        'cmdQtyAdd
        '
        Me.cmdQtyAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdQtyAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdQtyAdd.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdQtyAdd.Location = New System.Drawing.Point(438, 3)
        Me.cmdQtyAdd.Name = "cmdQtyAdd"
        Me.cmdQtyAdd.Size = New System.Drawing.Size(60, 40)
        Me.cmdQtyAdd.TabIndex = 83
        Me.cmdQtyAdd.TabStop = false
        Me.cmdQtyAdd.Text = "+1"
        Me.cmdQtyAdd.UseVisualStyleBackColor = false
        '
        'pnlDispItem
        '
        Me.pnlDispItem.BackColor = System.Drawing.Color.Green
        Me.pnlDispItem.Controls.Add(Me.cmdMenuItem)
        Me.pnlDispItem.Location = New System.Drawing.Point(1, 281)
        Me.pnlDispItem.Name = "pnlDispItem"
        Me.pnlDispItem.Size = New System.Drawing.Size(576, 352)
        Me.pnlDispItem.TabIndex = 2
        '
        'cmdMenuItem
        '
        Me.cmdMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.cmdMenuItem.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdMenuItem.Location = New System.Drawing.Point(21, 20)
        Me.cmdMenuItem.Name = "cmdMenuItem"
        Me.cmdMenuItem.Size = New System.Drawing.Size(100, 40)
        Me.cmdMenuItem.TabIndex = 78
        Me.cmdMenuItem.Text = "MenuItem"
        Me.cmdMenuItem.UseVisualStyleBackColor = false
        '
        'pnlFunc
        '
        Me.pnlFunc.BackColor = System.Drawing.Color.Green
        Me.pnlFunc.Controls.Add(Me.cmdImportPO)
        Me.pnlFunc.Controls.Add(Me.CmdOK)
        Me.pnlFunc.Controls.Add(Me.cmdPrevPage)
        Me.pnlFunc.Controls.Add(Me.cmdNextPage)
        Me.pnlFunc.Controls.Add(Me.cmdItemNote)
        Me.pnlFunc.Location = New System.Drawing.Point(3, 227)
        Me.pnlFunc.Name = "pnlFunc"
        Me.pnlFunc.Size = New System.Drawing.Size(576, 50)
        Me.pnlFunc.TabIndex = 1
        '
        'cmdImportPO
        '
        Me.cmdImportPO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.cmdImportPO.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdImportPO.Location = New System.Drawing.Point(121, 5)
        Me.cmdImportPO.Name = "cmdImportPO"
        Me.cmdImportPO.Size = New System.Drawing.Size(108, 40)
        Me.cmdImportPO.TabIndex = 100
        Me.cmdImportPO.Text = "訂單入庫"
        Me.cmdImportPO.UseVisualStyleBackColor = false
        Me.cmdImportPO.Visible = false
        '
        'CmdOK
        '
        Me.CmdOK.BackColor = System.Drawing.Color.DarkGray
        Me.CmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdOK.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.CmdOK.Location = New System.Drawing.Point(469, 5)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(84, 40)
        Me.CmdOK.TabIndex = 99
        Me.CmdOK.TabStop = false
        Me.CmdOK.Text = "確認"
        Me.CmdOK.UseVisualStyleBackColor = false
        '
        'cmdPrevPage
        '
        Me.cmdPrevPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdPrevPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPrevPage.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdPrevPage.Location = New System.Drawing.Point(235, 5)
        Me.cmdPrevPage.Name = "cmdPrevPage"
        Me.cmdPrevPage.Size = New System.Drawing.Size(75, 40)
        Me.cmdPrevPage.TabIndex = 79
        Me.cmdPrevPage.TabStop = false
        Me.cmdPrevPage.Text = "上一頁"
        Me.cmdPrevPage.UseVisualStyleBackColor = false
        '
        'cmdNextPage
        '
        Me.cmdNextPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdNextPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNextPage.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdNextPage.Location = New System.Drawing.Point(316, 5)
        Me.cmdNextPage.Name = "cmdNextPage"
        Me.cmdNextPage.Size = New System.Drawing.Size(80, 40)
        Me.cmdNextPage.TabIndex = 78
        Me.cmdNextPage.TabStop = false
        Me.cmdNextPage.Text = "下一頁"
        Me.cmdNextPage.UseVisualStyleBackColor = false
        '
        'cmdItemNote
        '
        Me.cmdItemNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdItemNote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdItemNote.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdItemNote.Location = New System.Drawing.Point(373, 10)
        Me.cmdItemNote.Name = "cmdItemNote"
        Me.cmdItemNote.Size = New System.Drawing.Size(90, 40)
        Me.cmdItemNote.TabIndex = 80
        Me.cmdItemNote.TabStop = false
        Me.cmdItemNote.Text = "口味備註"
        Me.cmdItemNote.UseVisualStyleBackColor = false
        Me.cmdItemNote.Visible = false
        '
        'pnlDispType
        '
        Me.pnlDispType.BackColor = System.Drawing.Color.Green
        Me.pnlDispType.Controls.Add(Me.cmdMenuType)
        Me.pnlDispType.Controls.Add(Me.cmdVipNo)
        Me.pnlDispType.Location = New System.Drawing.Point(3, 1)
        Me.pnlDispType.Name = "pnlDispType"
        Me.pnlDispType.Size = New System.Drawing.Size(576, 220)
        Me.pnlDispType.TabIndex = 0
        '
        'cmdMenuType
        '
        Me.cmdMenuType.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdMenuType.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdMenuType.Location = New System.Drawing.Point(22, 18)
        Me.cmdMenuType.Name = "cmdMenuType"
        Me.cmdMenuType.Size = New System.Drawing.Size(100, 40)
        Me.cmdMenuType.TabIndex = 77
        Me.cmdMenuType.Text = "MenuType"
        Me.cmdMenuType.UseVisualStyleBackColor = false
        '
        'cmdVipNo
        '
        Me.cmdVipNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdVipNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdVipNo.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdVipNo.Location = New System.Drawing.Point(3, 87)
        Me.cmdVipNo.Name = "cmdVipNo"
        Me.cmdVipNo.Size = New System.Drawing.Size(65, 37)
        Me.cmdVipNo.TabIndex = 85
        Me.cmdVipNo.TabStop = false
        Me.cmdVipNo.Text = "會員"
        Me.cmdVipNo.UseVisualStyleBackColor = false
        '
        'pnlOrder
        '
        Me.pnlOrder.BackColor = System.Drawing.Color.Green
        Me.pnlOrder.Controls.Add(Me.lblSuppID)
        Me.pnlOrder.Controls.Add(Me.cmdSuppID)
        Me.pnlOrder.Controls.Add(Me.cmdHQIn)
        Me.pnlOrder.Controls.Add(Me.cmdServType)
        Me.pnlOrder.Controls.Add(Me.cmdClear)
        Me.pnlOrder.Controls.Add(Me.Label1)
        Me.pnlOrder.Controls.Add(Me.cmdOPDate)
        Me.pnlOrder.Controls.Add(Me.cmdReturn)
        Me.pnlOrder.Controls.Add(Me.txtMatIONo)
        Me.pnlOrder.Controls.Add(Me.lblTotal)
        Me.pnlOrder.Controls.Add(Me.fgTmp)
        Me.pnlOrder.Controls.Add(Me.cmdQuery)
        Me.pnlOrder.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.pnlOrder.Location = New System.Drawing.Point(1, 1)
        Me.pnlOrder.Margin = New System.Windows.Forms.Padding(1)
        Me.pnlOrder.Name = "pnlOrder"
        Me.pnlOrder.Size = New System.Drawing.Size(436, 687)
        Me.pnlOrder.TabIndex = 6
        '
        'lblSuppID
        '
        Me.lblSuppID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.lblSuppID.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold)
        Me.lblSuppID.Location = New System.Drawing.Point(142, 74)
        Me.lblSuppID.Name = "lblSuppID"
        Me.lblSuppID.Size = New System.Drawing.Size(114, 27)
        Me.lblSuppID.TabIndex = 102
        Me.lblSuppID.Text = "lblSuppID"
        Me.lblSuppID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSuppID
        '
        Me.cmdSuppID.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdSuppID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSuppID.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdSuppID.Location = New System.Drawing.Point(50, 64)
        Me.cmdSuppID.Name = "cmdSuppID"
        Me.cmdSuppID.Size = New System.Drawing.Size(86, 37)
        Me.cmdSuppID.TabIndex = 101
        Me.cmdSuppID.TabStop = false
        Me.cmdSuppID.Text = "廠商"
        Me.cmdSuppID.UseVisualStyleBackColor = false
        '
        'cmdHQIn
        '
        Me.cmdHQIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdHQIn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHQIn.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdHQIn.Location = New System.Drawing.Point(3, 641)
        Me.cmdHQIn.Name = "cmdHQIn"
        Me.cmdHQIn.Size = New System.Drawing.Size(63, 40)
        Me.cmdHQIn.TabIndex = 100
        Me.cmdHQIn.TabStop = false
        Me.cmdHQIn.Text = "配送"
        Me.cmdHQIn.UseVisualStyleBackColor = false
        Me.cmdHQIn.Visible = false
        '
        'cmdServType
        '
        Me.cmdServType.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdServType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdServType.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdServType.Location = New System.Drawing.Point(65, 641)
        Me.cmdServType.Name = "cmdServType"
        Me.cmdServType.Size = New System.Drawing.Size(63, 40)
        Me.cmdServType.TabIndex = 99
        Me.cmdServType.TabStop = false
        Me.cmdServType.Text = "備註"
        Me.cmdServType.UseVisualStyleBackColor = false
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClear.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdClear.Location = New System.Drawing.Point(127, 641)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(63, 40)
        Me.cmdClear.TabIndex = 98
        Me.cmdClear.TabStop = false
        Me.cmdClear.Text = "清除"
        Me.cmdClear.UseVisualStyleBackColor = false
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.Label1.Location = New System.Drawing.Point(262, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 18)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "單號:"
        '
        'cmdOPDate
        '
        Me.cmdOPDate.BackColor = System.Drawing.Color.DarkGray
        Me.cmdOPDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOPDate.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdOPDate.Location = New System.Drawing.Point(166, 4)
        Me.cmdOPDate.Name = "cmdOPDate"
        Me.cmdOPDate.Size = New System.Drawing.Size(90, 47)
        Me.cmdOPDate.TabIndex = 94
        Me.cmdOPDate.TabStop = false
        Me.cmdOPDate.Text = "進貨日期"
        Me.cmdOPDate.UseVisualStyleBackColor = false
        '
        'cmdReturn
        '
        Me.cmdReturn.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdReturn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReturn.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdReturn.Location = New System.Drawing.Point(104, 4)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(56, 47)
        Me.cmdReturn.TabIndex = 93
        Me.cmdReturn.TabStop = false
        Me.cmdReturn.Text = "刪除本單"
        Me.cmdReturn.UseVisualStyleBackColor = false
        '
        'txtMatIONo
        '
        Me.txtMatIONo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.txtMatIONo.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold)
        Me.txtMatIONo.Location = New System.Drawing.Point(262, 27)
        Me.txtMatIONo.Name = "txtMatIONo"
        Me.txtMatIONo.Size = New System.Drawing.Size(163, 24)
        Me.txtMatIONo.TabIndex = 92
        Me.txtMatIONo.Text = "Text1"
        Me.txtMatIONo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.lblTotal.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTotal.Location = New System.Drawing.Point(309, 646)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(116, 29)
        Me.lblTotal.TabIndex = 90
        Me.lblTotal.Text = "1,100,000"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fgTmp
        '
        Me.fgTmp.BackColorBkg = System.Drawing.Color.Green
        Me.fgTmp.BackColorFixed = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.fgTmp.BackColorSel = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.fgTmp.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fgTmp.ExtendLastCol = true
        Me.fgTmp.FixedCols = 0
        Me.fgTmp.ForeColorSel = System.Drawing.SystemColors.ControlText
        Me.fgTmp.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgTmp.Location = New System.Drawing.Point(3, 107)
        Me.fgTmp.Name = "fgTmp"
        Me.fgTmp.NodeClosedPicture = Nothing
        Me.fgTmp.NodeOpenPicture = Nothing
        Me.fgTmp.OutlineCol = -1
        Me.fgTmp.RowHeightMin = 30
        Me.fgTmp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fgTmp.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fgTmp.Size = New System.Drawing.Size(430, 525)
        Me.fgTmp.StyleInfo = resources.GetString("fgTmp.StyleInfo")
        Me.fgTmp.TabIndex = 0
        Me.fgTmp.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmdQuery
        '
        Me.cmdQuery.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.cmdQuery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdQuery.Font = New System.Drawing.Font("新細明體", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136,Byte))
        Me.cmdQuery.Location = New System.Drawing.Point(3, 3)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(95, 47)
        Me.cmdQuery.TabIndex = 74
        Me.cmdQuery.TabStop = false
        Me.cmdQuery.Text = "查詢"
        Me.cmdQuery.UseVisualStyleBackColor = false
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.ResizeFonts = false
        Me.C1SizerLight1.SetAutoResize(Me, true)
        '
        'fmAP217N
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1022, 771)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "fmAP217N"
        Me.Text = "fmAP217"
        Me.pnlTop.ResumeLayout(false)
        Me.pnlBottom.ResumeLayout(false)
        Me.pnlMain.ResumeLayout(false)
        Me.pnlRight.ResumeLayout(false)
        Me.pnlMenu.ResumeLayout(false)
        Me.pnlItemAdjust.ResumeLayout(false)
        Me.pnlDispItem.ResumeLayout(false)
        Me.pnlFunc.ResumeLayout(false)
        Me.pnlDispType.ResumeLayout(false)
        Me.pnlOrder.ResumeLayout(false)
        CType(Me.fgTmp,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.C1SizerLight1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents pnlItemAdjust As System.Windows.Forms.Panel
    Friend WithEvents cmdIOType3 As System.Windows.Forms.Button
    Friend WithEvents cmdIOType2 As System.Windows.Forms.Button
    Friend WithEvents cmdIOType1 As System.Windows.Forms.Button
    Friend WithEvents cmdQty As System.Windows.Forms.Button
    Friend WithEvents cmdQtyMinus As System.Windows.Forms.Button
    Friend WithEvents cmdQtyAdd As System.Windows.Forms.Button
    Friend WithEvents pnlDispItem As System.Windows.Forms.Panel
    Friend WithEvents cmdMenuItem As System.Windows.Forms.Button
    Friend WithEvents pnlFunc As System.Windows.Forms.Panel
    Friend WithEvents cmdItemNote As System.Windows.Forms.Button
    Friend WithEvents cmdPrevPage As System.Windows.Forms.Button
    Friend WithEvents cmdNextPage As System.Windows.Forms.Button
    Friend WithEvents pnlDispType As System.Windows.Forms.Panel
    Friend WithEvents cmdMenuType As System.Windows.Forms.Button
    Friend WithEvents pnlOrder As System.Windows.Forms.Panel
    Friend WithEvents txtMatIONo As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents cmdVipNo As System.Windows.Forms.Button
    Friend WithEvents fgTmp As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdQuery As System.Windows.Forms.Button
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents cmdPrintSOut As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOPDate As System.Windows.Forms.Button
    Friend WithEvents cmdReturn As System.Windows.Forms.Button
    Friend WithEvents cmdSetPrice As System.Windows.Forms.Button
    Friend WithEvents cmdIOType4 As System.Windows.Forms.Button
    Friend WithEvents cmdHQIn As System.Windows.Forms.Button
    Friend WithEvents cmdServType As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdImportPO As System.Windows.Forms.Button
    Friend WithEvents lblSuppID As System.Windows.Forms.Label
    Friend WithEvents cmdSuppID As System.Windows.Forms.Button
    Friend WithEvents cmdReport217 As System.Windows.Forms.Button
End Class

' Declares the designer-generated half of a Windows Forms window: text boxes and labels for
' amounts, points, dates and an ID, a print button, a total label and a scratch flex grid. Integer
' constants fix the column position of each field in three grids, so code can address cells by
' name rather than by bare number. Three FitsGrid fields hold those grids, and one untyped field
' sits beside them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmVIP101
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 設計工具所需的變數。
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive these controls' events, and assigning
    ''' a new control instance to the field moves those handlers to it automatically.
    ''' </summary>
    Friend WithEvents cmdPrintList As System.Windows.Forms.Button
    Friend WithEvents lblCheckTotal As System.Windows.Forms.Label
    Friend WithEvents fgTmp As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents txtUpdDate As System.Windows.Forms.TextBox
    Friend WithEvents txtFileDate As System.Windows.Forms.TextBox
    Friend WithEvents lbl07 As System.Windows.Forms.Label
    Friend WithEvents lbl06 As System.Windows.Forms.Label
    Friend WithEvents txtIDNo As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel03 As System.Windows.Forms.Label
    Friend WithEvents txtPreAmt As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel09 As System.Windows.Forms.Label
    Friend WithEvents txtTBonusAmt As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldLabel10 As System.Windows.Forms.Label
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPointValidDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    Private Const FKEY = 112

    ''' <summary>
    ''' List columns run without gaps from 0 to 58, 59 in all; inserting a column means shifting
    ''' every later constant by one, e.g. a new column at 15 moves FGLIST_TotalAmt to 16 and
    ''' FGLIST_UpdDate to 59.
    ''' </summary>
    Private Const FGLIST_RNo = 0
    Private Const FGLIST_CustNO = 1
    Private Const FGLIST_CustName = 2
    Private Const FGLIST_CustSName = 3
    Private Const FGLIST_CustSex = 4
    Private Const FGLIST_IDNo = 5
    Private Const FGLIST_BirthDate = 6
    Private Const FGLIST_Tel1 = 7
    Private Const FGLIST_Tel2 = 8
    Private Const FGLIST_Mobile = 9
    Private Const FGLIST_Fax = 10
    Private Const FGLIST_IsuDate = 11
    Private Const FGLIST_FirstDate = 12
    Private Const FGLIST_GoodThru = 13
    Private Const FGLIST_LastDate = 14
    Private Const FGLIST_TotalAmt = 15
    Private Const FGLIST_Point = 16
    Private Const FGLIST_TPoint = 17
    Private Const FGLIST_PointValidDate = 18
    Private Const FGLIST_BonusAmt = 19
    Private Const FGLIST_TBonusAmt = 20
    Private Const FGLIST_BonusAmtValidDate = 21
    Private Const FGLIST_CreditAmt = 22
    Private Const FGLIST_RecvAmt = 23
    Private Const FGLIST_PreAmt = 24
    Private Const FGLIST_Zip = 25
    Private Const FGLIST_BillAddr1 = 26
    Private Const FGLIST_BillAddr2 = 27
    Private Const FGLIST_BNo = 28
    Private Const FGLIST_Contact = 29
    Private Const FGLIST_Dept = 30
    Private Const FGLIST_Title = 31
    Private Const FGLIST_Principal = 32
    Private Const FGLIST_OldCustNO = 33
    Private Const FGLIST_ReIsuDate = 34
    Private Const FGLIST_BankID = 35
    Private Const FGLIST_BankName = 36
    Private Const FGLIST_PayDate = 37
    Private Const FGLIST_DiscRate = 38
    Private Const FGLIST_CSales = 39
    Private Const FGLIST_Payee = 40
    Private Const FGLIST_PayType = 41
    Private Const FGLIST_PayTermCode = 42
    Private Const FGLIST_InvType = 43
    Private Const FGLIST_PayAddr1 = 44
    Private Const FGLIST_PayAddr2 = 45
    Private Const FGLIST_InvAddr1 = 46
    Private Const FGLIST_InvAddr2 = 47
    Private Const FGLIST_EMail = 48
    Private Const FGLIST_WWW = 49
    Private Const FGLIST_FmComID = 50
    Private Const FGLIST_CustMark = 51
    Private Const FGLIST_Remark1 = 52
    Private Const FGLIST_Remark2 = 53
    Private Const FGLIST_Remark = 54
    Private Const FGLIST_UserID = 55
    Private Const FGLIST_UpdUserID = 56
    Private Const FGLIST_FileDate = 57
    Private Const FGLIST_UpdDate = 58

    ''' <summary>
    ''' Point grid columns 0 to 6 give seven columns, with RNo at column 0 as in the other two
    ''' layouts.
    ''' </summary>
    Private Const FGVIPPOINT_RNo = 0
    Private Const FGVIPPOINT_CustNo = 1
    Private Const FGVIPPOINT_CustName = 2
    Private Const FGVIPPOINT_ItemType = 3
    Private Const FGVIPPOINT_TransDate = 4
    Private Const FGVIPPOINT_Point = 5
    Private Const FGVIPPOINT_Remark = 6

    ''' <summary>
    ''' Card log columns 0 to 7 give eight columns, with TxnPoint last, after RefCheckNo, so a new
    ''' column placed before it shifts its index.
    ''' </summary>
    Private Const FGVCARDLOG_RNo = 0
    Private Const FGVCARDLOG_TxnDate = 1
    Private Const FGVCARDLOG_TxnDept = 2
    Private Const FGVCARDLOG_TxnType = 3
    Private Const FGVCARDLOG_TxnAmt = 4
    Private Const FGVCARDLOG_Remark = 5
    Private Const FGVCARDLOG_RefCheckNo = 6
    Private Const FGVCARDLOG_TxnPoint = 7


    ''' <summary>
    ''' Having no As clause, this field is typed Object, which compiles only with Option Strict Off.
    ''' </summary>
    Private mvFingerType
    ''' <summary>
    ''' The single As clause applies to all three names, so each field is a FitsGrid, and each holds
    ''' Nothing until it is assigned.
    ''' </summary>
    Private mVIPPoint, mVCardLog, mVIPCheck As FitsGrid


End Class

' Partial declaration of the main form that holds designer-created buttons, text boxes and a
' docking tab page, fixed column indexes for two grids, some form-level state fields, and the
' disposal override.
Imports C1.Win.C1FlexGrid.Classic
Imports System.Math
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdSaveOrder As System.Windows.Forms.Button
    Friend WithEvents cmdSaveFGOrder As System.Windows.Forms.Button
    Friend WithEvents cmdPrintOrder As System.Windows.Forms.Button
    Friend WithEvents txtOrderDate1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtQryText2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdImportSendFile As System.Windows.Forms.Button
    Friend WithEvents cmdSelectFile As System.Windows.Forms.Button
    Friend WithEvents txtSendFileDir As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkUseBKMatIO As System.Windows.Forms.CheckBox
    Friend WithEvents pagSetting As C1.Win.C1Command.C1DockingTabPage


    ''' <summary>
    ''' Zero-based column positions for the order grid, numbered 0 through 9 in declaration order;
    ''' any cell access by these names relies on the grid's columns matching this layout.
    ''' </summary>
    Private Const FGORDER_MatNo As Integer = 0
    Private Const FGORDER_MatName As Integer = 1
    Private Const FGORDER_MatUnit As Integer = 2
    Private Const FGORDER_MatPrice As Integer = 3
    Private Const FGORDER_MatRemark As Integer = 4
    Private Const FGORDER_OrderQty As Integer = 5
    Private Const FGORDER_Remark As Integer = 6
    Private Const FGORDER_Amt As Integer = 7
    Private Const FGORDER_FileDate As Integer = 8
    Private Const FGORDER_UpdDate As Integer = 9

    ''' <summary>
    ''' Column positions for a second grid; FileDate is declared before Price but Price is column 9
    ''' and FileDate column 10, so the last two columns are price then file date.
    ''' </summary>
    Private Const FGCOL_MatNo As Integer = 0
    Private Const FGCOL_MatName As Integer = 1
    Private Const FGCOL_Unit As Integer = 2
    Private Const FGCOL_OrderQty As Integer = 3
    Private Const FGCOL_InQty As Integer = 4
    Private Const FGCOL_SInQty As Integer = 5
    Private Const FGCOL_SOutQty As Integer = 6
    Private Const FGCOL_ScrapQty As Integer = 7
    Private Const FGCOL_Remark As Integer = 8
    Private Const FGCOL_FileDate As Integer = 10
    Private Const FGCOL_Price As Integer = 9

    Private Const cvPRODMATTYPE As String = "PM"

    Private mvShiftMatRpt As Object

    Private mbAddNew As Boolean
    Private mvUpdateFlag As Boolean

    ''' <summary>
    ''' All three are declared As Object, so any value can be stored in them.
    ''' </summary>
    Private mvAPID, mvBHQ_IP, mvQuerySalesLimit As Object

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True) and only
            ' if the designer created it; when disposing is False it is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class

' Declares the designer-generated half of the form class, with a disposal override, fixed integer
' column positions, one string constant and three loosely typed Object fields.
Imports System.Math
Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even when disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The column indices are not contiguous: no constant here names 10, 11 or 13.
    ''' </summary>
    Const FGCOL_MatNo As Integer = 0
    Const FGCOL_MatName As Integer = 1
    Const FGCOL_MatUnit As Integer = 2
    Const FGCOL_Price As Integer = 3
    Const FGCOL_BBQty As Integer = 4
    Const FGCOL_InQty As Integer = 5
    Const FGCOL_SInQty As Integer = 6
    Const FGCOL_SOutQty As Integer = 7
    Const FGCOL_ScrapQty As Integer = 8
    Const FGCOL_SaleQty As Integer = 9
    Const FGCOL_Remark As Integer = 12
    Const FGCOL_BBDate As Integer = 14

    Private Const cvPRODMATTYPE As String = "PM"


#Region " Auto Configure Begin 2.0 "


    ''' <summary>
    ''' Declared As Object, so these are late bound and accept any type.
    ''' </summary>
    Dim mvFIBO, mvUpdateFlag, mvShiftMatRpt As Object

#End Region
End Class

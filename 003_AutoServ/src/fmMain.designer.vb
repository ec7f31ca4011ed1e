<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMain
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

    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents tabPage As C1.Win.C1Command.C1DockingTab
    Friend WithEvents pag1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents cmdExec As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents fgList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerStart As Timer
    Friend WithEvents cmdStop As Button
    Friend WithEvents cmdViewLog As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents fgKPort As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdSendLog As Button
    Friend WithEvents cmdSetAP7CID As Button
    Friend WithEvents cmdSetEmail As Button
    Friend WithEvents txtEMail As TextBox
    Friend WithEvents txtAP7CID As TextBox
    Friend WithEvents txtInvHead0 As TextBox
    Friend WithEvents cmdCust_ADD As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtStoreID As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmdUpdateProg As Button
    Friend WithEvents cmdSetAQPwd As Button
    Friend WithEvents txtAQPwd As TextBox
    Friend WithEvents cmdTestMail As Button
    Friend WithEvents cmdCust_CHK As Button
    Friend WithEvents chkStartSend As CheckBox
    Friend WithEvents cmdTOPOS As Button
    Friend WithEvents cmdRestoreRT_TXN As Button
    Friend WithEvents cmdRestoreInvE As Button
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdRestoreDDMenu As Button
    Friend WithEvents cmdRestoreDDfiles As Button
    Friend WithEvents cmdITSend As Button
    Friend WithEvents cmdResendDailyReport As Button
    Friend WithEvents cmdResendDDfiles As Button
    Friend WithEvents fgToBackupDate As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdCheckRT_TXN As Button
    Friend WithEvents cmdSendAQUrl As Button
    Friend WithEvents cmdRestoreDupCheck As Button
    Friend WithEvents cmdRestoreReg As Button
End Class

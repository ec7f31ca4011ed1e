''' <summary>The print form for a named printer (a receipt printer): frmPrint, and whether a printer is installed.</summary>
Public Class frmVSPBlank
    Inherits frmPrint

    ''' <summary>True when the machine has a printer of that name.</summary>
    Public Function IsPrinterInstalled(ByVal psName As String) As Boolean
        If psName = "" Then Return False
        For Each ls As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If String.Equals(ls, psName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

End Class

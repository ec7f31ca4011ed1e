' Plain stand-in for PosRob.exe, the outside remote-maintenance helper that 003_AutoServ starts beside
' itself with the store's connection code (fmMain.startPosRob). It connects nowhere: it notes each
' start, with the code it was given, in PosRob.log beside it, and ends.
'   mono PosRob.exe <connection code>
Imports System.IO

Public Module Program
    Public Sub Main(ByVal args() As String)
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosRob.log"),
                           Now.ToString("yyyy/MM/dd HH:mm:ss") & " PosRob " & String.Join(" ", args) & vbCrLf)
    End Sub
End Module

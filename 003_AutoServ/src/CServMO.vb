' Keeps a TCP listener plus parallel arrays of client handlers and their threads (indices 0 to
' 20); stopping disposes each counted handler, clears its thread slot, then stops the listener.
Option Compare Text

Imports System.Threading
Imports System.Net.Sockets
Imports C1.C1Excel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports C1.Win.C1FlexGrid
Imports System.Web
Imports Microsoft.Win32


Public Class CServMO
    Private sockServer As TcpListener
    Private miPortNo As Integer
    Private msUTF8MODE As String    'UTF-8 Encode 형태인지 저장하는 변수
    Private msCntStr As String  'SERVER Connection String
    Private Const ENDCHAR As Byte = &H3
    Private Const MAX_THREAD As Integer = 20    'MAX USER COUNT
    Private tHandle(MAX_THREAD) As Thread
    Private oHandle(MAX_THREAD) As CClientHandle
    ''' <summary>
    ''' Count of slots in use; StopServ disposes only indices 0 to miThreadCount - 1.
    ''' </summary>
    Private miThreadCount As Integer
    Private msCntStrMenu As String

    Public Sub StopServ()
        Try

            For mInner As Integer = 0 To miThreadCount - 1
                oHandle(mInner).Dispose()
                tHandle(mInner) = Nothing
            Next
            sockServer.Stop()

        Catch ex As Exception

            ' Any exception from the loop or the listener stop is logged here and not rethrown.
            Call ErrorSave("StopServer", "")
        End Try
    End Sub
End Class

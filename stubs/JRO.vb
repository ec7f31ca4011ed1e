' Stand-in for the JRO JetEngine (Jet and Replication Objects), which can't be had here: there is no
' Jet engine, so CompactDatabase leaves the target database as compaction would, a copy of the source.
Imports System.IO

Namespace JRO

    Public Class JetEngine

        ''' <summary>
        ''' Writes the database named by the source connection string's Data Source to the file named
        ''' by the target's. Like the engine, it fails when the target exists or the source has no file.
        ''' </summary>
        Public Sub CompactDatabase(ByVal sourceConnection As String, ByVal destConnection As String)
            Dim lsSrc As String = mfDataSource(sourceConnection)
            Dim lsDst As String = mfDataSource(destConnection)
            If lsSrc = "" OrElse Not File.Exists(lsSrc) Then Throw New FileNotFoundException("No database file in the source connection.", lsSrc)
            If lsDst = "" Then Throw New ArgumentException("No database file in the target connection.", NameOf(destConnection))
            If File.Exists(lsDst) Then Throw New IOException("The target database already exists: " & lsDst)
            File.Copy(lsSrc, lsDst)
        End Sub

        Private Shared Function mfDataSource(ByVal psConnection As String) As String
            For Each lsPart In (If(psConnection, "")).Split(";"c)
                Dim liEq As Integer = lsPart.IndexOf("="c)
                If liEq > 0 AndAlso lsPart.Substring(0, liEq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return lsPart.Substring(liEq + 1).Trim().Trim(""""c)
                End If
            Next
            Return ""
        End Function
    End Class

End Namespace

Namespace bkLib

    ''' <summary>The connection globals and the scratch buffers every program shares.</summary>
    Public Module bmADODB

        ''' <summary>Scratch SQL text.</summary>
        Public vSQL As String = ""
        ''' <summary>Scratch count: the rows the last Execute(vSQL, vRecAffected) changed.</summary>
        Public vRecAffected As Integer
        ''' <summary>The connection ConnectADO opened (a FitsConnection; its Mode is the mode asked for).</summary>
        Public gCnt As Object
        ''' <summary>The connection string of the programs' database.</summary>
        Public gCntStr As String = ""

        ''' <summary>
        ''' Opens psCntStr into poCnt, a FitsConnection whose Mode is piMode. poCnt is set even when
        ''' the connection fails; the result tells whether it is open.
        ''' </summary>
        Public Function ConnectADO(ByVal psCntStr As String, ByRef poCnt As Object, ByVal piMode As Integer) As Boolean
            Dim lo As New FitsConnection(psCntStr)
            lo.Mode = piMode
            poCnt = lo
            Return lo.IsOpen
        End Function

    End Module

End Namespace

Namespace My
    ' The following events are available for MyApplication:
    ' Startup: Raised when the application starts, before the startup form is created.
    ' Shutdown: Raised after all application forms are closed.
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Settings, the database connection and the store's values, before fmAPV201's constructor
        ''' reads them.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            InitGlobal(App.EXEName & ".ini", ".")
            ConnectADO(gCntStr, gCnt, 7)
            goFC = New FitsConnection(gCnt, gCntStr)
            initBK3()
        End Sub
    End Class
End Namespace

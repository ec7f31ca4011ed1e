Namespace My

    ' The following events are available for MyApplication:
    ' Startup: Raised when the application starts, before the startup form is created.
    ' Shutdown: Raised after all application forms are closed.  This event is not raised if the application terminates abnormally.
    ' UnhandledException: Raised if the application encounters an unhandled exception.
    ' StartupNextInstance: Raised when launching a single-instance application and the application is already active.
    ' NetworkAvailabilityChanged: Raised when the network connection is connected or disconnected.
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The settings, the database connection and the store's values are in place before the
        ''' main form's constructor runs, because it reads them.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            InitGlobal(App.EXEName & ".ini", ".")
            ConnectADO(gCntStr, gCnt, 7)
            goFC = New FitsConnection(gCnt, gCntStr)
            initBK3()
        End Sub

    End Class

End Namespace

Namespace My
    ' The application's start-up work, done before the main form's constructor runs: the settings, the
    ' connection to the database and the store's values from the parameter store.
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            InitGlobal(App.EXEName & ".ini", ".")
            ConnectADO(gCntStr, gCnt, 7)
            goFC = New FitsConnection(gCnt, gCntStr)
            initBK3()
        End Sub

    End Class
End Namespace

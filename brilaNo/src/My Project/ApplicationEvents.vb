Namespace My

    ' The main form hides the splash screen before modal dialogs and shows it again while a
    ' model loads (frmPKMMain.5.vb, .24.vb, .28.vb); the framework keeps both calls Protected.
    Partial Friend Class MyApplication

        Public Shadows Sub HideSplashScreen()
            MyBase.HideSplashScreen()
        End Sub

        Public Shadows Sub ShowSplashScreen()
            MyBase.ShowSplashScreen()
        End Sub

    End Class

End Namespace

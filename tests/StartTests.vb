Imports brilaNo

' Issue 5: the main form set up as the application framework makes it; Load runs File > New.
Public Class StartTests

    <Fact>
    Public Sub MainFormStartsWithNewModel()
        Dim main = StartMain()
        Assert.Same(main, frmPKMMain.MainForm)
        Assert.True(File.Exists(main.localAppDir & "\KMMessageList.dat"))
        Assert.Equal("KMM1", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Knowledge Tree", frmPKMMain.CurrentPKM.RootEntity.Name)
        main.Close()
        Assert.Contains(Dialogs, Function(d) d.Contains("trial period has expired"))
    End Sub

End Class

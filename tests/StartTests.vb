Imports brilaNo

' The main form set up as the application framework makes it; Load runs File > New.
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

    <Fact>
    Public Sub LayoutChosenIsShownAfterARestart()
        Dim main = StartMain()
        main.MMDocView.PerformClick()
        main.Close()
        main = StartMain(restart:=True)
        Assert.Equal(" Doc View", main.cboLayout.SelectedItem)
        Assert.True(main.MMDocView.Checked)
        main.Close()
    End Sub

    <Fact>
    Public Sub RecentFilesAreInTheMenuAfterARestart()
        Dim main = StartMain()
        Dim kmm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".kmm")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "edit", "Shop.kmm"), kmm)
        main.OpenPKM(kmm)
        ' The model's file stream goes with it, as with the process on a real restart.
        main.MMClose.PerformClick()
        main.Close()
        main = StartMain(restart:=True)
        Assert.Equal(kmm, main.MMRFile1.Text)
        main.MMRFile1.PerformClick()
        Assert.Equal("Shop", frmPKMMain.CurrentPKM.RootEntity.Name)
        main.Close()
    End Sub

End Class

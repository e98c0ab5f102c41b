Imports brilaNo

' Issue 5: the main form set up as the application framework makes it, then File > New.
Public Class StartTests

    <Fact>
    Public Sub MainFormStartsAndFileNewCreatesModel()
        ' An empty per-user folder, so the start-up copies the shipped text dictionaries as a first run does.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        Dim main As New frmPKMMain
        Assert.Same(main, frmPKMMain.MainForm)
        Assert.True(File.Exists(main.localAppDir & "\KMMessageList.dat"))
        Assert.Contains("not saved", TextCust.GetMessageText("frmPKMMain.Form1_Closing.1"))

        main.MMNew.PerformClick()

        Assert.Equal("KMM1", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Knowledge Tree", frmPKMMain.CurrentPKM.RootEntity.Name)
        main.Dispose()
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo
Imports ElbeVik

' The File menu, the model tabs and closing, run through
' frmPKMMain's menu items on models the tests make.
Public Class FileJobTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly main As frmPKMMain

    Public Sub New()
        Directory.CreateDirectory(dir)
        main = StartMain()
    End Sub

    ' Closes every model without saving, then the window.
    Public Sub Dispose() Implements IDisposable.Dispose
        If main.IsDisposed Then Return
        Answer = Function(f) If(TypeOf f Is frmNagging, DialogResult.Cancel, DialogResult.No)
        For i = 1 To 9
            If main.TabControl1.TabCount > 0 Then main.MMClose.PerformClick()
        Next
        main.Close()
    End Sub

    ' File and folder dialogs get the path through their own name box and OK button, which is
    ' how Mono's dialogs take a choice; the trial reminder is put off; every other question gets
    ' Yes.
    Private Sub Picking(ByVal pick As String)
        Answer = Function(f)
                     Dim dlg = TryCast(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), CommonDialog)
                     If dlg Is Nothing Then Return If(TypeOf f Is frmNagging, DialogResult.Cancel, DialogResult.Yes)
                     If f.Tag IsNot Nothing Then Return DialogResult.None ' answered; Mono reuses the form
                     f.Tag = pick
                     AddHandler f.VisibleChanged, Sub() f.Tag = Nothing
                     Dim ok As String = "okButton"
                     If TypeOf dlg Is FileDialog Then
                         ok = "openSaveButton"
                         DirectCast(Member(dlg, "fileNameComboBox"), ComboBox).Text = pick
                     Else
                         DirectCast(dlg, FolderBrowserDialog).SelectedPath = pick
                     End If
                     f.BeginInvoke(New MethodInvoker(AddressOf DirectCast(Member(dlg, ok), Button).PerformClick))
                     Return DialogResult.None
                 End Function
    End Sub

    Private Shared Function Member(ByVal dlg As CommonDialog, ByVal name As String) As Object
        Dim t As Type = If(TypeOf dlg Is FileDialog, GetType(FileDialog), dlg.GetType())
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
    End Function

    Private Shared Sub Wait(ByVal done As Func(Of Boolean))
        Dim t As Date = Now.AddSeconds(5)
        Do Until done() OrElse Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Gives the current model an entity and marks it changed; the save timer then stars the tab.
    Private Sub Change(ByVal entity As String)
        frmPKMMain.CurrentPKM.RootEntity.AppendSubEntity(entity, Guid.NewGuid().ToString())
        main.MarkModified()
        Wait(Function() main.TabControl1.SelectedTab.Text.EndsWith("*"))
    End Sub

    ' Changes the current model and saves it as name through Save As.
    Private Function SavedModel(ByVal name As String, ByVal entity As String) As String
        Change(entity)
        Picking(Path.Combine(dir, name))
        main.MMSaveAs.PerformClick()
        Return Path.Combine(dir, name)
    End Function

    Private Shared Function Names(ByVal e As KMEntity) As String
        Return e.Name & "(" & String.Join(",", e.SubEntityList.Cast(Of KMEntity).Select(Function(s) Names(s))) & ")"
    End Function

    <Fact>
    Public Sub NewGivesATabWithTheRootAndItsSettings()
        main.NewToolStripButton.PerformClick()
        Assert.Equal("KMM2", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Knowledge Tree", frmPKMMain.CurrentPKM.RootEntity.Name)
        Assert.Equal(139, frmPKMMain.CurrentPKM.PropertyList.Length)
        Assert.Equal("KMM2", frmPKMMain.CurrentPKM.PropertyList(1).Value)
    End Sub

    <Fact>
    Public Sub OpenShowsTheModel()
        Dim p = SavedModel("plant.kmm", "Pump")
        main.MMClose.PerformClick()
        Picking(p)
        main.MMOpen.PerformClick()
        Assert.Equal("plant", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Pump", frmPKMMain.CurrentTreeDV.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub MissingFileAndOtherExtensionAreRefused()
        File.WriteAllText(Path.Combine(dir, "a.txt"), "x")
        main.OpenPKM(Path.Combine(dir, "gone.kmm"))
        main.OpenPKM(Path.Combine(dir, "a.txt"))
        Assert.Contains("gone.kmm", Dialogs(0))
        Assert.Contains("a.txt does not appear to be", Dialogs(1))
        Assert.Equal(1, main.TabControl1.TabCount)
    End Sub

    <Fact>
    Public Sub AFileHeldElsewhereOpensAsACopy()
        Dim p = SavedModel("held.kmm", "Pump")
        main.MMClose.PerformClick()
        Using other As New FileStream(p, FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
            Picking(p)
            main.MMOpen.PerformClick()
        End Using
        Assert.Contains(Dialogs, Function(d) d.Contains("Do you want to open a copy"))
        Assert.Equal("KMM1", main.TabControl1.SelectedTab.Text)
        Assert.Equal("held(Pump())", Names(frmPKMMain.CurrentPKM.RootEntity))
    End Sub

    <Fact>
    Public Sub DecliningToReloadAnOpenModelKeepsItUnsaved()
        Dim p = SavedModel("open.kmm", "Pump")
        Change("Valve")
        Picking(p)
        Dim pick = Answer
        Answer = Function(f) If(TextOf(f).Contains("is already open"), DialogResult.No, pick(f))
        main.MMOpen.PerformClick()
        Assert.Equal("Save", frmPKMMain.CurrentPKM.PropertyList(3).Value)
    End Sub

    <Fact>
    Public Sub AModelWhoseGroupsWereAllDeletedOpens()
        Dim p As String = Path.Combine(dir, "nogroups.kmm")
        File.WriteAllText(p, "<PKM UID='P1'><Group-Names/><Property-List/><Global-Reference-List/><System-Alert-List/><User-Alert-List/>" &
            "<KM-Entity UID='E1' Expanded='True'><Ent-Name>Plant</Ent-Name><Sub-Entity-List><KM-Entity UID='E2' Expanded='True'><Ent-Name>Pump</Ent-Name>" &
            "<Sub-Entity-List/><Attribute-List/><Reference-File-List/><Comment-List/></KM-Entity></Sub-Entity-List>" &
            "<Attribute-List/><Reference-File-List/><Comment-List/></KM-Entity></PKM>")
        main.OpenPKM(p)
        Assert.Equal("nogroups", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Pump", frmPKMMain.CurrentTreeDV.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub CloseAsksToSaveAndTheLastCloseTurnsTheMenusOff()
        Dim p = SavedModel("close.kmm", "Pump")
        Change("Valve")
        main.MMClose.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("Save them before closing it?"))
        Assert.Contains("Valve", File.ReadAllText(p))
        Assert.Equal(0, main.TabControl1.TabCount)
        Assert.False(main.MMSave.Enabled OrElse main.MMEdit.Enabled OrElse main.MMinsert.Enabled)
    End Sub

    <Fact>
    Public Sub CancelKeepsTheModelOpen()
        Change("Valve")
        Answer = Function(f) DialogResult.Cancel
        main.MMClose.PerformClick()
        Assert.Equal(1, main.TabControl1.TabCount)
        Assert.Equal("Save", frmPKMMain.CurrentPKM.PropertyList(3).Value)
    End Sub

    <Fact>
    Public Sub SaveWritesTheModelAndShowsTheTrialReminder()
        Dim p = SavedModel("save.kmm", "Pump")
        Dialogs.Clear()
        Change("Valve")
        main.MMSave.PerformClick()
        Assert.Contains("trial period has expired", Dialogs.Single())
        main.MMClose.PerformClick()
        main.OpenPKM(p)
        Assert.Equal("save(Pump(),Valve())", Names(frmPKMMain.CurrentPKM.RootEntity))
    End Sub

    <Fact>
    Public Sub SaveAsNamesTheRootAndTheTabAfterTheFile()
        Dim p = SavedModel("Pumps.kmm", "Pump")
        Assert.True(File.Exists(p))
        Assert.Equal("Pumps", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Pumps", frmPKMMain.CurrentPKM.RootEntity.Name)
        Assert.Equal(p, frmPKMMain.CurrentPKM.PropertyList(2).Value)
        Assert.Contains(Dialogs, Function(d) d.Contains("trial period has expired"))
    End Sub

    ' Save holds the file open; Save As onto that file still writes it.
    <Fact>
    Public Sub SaveAsOntoTheFileThatSaveHolds()
        Dim p = SavedModel("held.kmm", "Pump")
        Change("Valve")
        main.MMSave.PerformClick()
        SavedModel("held.kmm", "Tank")
        Assert.Contains("Tank", File.ReadAllText(p))
    End Sub

    <Fact>
    Public Sub SaveAllSavesEachChangedModelAndAsksANameForANewOne()
        Dim p = SavedModel("first.kmm", "Pump")
        Change("Valve")
        main.MMNew.PerformClick()
        Change("Tank")
        Picking(Path.Combine(dir, "second.kmm"))
        main.MMSaveAll.PerformClick()
        Assert.Contains("Valve", File.ReadAllText(p))
        Assert.Contains("Tank", File.ReadAllText(Path.Combine(dir, "second.kmm")))
        Assert.Equal("second", main.TabControl1.TabPages(1).Text)
    End Sub

    <Fact>
    Public Sub ImportXmlBecomesASubtreeOfTheSelectedEntity()
        Dim x = Path.Combine(dir, "plant.xml")
        File.WriteAllText(x, "<?xml version=""1.0""?><plant site=""North""><pump><flow>10</flow></pump></plant>")
        frmPKMMain.CurrentPKM.RootEntity.AppendSubEntity("Pump", "p1")
        Picking(x)
        main.MMImportAttributes.PerformClick()
        Dim plant As KMEntity = frmPKMMain.CurrentPKM.RootEntity.SubEntityList(2)
        Assert.Equal("Knowledge Tree(Pump(),plant(pump()))", Names(frmPKMMain.CurrentPKM.RootEntity))
        Assert.Equal("North", plant.AttributeList(1).Value)
        Assert.Equal("10", plant.SubEntityList(1).AttributeList(1).Value)
    End Sub

    <Fact>
    Public Sub LeafEntitiesOfANewModelReplaceItsRoot()
        Dim x = Path.Combine(dir, "plant.xml")
        File.WriteAllText(x, "<plant><pump><flow>10</flow></pump></plant>")
        Picking(x)
        main.MMImportEntities.PerformClick()
        Assert.Equal("plant(pump(flow()))", Names(frmPKMMain.CurrentPKM.RootEntity))
        Assert.Equal("0", frmPKMMain.CurrentPKM.RootEntity.UID)
    End Sub

    <Fact>
    Public Sub BadXmlIsRefused()
        Dim x = Path.Combine(dir, "bad.xml")
        File.WriteAllText(x, "<plant><pump></plant>")
        Picking(x)
        main.MMImportEntities.PerformClick()
        Assert.Equal("Knowledge Tree()", Names(frmPKMMain.CurrentPKM.RootEntity))
        Assert.Contains("The file could not be imported.", Dialogs.Last())
    End Sub

    <Fact>
    Public Sub RecentFilesReopenAndDropAMissingFile()
        Dim a = SavedModel("a.kmm", "Pump")
        main.MMNew.PerformClick()
        Dim b = SavedModel("b.kmm", "Valve")
        Assert.Equal({b, a}, {main.MMRFile1.Text, main.MMRFile2.Text})
        main.MMClose.PerformClick()
        main.MMClose.PerformClick()
        File.Delete(b)
        main.MMRFile1.PerformClick()
        Assert.Equal(0, main.TabControl1.TabCount)
        Assert.DoesNotContain(b, File.ReadAllText(main.localAppDir & "\recentFilesDOC.xml"))
        Assert.Equal("", main.MMRFile4.Text)
        main.MMRFile1.PerformClick()
        Assert.Equal("a", main.TabControl1.SelectedTab.Text)
    End Sub

    ' A model in folder m with a file beside it, one in a subfolder and one outside.
    Private Function BundledModel() As String
        Dim m = Path.Combine(dir, "m")
        Directory.CreateDirectory(Path.Combine(m, "docs"))
        Dim pump = frmPKMMain.CurrentPKM.RootEntity.AppendSubEntity("Pump", "p1")
        For Each f In {Path.Combine(m, "spec.txt"), Path.Combine(m, "docs", "a.txt"), Path.Combine(dir, "out.txt")}
            File.WriteAllText(f, f)
            pump.AppendReferenceFile(f)
        Next
        SavedModel(Path.Combine("m", "plant.kmm"), "Valve")
        Directory.CreateDirectory(Path.Combine(dir, "bundles"))
        Picking(Path.Combine(dir, "bundles"))
        main.BundleToolStripMenuItem.PerformClick()
        Return Path.Combine(dir, "bundles", "plant", "plant.kmb")
    End Function

    <Fact>
    Public Sub BundleCopiesTheFilesAndPointsThePathsAtThem()
        Dim kmb As New XmlDocument
        kmb.Load(BundledModel())
        Assert.Equal({".\plant_files\plant_subfolderfiles\spec.txt", ".\docs\a.txt", ".\plant_files\out.txt"},
                     kmb.SelectNodes("//Reference-File/Path").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.True(File.Exists(Path.Combine(dir, "bundles", "plant", "docs", "a.txt")))
    End Sub

    <Fact>
    Public Sub AModelNeverSavedOrABundleThereAlreadyIsRefused()
        main.BundleToolStripMenuItem.PerformClick()
        BundledModel()
        main.BundleToolStripMenuItem.PerformClick()
        Assert.Contains("Save the model before bundling it.", Dialogs.First())
        Assert.Contains("Bundle Folder Exists", Dialogs.Last())
    End Sub

    <Fact>
    Public Sub UnbundleOpensTheModelWithPathsToTheCopiedFiles()
        Dim moved = Path.Combine(dir, "moved")
        Directory.Move(Path.GetDirectoryName(BundledModel()), moved)
        Picking(Path.Combine(moved, "plant.kmb"))
        main.UnbundleToolStripMenuItem.PerformClick()
        Assert.Equal(Path.Combine(moved, "plant.kmm"), frmPKMMain.CurrentPKM.PropertyList(2).Value)
        For Each r As KMReferenceFile In frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1).ReferenceFileList
            Assert.True(File.Exists(r.Path), r.Path)
            Assert.NotEqual("-1", r.ipLink)
        Next
    End Sub

    <Fact>
    Public Sub OnlyAKmbIsUnbundled()
        File.WriteAllText(Path.Combine(dir, "plant.kmm"), "")
        Picking(Path.Combine(dir, "plant.kmm"))
        main.UnbundleToolStripMenuItem.PerformClick()
        Assert.Contains("does not appear to be an episTree bundle", Dialogs.Last())
    End Sub

    <Fact>
    Public Sub ExitSavesEveryChangedModelOnYes()
        Dim p = SavedModel("exit.kmm", "Pump")
        Change("Valve")
        main.MMNew.PerformClick()
        Change("Tank")
        Picking(Path.Combine(dir, "new.kmm"))
        main.MMExit.PerformClick()
        Assert.True(main.IsDisposed)
        Assert.Contains("Valve", File.ReadAllText(p))
        Assert.Contains("Tank", File.ReadAllText(Path.Combine(dir, "new.kmm")))
    End Sub

    <Fact>
    Public Sub SwitchingTabsReloadsTheModel()
        SavedModel("one.kmm", "Pump")
        main.MMNew.PerformClick()
        SavedModel("two.kmm", "Valve")
        main.TabControl1.SelectedIndex = 0
        Assert.Equal("one", frmPKMMain.CurrentPKM.RootEntity.Name)
        Assert.Equal("Pump", frmPKMMain.CurrentTreeDV.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub ClosingTheFirstTabMakesTheNextCurrent()
        SavedModel("one.kmm", "Pump")
        main.MMNew.PerformClick()
        SavedModel("two.kmm", "Valve")
        main.TabControl1.SelectedIndex = 0
        main.MMClose.PerformClick()
        Assert.Equal("two", frmPKMMain.CurrentPKM.RootEntity.Name)
        Assert.Equal("Valve", frmPKMMain.CurrentTreeDV.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowAsksAndSavesOnYes()
        Dim p = SavedModel("window.kmm", "Pump")
        Change("Valve")
        Answer = Function(f) DialogResult.Cancel
        main.Close()
        Assert.False(main.IsDisposed)
        Picking(p)
        main.Close()
        Assert.True(main.IsDisposed)
        Assert.Contains("Valve", File.ReadAllText(p))
    End Sub

    <Fact>
    Public Sub AChangeStarsTheTab()
        main.MarkModified()
        Wait(Function() main.TabControl1.SelectedTab.Text.EndsWith("*"))
        Assert.Equal("KMM1*", main.TabControl1.SelectedTab.Text)
        Assert.Equal("Save", frmPKMMain.CurrentPKM.PropertyList(3).Value)
    End Sub

    <Fact>
    Public Sub AResizeLaysThePanelsOutAgain()
        main.Size = New Drawing.Size(main.Width - 200, main.Height - 100)
        Assert.True(main.tmrResize.Enabled)
        Wait(Function() Not main.tmrResize.Enabled)
        Assert.False(main.tmrResize.Enabled)
    End Sub

End Class

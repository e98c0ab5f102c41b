Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo
Imports ElbeVik

' Reports, Report Builder, Help menu, licence dialogs and the small dialogs, run from the
' started program (behind the licence check) on a model made here.
Public Class ReportHelpJobTests

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' A pump: root with a global variable, a note and two parts; the motor has a rule, a local
    ' variable, a note and a reference file.
    Private Function StartWithModel() As frmPKMMain
        Directory.CreateDirectory(Dir)
        Dim att As String = "<Ent-Attribute UID=""A{0}"" Expanded=""True""><Att-Name>{1}</Att-Name><Att-Value>{2}</Att-Value><Att-Description/><Att-Derivation><Att-Derivation-Expression-List>{3}</Att-Derivation-Expression-List></Att-Derivation><Att-Local-Reference-List>{4}</Att-Local-Reference-List></Ent-Attribute>"
        Dim ent As String = "<KM-Entity UID=""E{0}"" Expanded=""True""><Ent-Name>{1}</Ent-Name><Sub-Entity-List>{2}</Sub-Entity-List><Attribute-List>{3}</Attribute-List><Att-Local-Reference-List/><Handle-List/><Reference-File-List>{4}</Reference-File-List><Comment-List>{5}</Comment-List></KM-Entity>"
        Dim note As String = "<Comment><Text>{0}</Text><uText>{0}</uText></Comment>"
        Dim motor As String = String.Format(ent, "motor", "Motor", "",
            String.Format(att, "power", "Power", "750 W", "<DExp UID=""D1""><Att-Derivation-Expression>volts * amps</Att-Derivation-Expression></DExp>", "<Reference UID=""Lblades"" SystemNamed=""False""><Source-UID>Ablades</Source-UID><Source-PKM/></Reference>"),
            "<Reference-File><Path>" & Dir & "/sheet.txt</Path><Alias>Motor data sheet</Alias><Notes>from the maker</Notes></Reference-File>", String.Format(note, "Check the bearings yearly."))
        Dim impeller As String = String.Format(ent, "impeller", "Impeller", "", String.Format(att, "blades", "Blades", "6", "", ""), "", "")
        Dim root As String = String.Format(ent, "root", "Water Pump", motor & impeller, String.Format(att, "flow", "Flow rate", "40", "", ""), "", String.Format(note, "A small garden pump."))
        File.WriteAllText(Dir & "/Pump.kmm", "<PKM UID=""p1""><Group-Names><Group-Name>Group1</Group-Name></Group-Names><Property-List/>" &
            "<Global-Reference-List><Reference UID=""Vflow"" SystemNamed=""False""><Source-UID>Aflow</Source-UID><Source-PKM/></Reference></Global-Reference-List><System-Alert-List/><User-Alert-List/>" & root & "</PKM>")
        Dim main = StartMain()
        main.OpenPKM(Dir & "/Pump.kmm")
        Return main
    End Function

    Private Shared Function Ctl(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Shared Sub Raise(ByVal c As Control, ByVal evt As String, ByVal e As EventArgs)
        c.GetType().GetMethod("On" & evt, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ' Fills the file name of a save dialog and clicks Save; other dialogs get OK.
    Private Shared Function SaveAs(ByVal file As String) As Func(Of Form, DialogResult)
        Return Function(f)
                   Dim name = All(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If name IsNot Nothing Then
                       name.Text = file
                       All(f).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                   End If
                   Return DialogResult.OK
               End Function
    End Function

    ' The test host gives the program folder without the closing separator the program expects.
    Private Shared Sub ProgramFolderAsStarted()
        Dim setup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
    End Sub

    ' The seven summaries as HTML (opening the file needs the desktop, which Mono can't reach),
    ' and as a Word document with each title in its page header.
    <Fact>
    Public Sub SummaryReportsHoldTheModelsItems()
        Dim main = StartWithModel()
        Dim p = frmPKMMain.CurrentPKM.PropertyList
        p(PropertyKeys.GOOutputFile).Value = Dir & "/report.html"
        For Each r In {(main.MMReportsEntityTreeSummary, "1.1 <b>Motor</b>"), (main.MMReportsEntitySummary, "Check the bearings"), (main.MMReportsAttributeSummary, "750 W"),
                       (main.MMReportsDerivationSummary, "volts * amps"), (main.MMReportsGlobalVariables, "flow"), (main.MMReportsLocalVariables, "Motor.Power"), (main.MMReportsReferenceFiles, "Motor data sheet")}
            r.Item1.PerformClick()
            Assert.Contains(r.Item2, File.ReadAllText(Dir & "/report.html"))
        Next
        p(PropertyKeys.GOhtmlFormat).Value = "False"
        p(PropertyKeys.GOdocFormat).Value = "True"
        main.MMReportsEntityTreeSummary.PerformClick()
        Dim doc As String = File.ReadAllText(Dir & "/report.doc")
        Assert.Matches("^Company Name\s+Entity Tree Summary\s+<html>", doc)
        Assert.Contains("1.1 <b>Motor</b>", doc)
        Assert.Contains("Page {PAGE} of {NUMPAGES}", doc)
    End Sub

    ' Reports > Summary > Options, with the sections and output file chosen in the panel.
    <Fact>
    Public Sub ReportOptionsReportButtonWritesTheChosenSections()
        Dim main = StartWithModel()
        main.MMEditReports.PerformClick()
        Dim ro = frmPKMMain.formReportOpts
        Assert.True(main.MMReportOpts.Checked)
        ro.txtGOOutputFilename.Text = Dir & "/combo.html"
        ro.cbxETOnOff.Checked = True
        ro.cbxRFSOnOff.Checked = True
        ro.txtRPETTitle.Text = "Pump Parts"
        ro.btnReport1.PerformClick()
        Dim html As String = File.ReadAllText(Dir & "/combo.html")
        Assert.Contains("Pump Parts", html)
        Assert.Contains("Motor data sheet", html)
        ro.btnCloseForm1.PerformClick()
        Assert.False(main.MMReportOpts.Checked)
    End Sub

    ' Rule: with no section ticked the user is told and nothing is written.
    <Fact>
    Public Sub ReportOptionsWithNoSectionWritesNothing()
        Dim main = StartWithModel()
        main.MMEditReports.PerformClick()
        frmPKMMain.formReportOpts.txtGOOutputFilename.Text = Dir & "/none.html"
        frmPKMMain.formReportOpts.btnReport1.PerformClick()
        Assert.False(File.Exists(Dir & "/none.html"))
        Assert.Contains(Dialogs, Function(d) d.Contains(TextCust.GetMessageText("generateReport.1")))
        frmPKMMain.formReportOpts.btnCloseForm1.PerformClick()
    End Sub

    ' Rule: with no output file set, the options show and the report writes report.html in the
    ' reports folder that opening the options makes.
    <Fact>
    Public Sub ReportWithNoOutputFileWritesTheDefaultFile()
        Dim main = StartWithModel()
        Dim report As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "episTree", "Reports", "report.html")
        frmPKMMain.CurrentPKM.PropertyList(PropertyKeys.GOOutputFile).Value = ""
        main.MMEditReports.PerformClick()
        Dim ro = frmPKMMain.formReportOpts
        Assert.EndsWith("\episTree\Reports\report.html", ro.txtGOOutputFilename.Text)
        If File.Exists(report) Then File.Delete(report)
        ro.txtGOOutputFilename.Text = ""
        ro.cbxRFSOnOff.Checked = True
        ro.btnReport1.PerformClick()
        Assert.Contains("Motor data sheet", File.ReadAllText(report))
        ro.btnCloseForm1.PerformClick()
    End Sub

    ' A new draft, the root dragged in with its children, indent, heading level picked in
    ' SelectHeadingLevel, options, rename; saved in the .kmm and back after reopening; deleted.
    <Fact>
    Public Sub ReportBuilderDraftIsKeptInTheModelFile()
        Dim main = StartWithModel()
        main.MMReportDraft.PerformClick()
        Dim panel = All(main).OfType(Of ReportBuilder.ReportBuilderPanel).Single()
        Ctl(panel, "txtDraftName").Text = "Spec"
        Ctl(panel, "NextToolStripButton").PerformClick()
        Dim items As ListView = Ctl(panel, "ItemList")
        Dim tree = frmPKMMain.CurrentTreeDV
        Dim data As New DataObject("KMObjectList", tree.GetType().GetMethod("GetSelectedItems", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tree, {tree.Nodes(0)}))
        Raise(items, "DragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal({"Water Pump", "Motor", "Impeller"}, items.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        items.Items(1).Selected = True
        Ctl(panel, "RightToolStripButton").PerformClick()
        items.SelectedItems.Clear()
        items.Items(2).Selected = True
        Answer = Function(f)
                     CType(f.Controls(0), ListBox).SelectedIndex = 4
                     Raise(f.Controls(0), "Click", EventArgs.Empty)
                     Return DialogResult.OK
                 End Function
        Raise(items, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, items.Columns(0).Width + 5, 5, 0))
        Ctl(panel, "NextToolStripButton").PerformClick()
        Ctl(panel, "chkAllNotes").Checked = True
        Ctl(panel, "chkAllReferenceFiles").Checked = False
        Ctl(panel, "PreviousToolStripButton").PerformClick()
        Ctl(panel, "PreviousToolStripButton").PerformClick()
        Dim drafts As ListView = Ctl(panel, "lstDrafts")
        drafts.Items(0).Selected = True
        Assert.True(drafts.LabelEdit)
        Raise(drafts, "AfterLabelEdit", New LabelEditEventArgs(0, "Pump spec"))
        Answer = Function(f) DialogResult.Cancel
        main.MMSave.PerformClick()
        main.OpenPKM(Dir & "/Pump.kmm")
        Dim d As KMDraft = frmPKMMain.CurrentPKM.DraftList(1)
        Assert.Equal("Pump spec", d.Name)
        Assert.Equal({"H1", "H3", "H5"}, d.DraftItemList.Cast(Of KMDraftItem).Select(Function(i) i.HeadingLevel.ToString))
        Assert.Equal(DraftIncludeAction.Notes, d.IncludeAction)
        main.MMReportDraft.PerformClick()
        panel = All(main).OfType(Of ReportBuilder.ReportBuilderPanel).Single()
        CType(Ctl(panel, "lstDrafts"), ListView).Items(0).Selected = True
        Ctl(panel, "DeleteToolStripMenuItem").PerformClick()
        Assert.Equal(0, frmPKMMain.CurrentPKM.DraftList.Length)
    End Sub

    ' Rule: Next without a draft name stays on step 1 and creates no draft.
    <Fact>
    Public Sub ReportBuilderNeedsADraftName()
        Dim main = StartWithModel()
        main.MMReportDraft.PerformClick()
        Dim panel = All(main).OfType(Of ReportBuilder.ReportBuilderPanel).Single()
        Ctl(panel, "NextToolStripButton").PerformClick()
        Assert.StartsWith("Select Draft", Ctl(panel, "lblStepNumber").Text)
        Assert.Equal(0, frmPKMMain.CurrentPKM.DraftList.Length)
    End Sub

    ' Generate writes the draft as a Word document (through the Word stand-in) while the
    ' progress window is up.
    <Fact>
    Public Sub ReportBuilderGeneratesTheDraftAsDoc()
        Dim main = StartWithModel()
        main.MMReportDraft.PerformClick()
        Dim panel = All(main).OfType(Of ReportBuilder.ReportBuilderPanel).Single()
        Ctl(panel, "txtDraftName").Text = "Spec"
        Ctl(panel, "NextToolStripButton").PerformClick()
        Dim d As KMDraft = frmPKMMain.CurrentPKM.DraftList(1)
        d.AppendItem(frmPKMMain.CurrentPKM.RootEntity, DraftItemHeadingLevel.H1, 0)
        d.IncludeAction = DraftIncludeAction.NotesAndFiles
        Dim progressShown As Boolean
        AddHandler panel.ReportGenerationStatusChanged, Sub(a) progressShown = progressShown Or Application.OpenForms.OfType(Of Progress).Any(Function(f) f.Visible)
        For i = 1 To 2 : Ctl(panel, "NextToolStripButton").PerformClick() : Next
        Ctl(panel, "rbDoc").Checked = True
        Answer = SaveAs(Dir & "/spec.doc")
        Ctl(panel, "cmdGenerate").PerformClick()
        Assert.Contains("<H1>Water Pump</H1>A small garden pump.", File.ReadAllText(Dir & "/spec.doc"))
        Assert.True(progressShown)
    End Sub

    ' The Report Builder's help, Help > Help and Support and the "Learn More..." link open topics
    ' of the help file beside the program. The shell step cannot run under Mono; the file and its
    ' topics must ship.
    <Fact>
    Public Sub HelpFileTheCodeOpensShipsWithItsTopics()
        Dim main = StartMain()
        main.MMHelpIndex.PerformClick()
        Dim chm As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "episTree.chm")))
        Assert.StartsWith("ITSF", chm)
        Assert.Contains("/DraftReport_BuildOutline.htm", chm)
        Assert.Contains("/Webmail.htm", chm)
    End Sub

    ' Help > Getting Started shows the task pane.
    <Fact>
    Public Sub GettingStartedShowsTheTaskPane()
        Dim main = StartMain()
        main.MMHelpGettingStarted.PerformClick()
        Assert.True(CType(Ctl(main, "pnlTaskPane"), Control).Visible)
        Assert.True(All(main).OfType(Of WizardPanelControl).Single().Visible)
    End Sub

    ' The tips window shows a tip from the text dictionary; Show another moves on.
    <Fact>
    Public Sub TipsShowAnotherTip()
        Dim main = StartMain()
        main.MMTip.PerformClick()
        Dim tip = frmPKMMain.formTips
        Dim first As String = tip.lblText.Text
        Assert.NotEqual("", first)
        tip.cmdNext.PerformClick()
        Assert.NotEqual(first, tip.lblText.Text)
        tip.cmdClose.PerformClick()
        Assert.Null(frmPKMMain.formTips)
    End Sub

    ' The three examples of this edition open; the fourth has none and stays hidden.
    <Fact>
    Public Sub ExamplesOfThisEditionOpen()
        ProgramFolderAsStarted()
        Dim main = StartMain()
        For Each e In {(main.MMExample1, "Global Warming"), (main.MMExample2, "Business Core Class"), (main.MMExample3, "JFK Assignment")}
            e.Item1.PerformClick()
            Assert.Equal(e.Item2, frmPKMMain.CurrentPKM.RootEntity.Name)
        Next
        Assert.False(main.MMExample4.Available)
        Assert.Empty(Dialogs)
    End Sub

    ' About names the program; closing it enables the menu item again.
    <Fact>
    Public Sub AboutShowsTheProgram()
        Dim main = StartMain()
        main.MMHelpAbout.PerformClick()
        Assert.False(main.MMHelpAbout.Enabled)
        Assert.Equal("brilaNo", frmPKMMain.formAbout.lblProduct.Text)
        frmPKMMain.formAbout.btnOK.PerformClick()
        Assert.True(main.MMHelpAbout.Enabled)
    End Sub

    ' The licence dialog shows the refusal the licensing library gives (no days, no
    ' trial); Activate sends the purchase code to the key service, which refuses, and the dialog
    ' says so; Cancel refuses the run. The licence notes it opens ship beside the program.
    <Fact>
    Public Sub LicenceDialogAndActivationRefuse()
        Dim main = StartMain()
        Dim days As Integer, registered, expired As Boolean
        frmPKMMain.GetInformation(days, registered, expired)
        Dim dummy As frmDummy = Nothing, busy As Boolean
        Answer = Function(f)
                     If Not TypeOf f Is frmDummy Then Return DialogResult.OK
                     If busy Then Return DialogResult.None
                     If dummy IsNot Nothing Then Return DialogResult.Cancel
                     dummy = f
                     dummy.tbxPurchaseCode.Text = "ABCD-1234"
                     busy = True
                     dummy.BeginInvoke(Sub()
                                           dummy.btnActivate.PerformClick()
                                           busy = False
                                       End Sub)
                     Return DialogResult.None
                 End Function
        Using service As New KeyServer.KeyService()
            service.Start()
            Assert.False(main.allowToRun(days, registered, expired))
        End Using
        Assert.Equal("0 days left on your trial.", dummy.Label1.Text)
        Assert.False(dummy.btnTrial.Enabled)
        Assert.Contains(Dialogs, Function(d) d.Contains("Invalid purchase code"))
        Assert.StartsWith("{\rtf", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "License Notes.rtf")))
    End Sub

    ' After Save the trial reminder comes up (on exit: StartTests).
    <Fact>
    Public Sub TrialReminderAfterSave()
        Dim main = StartWithModel()
        main.MMSave.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("Your trial period has expired.") AndAlso d.Contains("Buy Now"))
    End Sub

    ' "Do not ask me again" keeps the answer; the message is not shown a second time.
    <Fact>
    Public Sub CheckedMessageKeepsTheAnswer()
        StartMain()
        Answer = Function(f)
                     CType(f.Controls.Find("chkSuppress", True)(0), CheckBox).Checked = True
                     CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
                     Return DialogResult.OK
                 End Function
        Assert.Equal(MsgBoxResult.Yes, BrilaNoMailManager.DisplaySaveWebBrowserWarning())
        Assert.Equal(MsgBoxResult.Yes, BrilaNoMailManager.DisplaySaveWebBrowserWarning())
        Assert.Single(Dialogs)
    End Sub

    ' The web-mail choice, as DownloadMailPages makes it, stores the chosen way.
    <Fact>
    Public Sub WebMailChoiceIsStored()
        StartMain()
        Answer = Function(f)
                     All(f).OfType(Of RadioButton).Single(Function(r) CStr(r.Tag) = "2").Checked = True
                     CType(f.Controls.Find("cmdApply", True)(0), Button).PerformClick()
                     Return DialogResult.OK
                 End Function
        Assert.Equal(DialogResult.OK, New SuppressibleRadioOption().ShowDialog())
        Assert.Equal(WebArchive.WebArchiveType.Complete, frmPKMMain.userProp.UrlDragAction)
    End Sub

    ' The web-page archive shows its progress; Cancel ends it with nothing saved (Mono's
    ' WebBrowser has no engine to load the page).
    <Fact>
    Public Sub WebArchiveShowsProgressUntilCancel()
        Dim main = StartMain()
        Dim shown As String = ""
        Answer = Function(f)
                     Dim w = CType(f, WebArchive)
                     shown = w.ToolStripLabel2.Text & " " & w.ToolStripLabel4.Text
                     w.BeginInvoke(Sub() w.cmdCancel.PerformClick())
                     Return DialogResult.None
                 End Function
        Assert.Equal("", New WebArchive(main).SaveWebPage("http://127.0.0.1:9/mail", Dir, WebArchive.WebArchiveType.TextFile))
        Assert.Equal("Loading... 0% Complete", shown)
    End Sub
End Class

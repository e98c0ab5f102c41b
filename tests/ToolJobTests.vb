Imports System.Windows.Forms
Imports brilaNo
Imports C1.Win.C1FlexGrid

' Tools: the Alert Manager, Search, Customize Text, Variable Manager, XML view, Options and
' the expression checker, run from the started program on the model tests/data/tools/plant.kmm.
Public Class ToolJobTests
    Implements IDisposable

    Private ReadOnly main As frmPKMMain

    ' Opens a copy of the plant model in the running program.
    Public Sub New()
        main = RunningMain()
        Dim kmm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "plant.kmm")
        Directory.CreateDirectory(Path.GetDirectoryName(kmm))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "tools", "plant.kmm"), kmm)
        ' What File > Open does once its dialog returns the file (Mono's dialog keeps an old folder).
        main.OpenPKM(kmm)
        main.SetNewPathforFiles(kmm)
        main.MarkSaved()
    End Sub

    ' Closes the tool windows and File > Close the model without saving it.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.OfType(Of frmAlertPopup).ToList()
            f.Close()
        Next
        If frmPKMMain.formAlertManager IsNot Nothing Then frmPKMMain.formAlertManager.btnCloseForm.PerformClick()
        If main.MMSearch.Checked Then frmPKMMain.formSearch.btnFTCancel.PerformClick()
        main.SearchFlag = False ' what the search panel's 5 s timer does: grid edits count again
        If frmPKMMain.formEditModuleText IsNot Nothing Then frmPKMMain.formEditModuleText.CloseButton.PerformClick()
        If frmPKMMain.formVarDefinition IsNot Nothing Then frmPKMMain.formVarDefinition.btnClose.PerformClick()
        Answer = Function(f) DialogResult.No
        main.MMClose.PerformClick()
    End Sub

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Private Shared Sub EditCell(ByVal g As C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        g.StartEditing(r, c)
        g.Editor.Text = text
        g.FinishEditing()
    End Sub

    Private Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ' Selects an attribute in the data view (attributes shown) and types a rule into the Rules panel.
    Private Sub TypeRule(ByVal attribute As String, ByVal rule As String)
        main.ViewAttributesToolStripMenuItem.Checked = True
        main.CurrentTreeDV.SelectedNode = main.CurrentTreeDV.Nodes.Cast(Of TreeNode).SelectMany(Function(n) Flatten(n)).First(Function(n) n.Text = attribute)
        If Not main.MMViewDerivation.Checked Then main.MMViewDerivation.PerformClick()
        Dim g As C1FlexGrid = main.frmDerivation.flexGrid
        g.Focus()
        Key(g, Keys.Insert)
        EditCell(g, g.Rows.Count - 1, 1, rule)
        Application.DoEvents()
    End Sub

    Private Shared Function Flatten(ByVal n As TreeNode) As IEnumerable(Of TreeNode)
        Return {n}.Concat(n.Nodes.Cast(Of TreeNode).SelectMany(Function(x) Flatten(x)))
    End Function

    ' Tools > Alert Manager; its first alert, named HighTemp, mailed to the operator.
    Private Function OpenAlertManager() As frmAlertMgr
        main.MMAlertManager.PerformClick()
        Dim am As frmAlertMgr = frmPKMMain.formAlertManager
        EditCell(am.C1FlexGrid1, 1, 1, "HighTemp")
        EditCell(am.C1FlexGrid1, 1, 2, "operator@example.com")
        EditCell(am.C1FlexGrid1, 1, 3, "Boiler too hot")
        am.tbMessage.Text = "The boiler is over its limit."
        Return am
    End Function

    ' Tools > Options, Alerts page: the SMTP server and sender address, Apply.
    Private Sub SetMailServer(ByVal server As String)
        Answer = Function(f)
                     Dim o As frmOptions = TryCast(f, frmOptions)
                     If o Is Nothing Then Return DialogResult.Cancel
                     o.TreeView1.SelectedNode = o.TreeView1.Nodes.Add("Alerts")
                     o.tbSMTP.Text = server
                     o.tbUserName.Text = "plant@example.com"
                     o.cmdEmailConfig.PerformClick()
                     o.cmdClose.PerformClick()
                     Return DialogResult.Cancel
                 End Function
        main.MMOptions.PerformClick()
        Answer = Function(f) DialogResult.Cancel
    End Sub

#Region "Alert Manager (T1, AL1-AL4)"

    <Fact>
    Public Sub AlertManagerOpensWithAFirstAlert()
        main.MMAlertManager.PerformClick()
        Dim g As C1FlexGrid = frmPKMMain.formAlertManager.C1FlexGrid1
        Assert.Equal("ALERT1", g.GetData(1, 1))
        Assert.Equal("ALERT1", frmPKMMain.CurrentPKM.UserAlertList.Item(1).Name)
        Assert.True(main.MMinsertAlert.Enabled)
    End Sub

    <Fact>
    Public Sub DefineAlertsWithUniqueNames()
        Dim am As frmAlertMgr = OpenAlertManager()
        Key(am.C1FlexGrid1, Keys.Insert)
        EditCell(am.C1FlexGrid1, 2, 1, "hightemp")
        Dim alerts As ElbeVik.KMAlertList = frmPKMMain.CurrentPKM.UserAlertList
        Assert.Equal({"HighTemp", "operator@example.com", "Boiler too hot", "The boiler is over its limit."},
                     {alerts.Item(1).Name, alerts.Item(1).AlertTo, alerts.Item(1).AlertSubject, alerts.Item(1).AlertText})
        ' A name already taken (in any case) is refused and a generated one given.
        Assert.Equal("ALERT2", alerts.Item(2).Name)
        Assert.Contains(Dialogs, Function(d) d.Contains("Duplicate name: hightemp"))
    End Sub

    <Fact>
    Public Sub ShiftInsertNamesEachNewAlert()
        Dim am As frmAlertMgr = OpenAlertManager()
        Key(am.C1FlexGrid1, Keys.Insert)
        am.C1FlexGrid1.Row = 1 : am.C1FlexGrid1.RowSel = 2
        Key(am.C1FlexGrid1, Keys.ShiftKey Or Keys.Shift)
        Key(am.C1FlexGrid1, Keys.Insert Or Keys.Shift)
        Dim alerts As ElbeVik.KMAlertList = frmPKMMain.CurrentPKM.UserAlertList
        ' Two new alerts above ALERT1, each with its own name, in the grid as in the model.
        Assert.Equal({"HighTemp", "ALERT2", "ALERT3", "ALERT1"}, Enumerable.Range(1, alerts.Length).Select(Function(i) alerts.Item(i).Name))
        Assert.Equal({"HighTemp", "ALERT2", "ALERT3", "ALERT1"}, Enumerable.Range(1, 4).Select(Function(r) CStr(am.C1FlexGrid1.GetData(r, 1))))
    End Sub

    <Fact>
    Public Sub ActivateAllAlerts()
        Dim am As frmAlertMgr = OpenAlertManager()
        am.C1FlexGrid1.Select(1, 4)
        Key(am.C1FlexGrid1, Keys.Space)
        Assert.Equal("Inactive", frmPKMMain.CurrentPKM.UserAlertList.Item(1).Status)
        am.cmdActivateAllAlerts.PerformClick()
        Assert.Equal("Active", frmPKMMain.CurrentPKM.UserAlertList.Item(1).Status)
        Assert.Equal(CheckEnum.Checked, am.C1FlexGrid1.GetCellCheck(1, 4))
    End Sub

    <Fact>
    Public Sub RuleFiresPopupAndMail()
        Dim smtp = netDumbster.smtp.SimpleSmtpServer.Start(25)
        Try
            SetMailServer("127.0.0.1")
            OpenAlertManager()
            TypeRule("Temperature", "=ALERT = [HighTemp] POPUP EMAIL")
            Dim pop As frmAlertPopup = Application.OpenForms.OfType(Of frmAlertPopup).Single()
            Assert.Equal("The boiler is over its limit.", pop.tbxAlert.Text)
            Dim mail = smtp.ReceivedEmail.Single()
            Assert.Equal({"operator@example.com", "plant@example.com", "Boiler too hot"},
                         {mail.ToAddresses(0).Address, mail.FromAddress.Address, mail.Subject})
            ' "Do not show this alert again" makes it inactive: the rule fires nothing more.
            pop.cbxSuppress.Checked = True
            pop.btnClose.PerformClick()
            Assert.Equal("Inactive", frmPKMMain.CurrentPKM.UserAlertList.Item(1).Status)
            TypeRule("Temperature", "=ALERT = [HighTemp] POPUP EMAIL")
            Assert.Empty(Application.OpenForms.OfType(Of frmAlertPopup))
            Assert.Equal(1, smtp.ReceivedEmailCount)
        Finally
            smtp.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CloseAlertManager()
        Dim am As frmAlertMgr = OpenAlertManager()
        am.btnCloseForm.PerformClick()
        Application.DoEvents()
        Assert.Null(frmPKMMain.formAlertManager)
        Assert.True(main.MMAlertManager.Enabled)
        Assert.False(main.MMAlertManager.Checked)
    End Sub

    <Fact>
    Public Sub AlertRuleErrors()
        SetMailServer("")
        OpenAlertManager()
        ' A name that is no alert: the expression checker asks what it is.
        TypeRule("Temperature", "=ALERT = Boiler POPUP")
        Assert.True(Dialogs.Any(Function(d) d.StartsWith("Expression Checker") AndAlso d.Contains("Create New Alert")), String.Join(vbLf, Dialogs))
        ' No mail server set: the e-mail alert reports the settings.
        TypeRule("Temperature", "=ALERT = [HighTemp] EMAIL")
        Assert.Contains(Dialogs, Function(d) d.Contains("Email settings are invalid"))
    End Sub

#End Region

#Region "Search (T2, SR1-SR4, SR6)"

    ' Tools > Search, find what: this edition searches entity names and notes.
    Private Function OpenSearch(ByVal findWhat As String) As frmSearch
        main.MMSearch.PerformClick()
        frmPKMMain.formSearch.cboFTFindWhat.Text = findWhat
        Return frmPKMMain.formSearch
    End Function

    Private Function Notes() As String()
        Return {"Boiler", "Pump"}.Select(Function(n) frmPKMMain.CurrentPKM.RootEntity.SubEntityList.Cast(Of ElbeVik.KMEntity).First(Function(e) e.Name = n).CommentList.Item(1).uText).ToArray()
    End Function

    ' The Go To Items and Find in Category pages are left out of this edition's search panel
    ' (EnableApplicationType); their buttons are clicked as the pages would.
    Private Shared Sub ClickHidden(ByVal b As Button)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SearchPanelOpens()
        OpenSearch("")
        Assert.NotNull(frmPKMMain.formSearch)
        Assert.False(main.MMSearch.Enabled)
        Assert.False(main.SearchToolStripButton.Enabled)
    End Sub

    <Fact>
    Public Sub FindNextAndPrevious()
        Dim s As frmSearch = OpenSearch("steam")
        s.btnFTFindNext.PerformClick()
        Assert.Equal("Boiler", frmPKMMain.CurrentEntity.Name)
        s.btnFTFindNext.PerformClick()
        Assert.Equal("Pump", frmPKMMain.CurrentEntity.Name)
        s.btnFTFindPrevious.PerformClick()
        Assert.Equal("Boiler", frmPKMMain.CurrentEntity.Name)
        Assert.Equal("Boiler", main.CurrentTreeDV.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub ReplaceAndReplaceAll()
        Dim s As frmSearch = OpenSearch("steam")
        s.cboFTReplaceWith.Text = "water"
        s.btnFTFindNext.PerformClick()
        s.btnFTReplace.PerformClick()
        Assert.Equal({"Vent the water before opening.", "Check the steam valve weekly."}, Notes())
        s.cboFTFindWhat.Text = "the"
        s.cboFTReplaceWith.Text = "that"
        s.btnFTReplaceAll.PerformClick()
        Assert.Equal({"Vent that water before opening.", "Check that steam valve weekly."}, Notes())
    End Sub

    <Fact>
    Public Sub ListItemsAndGoTo()
        Dim s As frmSearch = OpenSearch("")
        ClickHidden(s.btnLIListItems)
        Dim g As C1FlexGrid = s.fgLIListDisplay
        Assert.Equal({"Entities ...", "Plant", "Boiler", "Pump"}, Enumerable.Range(1, 4).Select(Function(r) CStr(g.GetData(r, 1)).Trim()))
        g.Select(3, 1)
        ClickHidden(s.btnLIGoTo)
        Assert.Equal("Boiler", frmPKMMain.CurrentEntity.Name)
    End Sub

    <Fact>
    Public Sub ListNoteTextsAndGoTo()
        Dim s As frmSearch = OpenSearch("")
        ClickHidden(s.btnLTListText)
        Dim g As C1FlexGrid = s.fgLTListDisplay
        Assert.Equal("Check the steam valve weekly.", CStr(g.GetData(3, 1)).Trim())
        g.Select(3, 1)
        ClickHidden(s.btnLTGoTo)
        Assert.Equal("Pump", frmPKMMain.CurrentEntity.Name)
    End Sub

    ' Unchecking one kind of note text under Select All is a change to the model; unchecking the
    ' entities under Select All leaves the attributes setting (21) as it was.
    <Fact>
    Public Sub UncheckingOneKindMarksTheModelModified()
        Dim s As frmSearch = OpenSearch("")
        Assert.True(s.cbxLTSelectAll.Checked)
        s.cbxLTComments.Checked = False
        Assert.Equal("Modified", frmPKMMain.CurrentPKM.PropertyList(3).Value)
        s.cbxFTEntities.Checked = False
        Assert.False(s.cbxFTSelectAll.Checked)
        Assert.Equal({"False", "True", "False"}, {20, 21, 22}.Select(Function(i) CStr(frmPKMMain.CurrentPKM.PropertyList(i).Value)))
    End Sub

    <Fact>
    Public Sub CloseSearchPanel()
        OpenSearch("").btnFTCancel.PerformClick()
        Application.DoEvents()
        Assert.Null(frmPKMMain.formSearch)
        Assert.True(main.MMSearch.Enabled)
    End Sub

#End Region

#Region "Customize Text (T3, CT1-CT2), Variable Manager (T4), XML (T5)"

    ' Tools > Customize Text: the alternative text (column 2) of the first row of a grid.
    Private Function CustomizeText(ByVal grid As Func(Of frmEditModuleText, C1FlexGrid), ByVal altText As String) As String
        main.MMEditAltText.PerformClick()
        Dim g As C1FlexGrid = grid(frmPKMMain.formEditModuleText)
        g.SetData(1, 2, altText)
        Return CStr(g.GetData(1, 4))
    End Function

    <Fact>
    Public Sub CustomizeTextOpensTheTextGrids()
        main.MMEditAltText.PerformClick()
        Dim t As frmEditModuleText = frmPKMMain.formEditModuleText
        Assert.True(t.Visible)
        Assert.True(t.MM_MessagesflexGrid.Rows.Count > 1)
        Assert.True(t.PG_ControlsFlexGrid.Rows.Count > 1)
    End Sub

    <Fact>
    Public Sub ChangeACaptionAndAMessage()
        Dim caption As String = CustomizeText(Function(t) t.PG_ControlsFlexGrid, "My caption")
        Dim message As String = CustomizeText(Function(t) t.MM_MessagesflexGrid, "My message")
        Dim saved As Date = File.GetLastWriteTime(main.localAppDir & "\KMControlList.dat")
        Threading.Thread.Sleep(1100)
        frmPKMMain.formEditModuleText.ApplyButton.PerformClick()
        Assert.Equal("My caption", TextCust.GetControlText(caption))
        Assert.Equal("My message", TextCust.GetMessageText(message))
        Assert.True(File.GetLastWriteTime(main.localAppDir & "\KMControlList.dat") > saved)
    End Sub

    <Fact>
    Public Sub ClearAlternateTexts()
        Dim message As String = CustomizeText(Function(t) t.MM_MessagesflexGrid, "My message")
        frmPKMMain.formEditModuleText.ApplyButton.PerformClick()
        frmPKMMain.formEditModuleText.ClearButton.PerformClick()
        Assert.Equal("", TextCust.CkMsg.Item(message).MessageAltText)
        Assert.NotEqual("My message", TextCust.GetMessageText(message))
        frmPKMMain.formEditModuleText.CloseButton.PerformClick()
        Assert.Null(frmPKMMain.formEditModuleText)
    End Sub

    <Fact>
    Public Sub UpdateFileAddsAMessage()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "MsgUpgrade.txt"), String.Join(vbTab, {".AddMsg", "Plant.Checked", "Boiler checked", "", "", "True", "0", "0"}) & vbCrLf)
        TextCust.UpdateTextCust(dir, "MsgUpgrade.txt")
        Assert.Equal("Boiler checked", TextCust.GetMessageText("Plant.Checked"))
    End Sub

    <Fact>
    Public Sub NewVersionKeepsTheUsersTextWhenTheSharedListsAreMissing()
        Dim caption As String = CustomizeText(Function(t) t.PG_ControlsFlexGrid, "My caption")
        Dim message As String = CustomizeText(Function(t) t.MM_MessagesflexGrid, "My message")
        frmPKMMain.formEditModuleText.ApplyButton.PerformClick()
        ' A start of a newer version whose shared folder holds no text lists, then the next start.
        Dim globalDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(globalDir)
        frmPKMMain.userProp.datVersion = "0.0"
        TextCust.LoadTextCust(main.localAppDir, globalDir)
        TextCust.LoadTextCust(main.localAppDir, globalDir)
        Assert.Equal("My caption", TextCust.GetControlText(caption))
        Assert.Equal("My message", TextCust.GetMessageText(message))
    End Sub

    <Fact>
    Public Sub VariableManagerDefinesGlobalAndLocalVariables()
        TypeRule("Temperature", "120")
        main.MMDefineGlobalVariable.PerformClick()
        Dim v As frmVarDefinition = frmPKMMain.formVarDefinition
        v.rbGlobalVar.Checked = True
        v.txtName.Text = "Limit"
        v.txtValue.Text = "100"
        v.btnDefineVariable.PerformClick()
        ' A local variable of Temperature whose source is the attribute Boiler : Temperature.
        v.rbLocalVar.Checked = True
        v.txtName.Text = "BoilerTemp"
        v.cboSourceAttribute.SelectedIndex = v.cboSourceAttribute.Items.IndexOf("\Plant\Boiler : Temperature")
        v.GetType().GetMethod("cboSourceAttribute_SelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(v, {v.cboSourceAttribute, EventArgs.Empty})
        v.btnDefineVariable.PerformClick()
        Dim g As ElbeVik.KMReference = frmPKMMain.CurrentPKM.GlobalReferenceList.Item(1)
        Assert.Equal({"Limit", "100"}, {g.name, g.EmbeddedValue})
        Dim l As ElbeVik.KMReference = frmPKMMain.CurrentAttribute.LocalReferenceList.Item(1)
        Assert.Equal({"BoilerTemp", "120", "A0000000a-0000-0000-0000-000000000003"}, {l.name, v.txtValue.Text, l.SourceUID})
    End Sub

    <Fact>
    Public Sub ViewModelXml()
        Record.Exception(Sub() main.MMViewXML.PerformClick())
        Dim xml As New XmlDocument
        xml.Load(main.localAppDir & "/plant.kmm.xml")
        Assert.Equal("Plant", xml.SelectSingleNode("PKM/KM-Entity/Ent-Name").InnerText)
    End Sub

#End Region

#Region "Options (T6, OP1-OP8)"

    ' Tools > Options; the page's steps run while the modal dialog is up, then Close.
    Private Sub InOptions(ByVal page As String, ByVal steps As Action(Of frmOptions))
        Answer = Function(f)
                     Dim o As frmOptions = TryCast(f, frmOptions)
                     If o Is Nothing Then Return If(f.Text.Contains("Folder"), ClickButton(f, "OK"), DialogResult.Cancel)
                     o.TreeView1.SelectedNode = o.TreeView1.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = page)
                     If o.TreeView1.SelectedNode Is Nothing Then o.TreeView1.SelectedNode = o.TreeView1.Nodes.Add(page)
                     steps(o)
                     o.cmdClose.PerformClick()
                     Return DialogResult.Cancel
                 End Function
        main.MMOptions.PerformClick()
        Answer = Function(f) DialogResult.Cancel
    End Sub

    Private Shared Function ClickButton(ByVal f As Form, ByVal text As String) As DialogResult
        AllControls(f).OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
        Return DialogResult.OK
    End Function

    <Fact>
    Public Sub OptionsShowsItsPages()
        Dim pages As String() = Nothing
        InOptions("Messages", Sub(o)
                                  pages = o.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                  Assert.True(o.grpReactivateMsgs.Visible)
                                  Assert.False(o.TabControl1.Visible)
                              End Sub)
        Assert.Equal({"File Locations", "Messages", "Notes"}, pages)
        Assert.Null(frmPKMMain.formOptions)
    End Sub

    <Fact>
    Public Sub OutlookAndWebPageFolders()
        ' Browse For Folder: pick the first folder of its tree, OK.
        Answer = Function(f)
                     Dim tree As TreeView = AllControls(f).OfType(Of TreeView).First()
                     tree.Nodes(0).Expand()
                     tree.SelectedNode = tree.Nodes(0).Nodes(0)
                     Return ClickButton(f, "OK")
                 End Function
        Dim o As New frmOptions
        o.Show()
        o.cmdFindOutlookFolder.PerformClick()
        o.cbxDisplayWebPageProps.Checked = False
        Assert.True(Directory.Exists(o.txtOutlookItemLocation.Text), String.Join(vbLf, Dialogs))
        Assert.Equal(o.txtOutlookItemLocation.Text, frmPKMMain.userProp.pathOutlookSaveLocation)
        Assert.True(frmPKMMain.userProp.skipPromptforWebPageLocation)
        o.cmdClose.PerformClick()
    End Sub

    <Fact>
    Public Sub MailSettingsKept()
        SetMailServer("127.0.0.1")
        InOptions("Alerts", Sub(o) Assert.Equal({"127.0.0.1", "plant@example.com"}, {o.tbSMTP.Text, o.tbUserName.Text}))
    End Sub

    <Fact>
    Public Sub ReactivateMessages()
        Dim msg As ElbeVik.CheckedMsg = TextCust.CkMsg.Cast(Of DictionaryEntry).Select(Function(d) CType(d.Value, ElbeVik.CheckedMsg)).First()
        msg.Suppress = True
        frmPKMMain.userProp.skipTip = True
        Dim status As String = Nothing
        InOptions("Messages", Sub(o)
                                  o.cmdReactivateMsgs.PerformClick()
                                  status = o.lblStatus.Text
                              End Sub)
        Assert.False(msg.Suppress)
        Assert.False(frmPKMMain.userProp.skipTip)
        Assert.Equal("All deactivated messages have been reactivated.", status)
    End Sub

    <Fact>
    Public Sub WebMailKeptAs()
        InOptions("Web based email", Sub(o)
                                         o.rbTextFile.Checked = True
                                         o.cbxDisplayEmailProps.Checked = False
                                     End Sub)
        Assert.Equal(WebArchive.WebArchiveType.TextFile, frmPKMMain.userProp.UrlDragAction)
        Assert.True(frmPKMMain.userProp.skipPromptforUrlDragAction)
    End Sub

    <Fact>
    Public Sub DefaultNoteFont()
        InOptions("Notes", Sub(o) o.TextControl2.Selection.FontName = "DejaVu Serif")
        Assert.Equal("DejaVu Serif", frmPKMMain.userProp.defaultEditorFontName)
    End Sub

    <Fact>
    Public Sub FileVerification()
        Dim verify As Boolean = frmPKMMain.userProp.verifyFiles
        InOptions("File Locations", Sub(o) o.cbxFileVerification.Checked = Not verify)
        Assert.Equal(Not verify, frmPKMMain.userProp.verifyFiles)
    End Sub

    <Fact>
    Public Sub ResolveFilesListsMissingFiles()
        frmPKMMain.CurrentEntity.AppendReferenceFile().Path = "/nowhere/spec.pdf"
        Dim listed As String = Nothing
        Answer = Function(f)
                     Dim r As ResolveFileDialog = TryCast(f, ResolveFileDialog)
                     If r IsNot Nothing Then listed = String.Join(",", r.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                     Return DialogResult.Cancel
                 End Function
        Dim o As New frmOptions
        o.Show()
        o.TabControl1.SelectedTab = o.TabPage3
        o.Button1.PerformClick()
        o.Close()
        Assert.True(listed IsNot Nothing AndAlso listed.Contains("spec.pdf"), String.Join(vbLf, Dialogs))
    End Sub

#End Region

#Region "Expression checker and pickers (EX1-EX3)"

    ' A rule naming the unknown Limit opens the expression checker; steps run in it.
    Private Function CheckRule(ByVal rule As String, ByVal steps As Action(Of frmExprChecker)) As String
        Dim seen As String = Nothing
        Answer = Function(f)
                     Dim x As frmExprChecker = TryCast(f, frmExprChecker)
                     If x Is Nothing Then Return DialogResult.Cancel
                     seen = x.txtExpression.SelectedText
                     steps(x)
                     Return x.DialogResult
                 End Function
        TypeRule("Temperature", rule)
        Answer = Function(f) DialogResult.Cancel
        Return seen
    End Function

    <Fact>
    Public Sub CheckerSelectsTheUnknownNameAndTurnsTextIntoALiteral()
        Dim result As String = Nothing
        Assert.Equal("Limit", CheckRule("=Limit * 2", Sub(x)
                                                          x.btnTextAll.PerformClick()
                                                          result = x.txtExpression.Text
                                                          x.btnOK.PerformClick()
                                                      End Sub))
        Assert.Equal("""=Limit * 2""", result)
    End Sub

    <Fact>
    Public Sub CheckerDeclaresAGlobalVariable()
        CheckRule("=Limit * 2", Sub(x)
                                    x.btnCreateGlobal.PerformClick()
                                    x.btnOK.PerformClick()
                                End Sub)
        Assert.Equal("Limit", frmPKMMain.CurrentPKM.GlobalReferenceList.Item(1).name)
        Assert.Equal("={Limit} * 2", frmPKMMain.CurrentAttribute.Derivation.ExpressionList(1).DExpression)
    End Sub

    <Fact>
    Public Sub CheckerKeepsAnUnbalancedRuleOpen()
        Dim header As String = Nothing
        CheckRule("=(Limit * 2", Sub(x)
                                     x.btnCreateGlobal.PerformClick()
                                     AddHandler x.FormClosing, Sub(o, e) header = If(header, "closed")
                                     x.btnOK.PerformClick()
                                     header = If(header, x.lblHeader.Text)
                                     x.DialogResult = DialogResult.Cancel
                                 End Sub)
        Assert.StartsWith("Unbalanced parentheses", header)
    End Sub

    <Fact>
    Public Sub PickAVariableIntoAnAlertMessage()
        TypeRule("Temperature", "120")
        Dim am As frmAlertMgr = OpenAlertManager()
        main.MMDefineGlobalVariable.PerformClick()
        Dim d As frmVarDefinition = frmPKMMain.formVarDefinition
        d.rbGlobalVar.Checked = True
        d.txtName.Text = "Limit"
        d.btnDefineVariable.PerformClick()
        ' A local variable of Temperature, sourced from Boiler : Temperature.
        d.rbLocalVar.Checked = True
        d.txtName.Text = "BoilerTemp"
        d.cboSourceAttribute.SelectedIndex = d.cboSourceAttribute.Items.IndexOf("\Plant\Boiler : Temperature")
        d.GetType().GetMethod("cboSourceAttribute_SelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {d.cboSourceAttribute, EventArgs.Empty})
        d.btnDefineVariable.PerformClick()
        ' What painting the picker's list throws (Mono would show it in a dialog and leave a red X).
        Dim thrown As New List(Of Exception)
        Dim onThrow As New Threading.ThreadExceptionEventHandler(Sub(o, e) thrown.Add(e.Exception))
        AddHandler Application.ThreadException, onThrow
        Dim locals As String = Nothing
        Answer = Function(f)
                     Dim v As FindVars = TryCast(f, FindVars)
                     If v Is Nothing Then Return DialogResult.Cancel
                     ' Local Variable on and off: the list is rebuilt and painted row by row.
                     v.CheckBox1.Checked = True
                     locals = String.Join(",", v.LBFindVars.Items.Cast(Of Object))
                     v.CheckBox1.Checked = False
                     v.LBFindVars.SelectedItem = v.LBFindVars.Items.Cast(Of Object).First(Function(i) i.ToString().Contains("Limit"))
                     v.Button2.PerformClick()
                     Return v.DialogResult
                 End Function
        ' Types "?{" at the end of the alert message, which opens the picker.
        Dim typeIntoMessage = Sub(text As String)
                                  am.tbMessage.Text = text
                                  am.tbMessage.SelectionStart = text.Length
                                  For Each c As Char In "?{"
                                      am.GetType().GetMethod("tbMessage_CharacterEntered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(am, {am.tbMessage, New KeyPressEventArgs(c)})
                                  Next
                              End Sub
        typeIntoMessage("Over ?")
        Assert.Equal("Temperature,Pressure,BoilerTemp", locals)
        Assert.Equal("Over {Limit}", am.tbMessage.Text)
        ' The same pick in the tree's value column inserts the global in single braces too.
        Dim raise = Sub(c As Control, name As String, e As EventArgs) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Dim temp As TreeNode = main.CurrentTreeDV.Nodes.Cast(Of TreeNode).SelectMany(Function(n) Flatten(n)).First(Function(n) n.Text = "Temperature")
        raise(main.TreeValueView.ValuePanel.Controls.OfType(Of Label).First(Function(l) l.Tag Is temp), "OnClick", EventArgs.Empty)
        main.editCtrl.Text = "120 ?"
        DirectCast(main.editCtrl, TextBox).SelectionStart = 5
        For Each c As Char In "?{"
            raise(main.editCtrl, "OnKeyPress", New KeyPressEventArgs(c))
        Next
        RemoveHandler Application.ThreadException, onThrow
        Assert.Empty(thrown)
        Assert.Equal("120 {Limit}", main.editCtrl.Text)
        ' A double-click on the preselected first entry picks it too.
        Answer = Function(f)
                     Dim v As FindVars = TryCast(f, FindVars)
                     If v Is Nothing Then Return DialogResult.Cancel
                     raise(v.LBFindVars, "OnDoubleClick", EventArgs.Empty)
                     Return v.DialogResult
                 End Function
        typeIntoMessage("Under ?")
        Assert.Equal("Under {Limit}", am.tbMessage.Text)
    End Sub

    <Fact>
    Public Sub SearchAndVariableErrors()
        Dim s As frmSearch = OpenSearch("turbine")
        s.btnFTFindNext.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("No match was found for ""turbine"""))
        main.MMDefineGlobalVariable.PerformClick()
        Dim v As frmVarDefinition = frmPKMMain.formVarDefinition
        ' Local scope with no attribute chosen; then a global name taken in another case.
        v.txtName.Text = "Limit"
        v.btnDefineVariable.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("Select an attribute before defining a local variable."))
        v.rbGlobalVar.Checked = True
        v.txtName.Text = "Limit"
        v.btnDefineVariable.PerformClick()
        v.btnNew.PerformClick()
        v.txtName.Text = "LIMIT"
        v.btnDefineVariable.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("A variable named ""LIMIT"" already exists."))
        Assert.Equal(1, frmPKMMain.CurrentPKM.GlobalReferenceList.Length)
    End Sub

#End Region

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo
Imports ElbeVik

' The data view's value column, the Add/Edit Item dialog with its
' value-format picker and template editor and the Getting Started pane, run from
' the started program on a model written here; then rules and error paths they rest on.
Public Class ItemJobTests
    Implements IDisposable

    Private Const Model As String = "<PKM UID='P1'><Group-Names><Group-Name>Group1</Group-Name></Group-Names><Property-List/>" &
        "<Global-Reference-List/><System-Alert-List/><User-Alert-List/><KM-Entity UID='E1' Expanded='True'><Ent-Name>Station</Ent-Name>" &
        "<Sub-Entity-List><KM-Entity UID='E2' Expanded='True'><Ent-Name>Pump</Ent-Name><Sub-Entity-List/><Attribute-List>" &
        "<Ent-Attribute UID='A1'><Att-Name>Length</Att-Name><Att-Value>3.25</Att-Value><Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation>" &
        "<Att-Local-Reference-List/><ValueFormat>Table=Default;Cat=4;Enum=Length;Culture=en-US;Precision=2;SciNotation=False;UOM=m</ValueFormat></Ent-Attribute>" &
        "<Ent-Attribute UID='A2'><Att-Name>Colour</Att-Name><Att-Value>Green</Att-Value><Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation>" &
        "<Att-Local-Reference-List/></Ent-Attribute></Attribute-List><Reference-File-List/><Comment-List/></KM-Entity></Sub-Entity-List>" &
        "<Attribute-List/><Reference-File-List/><Comment-List/></KM-Entity></PKM>"

    Private ReadOnly handled As New HashSet(Of Form)

    ' Starts the program and opens a fresh copy of the model through File > Open's load step,
    ' with attributes shown or not.
    Private Function Open(Optional ByVal attributes As Boolean = True) As frmPKMMain
        Dim main As frmPKMMain = StartMain()
        Dim kmm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".kmm")
        File.WriteAllText(kmm, Model)
        main.OpenPKM(kmm)
        If main.ViewAttributesToolStripMenuItem.Checked <> attributes Then main.ViewAttributesToolStripMenuItem.PerformClick()
        main.CurrentTreeDV.ExpandAll()
        Application.DoEvents()
        Return main
    End Function

    ' The program is closed after each test without saving the models.
    Public Sub Dispose() Implements IDisposable.Dispose
        Answer = Function(f) DialogResult.No
        frmPKMMain.MainForm.Close()
    End Sub

    Private Shared Function Node(ByVal main As frmPKMMain, ByVal ParamArray names() As String) As TreeNode
        Dim n As TreeNode = main.CurrentTreeDV.Nodes(0)
        For Each name As String In names
            n = n.Nodes.Cast(Of TreeNode).First(Function(c) c.Text = name)
        Next
        Return n
    End Function

    ' A member the control keeps to itself (WinForms event raisers, ValueFormatLib's controls).
    Private Shared Function Member(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim t As Type = o.GetType()
        Do
            Dim m As MemberInfo = t.GetMember(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).FirstOrDefault()
            If TypeOf m Is FieldInfo Then Return DirectCast(m, FieldInfo).GetValue(o)
            If TypeOf m Is PropertyInfo Then Return DirectCast(m, PropertyInfo).GetValue(o, Nothing)
            If TypeOf m Is MethodInfo Then Return DirectCast(m, MethodInfo).Invoke(o, args)
            t = t.BaseType
        Loop While t IsNot Nothing
        Return Nothing
    End Function

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) Descendants(k).Concat({k}))
    End Function

    Private Shared Sub Click(ByVal link As LinkLabel)
        Member(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
        Application.DoEvents()
    End Sub

    ' Answers a dialog by steps run after its modal loop has started, so dialogs they open are
    ' answered too; the dialog closes itself.
    Private Function Later(ByVal f As Form, ByVal steps As Action) As DialogResult
        If handled.Add(f) Then f.BeginInvoke(steps)
        Return f.DialogResult
    End Function

    ' View UOM on the value column's header menu (a check item, so clicked only when off).
    Private Shared Sub ShowUnits(ByVal main As frmPKMMain)
        Dim item As ToolStripMenuItem = Member(main, "ViewUOMToolStripMenuItem")
        If Not item.Checked Then item.PerformClick()
    End Sub

    Private Shared Function ValueLabel(ByVal main As frmPKMMain, ByVal panel As Panel, ByVal n As TreeNode) As Label
        Return panel.Controls.OfType(Of Label).First(Function(l) l.Tag Is n)
    End Function

    <Fact>
    Public Sub EditItemTurnsValueIntoDropDownList()
        Dim main = Open()
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump", "Colour")
        Answer = Function(f) Later(f, Sub()
                                          Dim ed = DirectCast(f, ItemEditor)
                                          ed.chkList.Checked = True
                                          ed.txtLstAttValues.Text = "Red" & vbCrLf & "Green" & vbCrLf & "Blue"
                                          ed.OK_Button.PerformClick()
                                      End Sub)
        main.MMEditItem.PerformClick()
        Dim att As KMEntAttribute = Node(main, "Pump", "Colour").Tag.kmobject
        Assert.Equal("=Red|Green|Blue", att.Derivation.ExpressionList(att.Derivation.ExpressionList.Length).DExpression)
        Assert.Equal("Green", att.Value)
        ' A value that is not among the new entries gives way to the first.
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump", "Length")
        Answer = Function(f) Later(f, Sub()
                                          Dim ed = DirectCast(f, ItemEditor)
                                          ed.chkList.Checked = True
                                          ed.txtLstAttValues.Text = "Low" & vbCrLf & "Medium"
                                          ed.OK_Button.PerformClick()
                                      End Sub)
        main.MMEditItem.PerformClick()
        Assert.Equal("Low", CType(Node(main, "Pump", "Length").Tag.kmobject, KMEntAttribute).Value)
    End Sub

    <Fact>
    Public Sub FormatPickerOffersTheFormatTables()
        Dim main = Open()
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump", "Length")
        Dim picked As String = "", sample As String = ""
        Answer = Function(f) Later(f, Sub()
                                          Dim vf = DirectCast(f, ItemEditor).ValueFormatter1
                                          vf.EditFormat("Table=Default;Cat=4;Enum=Length;Culture=en-US;Precision=1;SciNotation=False;UOM=cm", True)
                                          picked = vf.SelectedFormat()
                                          sample = CType(Member(vf, "lblSample"), Label).Text
                                          f.Close()
                                      End Sub)
        main.MMEditItem.PerformClick()
        Assert.Equal("Table=Default;Cat=4;Enum=Length;Culture=en-US;Precision=1;SciNotation=False;UOM=cm", picked)
        Assert.Equal("3.3 cm", sample)
    End Sub

    <Fact>
    Public Sub EditTemplatesSavesNewTemplateToVftPath()
        Dim main = Open()
        Assert.Null(EditNewTemplate(main, Sub(f)
                                              CType(Member(f, "AddCategoriesToolStripButton"), ToolStripButton).PerformClick()
                                              CType(Member(f, "CategoryComboBox"), ComboBox).SelectedIndex = 0
                                          End Sub))
        Dim saved As New XmlDocument
        saved.Load(main.VftPath)
        Assert.NotNull(saved.SelectSingleNode("Format-Tables/Format-Table[@name='Site']/Value-Format[@category='4']/VF-Enum[@name='Length']"))
    End Sub

    ' Add unit on a new template that has no categories yet leaves the editor working.
    <Fact>
    Public Sub AddUnitOnANewTemplateIsHarmless()
        Assert.Null(EditNewTemplate(Open(), Sub(f) CType(Member(f, "AddUOMToolStripButton"), ToolStripButton).PerformClick()))
    End Sub

    ' Edit Item on Pump's Length, its Edit Templates link, then in the template editor a new
    ' template named Site (with the Number category, if asked) and the given steps; the editor is
    ' closed with its OK button. Returns what the steps threw.
    Private Function EditNewTemplate(ByVal main As frmPKMMain, ByVal steps As Action(Of Form)) As Exception
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump", "Length")
        Dim failure As Exception = Nothing
        Answer = Function(f)
                     If TypeOf f Is ItemEditor Then Return Later(f, Sub()
                                                                        Click(DirectCast(f, ItemEditor).EditTemplatesLinkLabel)
                                                                        f.Close()
                                                                    End Sub)
                     If f.Name = "VftEditor" Then Return Later(f, Sub()
                                                                      Try
                                                                          CType(Member(f, "AddTemplateToolStripButton"), ToolStripButton).PerformClick()
                                                                          steps(f)
                                                                      Catch ex As Exception
                                                                          failure = ex
                                                                      End Try
                                                                      CType(Member(f, "Button6"), Button).PerformClick()
                                                                  End Sub)
                     If f.Name = "SelectTemplateCategories" Then
                         Dim list As CheckedListBox = Member(f, "CategoriesCheckedListBox")
                         list.SetItemChecked(list.Items.IndexOf(ValueFormatLib.FormatCategoryType.Number), True)
                         Return DialogResult.OK
                     End If
                     Descendants(f).OfType(Of TextBox).First().Text = "Site"
                     Return DialogResult.OK
                 End Function
        main.MMEditItem.PerformClick()
        Return failure
    End Function

    <Fact>
    Public Sub ValueColumnShowsUnits()
        Dim main = Open()
        ShowUnits(main)
        Dim vv = main.TreeValueView
        Assert.Equal("3.25", ValueLabel(main, vv.ValuePanel, Node(main, "Pump", "Length")).Text)
        Assert.Equal("m", ValueLabel(main, vv.UomPanel, Node(main, "Pump", "Length")).Text)
        Assert.Equal(1, vv.UomPanel.Controls.Count)
    End Sub

    <Fact>
    Public Sub ValueColumnEditsListValueAndUnit()
        Dim main = Open()
        Dim vv = main.TreeValueView
        Member(ValueLabel(main, vv.ValuePanel, Node(main, "Pump", "Colour")), "OnClick", EventArgs.Empty)
        main.editCtrl.Text = "=Red|Green|Blue"
        Member(main.editCtrl, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Member(ValueLabel(main, vv.ValuePanel, Node(main, "Pump", "Colour")), "OnClick", EventArgs.Empty)
        CType(main.editCtrl, ComboBox).SelectedItem = "Blue"
        Assert.Equal("Blue", CType(Node(main, "Pump", "Colour").Tag.kmobject, KMEntAttribute).Value)

        ShowUnits(main)
        Member(ValueLabel(main, vv.UomPanel, Node(main, "Pump", "Length")), "OnClick", EventArgs.Empty)
        vv.UomPanel.Controls.OfType(Of ComboBox).First().SelectedItem = "km"
        Assert.EndsWith("UOM=km", CType(Node(main, "Pump", "Length").Tag.kmobject, KMEntAttribute).ValueFormat)
        Assert.Equal("km", ValueLabel(main, vv.UomPanel, Node(main, "Pump", "Length")).Text)
    End Sub

    <Fact>
    Public Sub TextDroppedOnItemBecomesNote()
        Dim main = Open(False)
        Dim pump = Node(main, "Pump")
        Dim at As Drawing.Point = main.CurrentTreeDV.PointToScreen(pump.Bounds.Location + New Drawing.Size(3, 3))
        Dim data As New DataObject(DataFormats.Text, "Serviced in May")
        Member(main.CurrentTreeDV, "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.Copy))
        Dim until As Date = Now.AddSeconds(3)
        Dim notes As KMCommentList = CType(pump.Tag.kmobject, KMEntity).CommentList
        While notes.Length = 0 AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.Contains("Serviced in May", notes(1).Text)
    End Sub

    ' An Outlook Express message dropped on an item is saved byte for byte, and one sent today
    ' gets its To/From note.
    <Fact>
    Public Sub MailDroppedOnItemIsSavedWhole()
        Dim main = Open(False)
        Dim pump As KMEntity = Node(main, "Pump").Tag.kmobject
        frmPKMMain.userProp.pathOutlookSaveLocation = Path.GetTempPath()
        frmPKMMain.userProp.skipPromptforOutlookLocation = True
        Dim sent As String = CStr(Date.Today.AddSeconds(1))
        Dim mail() As Byte = Text.Encoding.GetEncoding("iso-8859-1").GetBytes("Sent: " & sent & vbCrLf & "Recieved: " & sent & vbCrLf &
            "To: ann@x" & vbCrLf & "From: bob@x" & vbCrLf & "Subject: Caf" & ChrW(233) & vbCrLf & vbCrLf & "Cr" & ChrW(232) & "me" & vbCrLf)
        Dim name(100) As Byte
        Text.Encoding.ASCII.GetBytes(Path.GetRandomFileName() & ".eml").CopyTo(name, 76)
        Dim data As New DataObject()
        data.SetData("Internet Message (rfc822/rfc1522)", New MemoryStream(mail))
        data.SetData("FileGroupDescriptor", New MemoryStream(name))
        BrilaNoMailManager.GetOutlookExpressMessages(data, pump)
        Dim ref As KMReferenceFile = pump.ReferenceFileList(pump.ReferenceFileList.Length)
        Assert.Equal(mail, File.ReadAllBytes(ref.Path))
        Assert.Equal("To: ann@x" & vbCrLf & "From: bob@x", ref.Notes)
    End Sub

    <Fact>
    Public Sub CollapseIsKeptInModel()
        Dim main = Open(False)
        Node(main).Collapse()
        Assert.False(frmPKMMain.CurrentPKM.RootEntity.Expanded)
        Node(main).Expand()
        Assert.True(frmPKMMain.CurrentPKM.RootEntity.Expanded)
    End Sub

    <Fact>
    Public Sub RecentFileLinkOpensModel()
        Dim main = Open(False)
        Dim kmm As String = Path.Combine(Path.GetTempPath(), "Plant" & Path.GetRandomFileName() & ".kmm")
        File.WriteAllText(kmm, Model.Replace("Station", "Plant"))
        main.OpenPKM(kmm)
        ' Closed again, so the pane's recent-file link is what opens it.
        main.MMClose.PerformClick()
        Assert.Equal("Station", frmPKMMain.CurrentPKM.RootEntity.Name)
        main.MMHelpGettingStarted.PerformClick()
        Dim gs As WizardPanelControl = Member(main, "get_GSPanel")
        Click(gs.pnlOpen.Controls.OfType(Of LinkLabel).First(Function(l) l.Text = Path.GetFileName(kmm)))
        Assert.Equal("Plant", frmPKMMain.CurrentPKM.RootEntity.Name)
    End Sub

    <Fact>
    Public Sub QuickStartAddsEntityAndNote()
        Dim main = Open(False)
        main.MMHelpGettingStarted.PerformClick()
        Dim gs As WizardPanelControl = Member(main, "get_GSPanel")
        main.CurrentTreeDV.SelectedNode = Node(main)
        Click(gs.lnkQuickStart)
        gs.txtEntityName.Text = "Boiler"
        Click(gs.lnkEntityOK)
        gs.txtCommentText.Text = "Check pressure weekly"
        Click(gs.lnkCommentOK)
        Click(gs.lnkSkip)
        Dim boiler As KMEntity = frmPKMMain.CurrentPKM.RootEntity.SubEntityList(2)
        Assert.Equal("Boiler", boiler.Name)
        Assert.Equal("Check pressure weekly", boiler.CommentList(1).Text)
        Assert.True(gs.lnkQuickStart.Visible)
    End Sub

    <Fact>
    Public Sub TreeBuilderAddsEntity()
        Dim main = Open(False)
        main.MMHelpGettingStarted.PerformClick()
        Dim gs As WizardPanelControl = Member(main, "get_GSPanel")
        Click(gs.lnkModelBuilder)
        ' The builder's links lie inside the panel that shows them.
        Assert.True(gs.pnlSeqMain.ClientRectangle.Contains(gs.lnkAddEntity.Bounds))
        Click(gs.lnkAddEntity)
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump")
        Answer = Function(f)
                     Descendants(f).OfType(Of TextBox).First().Text = "Impeller"
                     Return DialogResult.OK
                 End Function
        Click(gs.lnkSelectParentOK)
        Assert.Equal("Impeller", frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1).SubEntityList(1).Name)
    End Sub

    <Fact>
    Public Sub PaneResetsWhenAModelOpens()
        Dim main = StartMain()
        main.MMHelpGettingStarted.PerformClick()
        Dim gs As WizardPanelControl = Member(main, "get_GSPanel")
        Click(gs.lnkQuickStart)
        Dim kmm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".kmm")
        File.WriteAllText(kmm, Model)
        ' Opening replaces the empty first model: the pane is reset, then activated for the new one.
        main.OpenPKM(kmm)
        Assert.False(gs.pnlSeqQs.Visible)
        Assert.True(gs.pnlSeqStart.Visible AndAlso gs.lnkQuickStart.Enabled)
        Assert.Equal(Path.GetFileName(kmm), gs.pnlOpen.Controls(0).Text)
    End Sub

    ' Empty input is refused with a message and changes nothing: a lone "=" in the value column,
    ' an empty entity name in Quick Start, an empty drop-down list in the item editor.
    <Fact>
    Public Sub Rules_EmptyInputIsRefused()
        Dim main = Open()
        Dim vv = main.TreeValueView
        Member(ValueLabel(main, vv.ValuePanel, Node(main, "Pump", "Colour")), "OnClick", EventArgs.Empty)
        main.editCtrl.Text = "="
        Member(main.editCtrl, "OnValidated", EventArgs.Empty)
        Assert.Contains(Dialogs, Function(d) d.Contains("A list must contain one or more values"))
        Assert.Equal("Green", CType(Node(main, "Pump", "Colour").Tag.kmobject, KMEntAttribute).Value)

        Dialogs.Clear()
        main.MMHelpGettingStarted.PerformClick()
        Dim gs As WizardPanelControl = Member(main, "get_GSPanel")
        Click(gs.lnkQuickStart)
        Click(gs.lnkEntityOK)
        Assert.Contains(Dialogs, Function(d) d.Contains("Type a name for the entity first"))
        Assert.True(gs.txtEntityName.Visible)
        Assert.Equal(1, frmPKMMain.CurrentPKM.RootEntity.SubEntityList.Length)

        Dialogs.Clear()
        main.CurrentTreeDV.SelectedNode = Node(main, "Pump", "Colour")
        Answer = Function(f) If(TypeOf f Is ItemEditor, Later(f, Sub()
                                                                    Dim ed = DirectCast(f, ItemEditor)
                                                                    ed.chkList.Checked = True
                                                                    ed.OK_Button.PerformClick()
                                                                    ed.Cancel_Button.PerformClick()
                                                                End Sub), DialogResult.OK)
        main.MMEditItem.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("Type at least one value for the drop-down"))
        Assert.Equal("Green", CType(Node(main, "Pump", "Colour").Tag.kmobject, KMEntAttribute).Value)
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo
Imports ElbeVik

' The panel grids, on a model of an order (tests/data/grid/shop.kmm). Its
' Order item has the attributes Price 10, Qty 3 and Total (rule ={{Price}}*{{Qty}}*{Rate}), a note
' and the files spec.txt, gone.txt (missing) and other.kmm; the model has the globals Rate and Color.
Public Class GridJobTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly main As frmPKMMain

    ' Starts the program and opens a copy of the model with File > Open. The Rules and Variables
    ' panels are opened through their View menu items, which this edition keeps but hides.
    Public Sub New()
        Directory.CreateDirectory(dir)
        Dim model As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "grid", "shop.kmm"))
        File.WriteAllText(Path.Combine(dir, "shop.kmm"), model.Replace("{dir}", dir))
        File.WriteAllText(Path.Combine(dir, "other.kmm"), model.Replace("{dir}", dir))
        File.WriteAllText(Path.Combine(dir, "spec.txt"), "spec")
        File.WriteAllText(Path.Combine(dir, "new.txt"), "new")
        Forget()
        main = StartMain()
        Choose(main.OpenFileDialog1, Path.Combine(dir, "shop.kmm"))
        main.MMOpen.PerformClick()
        main.ViewAttributesToolStripMenuItem.PerformClick()
        main.MMViewDerivation.PerformClick()
        main.MMViewGlobalVars.PerformClick()
        Answer = Function(f) DialogResult.Cancel
        Pick("Order")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer = Function(f) DialogResult.No
        main.Close()
        Application.DoEvents()
        Forget()
        Directory.Delete(dir, True)
    End Sub

    ' A start in a new process has no panels, models or current items yet; those a closed main
    ' form leaves in its Shared fields are dropped, before a start and after a close.
    Private Shared Sub Forget()
        For Each f As FieldInfo In GetType(frmPKMMain).GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
            If (GetType(Control).IsAssignableFrom(f.FieldType) OrElse f.Name.StartsWith("Current")) AndAlso Not f.FieldType.IsValueType Then f.SetValue(Nothing, Nothing)
        Next
        frmPKMMain.PKMList = New KMPKMList
    End Sub

    Private Shared Sub Choose(ByVal dialog As FileDialog, ByVal file As String)
        dialog.FileName = file
        Answer = Function(f) If(f.Text = "Open", Press(f, "Open"), DialogResult.No)
    End Sub

    Private Shared Function Press(ByVal f As Form, ByVal text As String) As DialogResult
        Dim b As Button = Nothing
        Dim look As Action(Of Control) = Sub(c)
                                             For Each k As Control In c.Controls
                                                 If TypeOf k Is Button AndAlso k.Text.Replace("&", "") = text Then b = k
                                                 look(k)
                                             Next
                                         End Sub
        look(f)
        If b Is Nothing Then Return DialogResult.Cancel
        b.PerformClick()
        Return f.DialogResult
    End Function

    Private Shared Sub Pick(ByVal item As String)
        Dim find As Func(Of TreeNodeCollection, TreeNode) = Function(ns) ns.Cast(Of TreeNode).Select(Function(n) If(n.Text = item, n, find(n.Nodes))).FirstOrDefault(Function(n) n IsNot Nothing)
        frmPKMMain.CurrentTreeDV.SelectedNode = find(frmPKMMain.CurrentTreeDV.Nodes)
        Application.DoEvents()
    End Sub

    Private Shared Function Order() As KMEntity
        Return frmPKMMain.CurrentPKM.RootEntity.SubEntityList(1)
    End Function

    Private Shared Function Attr(ByVal name As String) As KMEntAttribute
        Return Order().AttributeList.Cast(Of KMEntAttribute).First(Function(a) a.Name = name)
    End Function

    Private Shared Function Paths() As String()
        Return Order().ReferenceFileList.Cast(Of KMReferenceFile).Select(Function(r) r.Path).ToArray()
    End Function

    ' Types text into a cell as the user does: the editor opens, takes the text and closes.
    Private Shared Sub Edit(ByVal g As pnlGrid, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        g.flexGrid.StartEditing(row, col)
        g.flexGrid.Editor.Text = text
        g.flexGrid.FinishEditing()
    End Sub

    ' A left click on a cell, through the grid's own mouse handling.
    Private Shared Sub Click(ByVal g As pnlGrid, ByVal row As Integer, ByVal col As Integer)
        Dim p As Drawing.Point = Centre(g, row, col)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        Raise(g.flexGrid, "OnMouseDown", e)
        Raise(g.flexGrid, "OnMouseUp", e)
        Raise(g.flexGrid, "OnClick", e)
    End Sub

    Private Shared Function Centre(ByVal g As pnlGrid, ByVal row As Integer, ByVal col As Integer) As Drawing.Point
        Dim r As Drawing.Rectangle = g.flexGrid.GetType().GetMethod("CellRect", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g.flexGrid, New Object() {row, col})
        Return New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
    End Function

    ' Data dragged over a cell and dropped there, as the drag-and-drop loop hands it to the grid.
    Private Shared Sub Drop(ByVal g As pnlGrid, ByVal row As Integer, ByVal data As DataObject)
        Dim p As Drawing.Point = g.flexGrid.PointToScreen(Centre(g, row, 1))
        Dim e As New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
        Raise(g.flexGrid, "OnDragOver", e)
        Raise(g.flexGrid, "OnDragDrop", e)
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    Private Shared Function Handler(ByVal g As pnlGrid, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(pnlGrid).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, args)
    End Function

    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(5)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub PanelsShowTheSelectedItemsNotesFilesRulesAndVariables()
        Assert.Equal(2, frmPKMMain.frmComments.flexGrid.Rows.Count)
        Assert.Equal("Spec", frmPKMMain.frmRefFile.flexGrid(1, 1))
        Assert.Equal(Path.Combine(dir, "other.kmm"), frmPKMMain.frmRefFile.flexGrid(3, 4))
        Assert.Equal("Rate", frmPKMMain.frmGlobal.flexGrid(1, 1))
        Assert.Equal("2", frmPKMMain.frmGlobal.flexGrid(1, 4))
        Pick("Total")
        Assert.Equal("={{Price}}*{{Qty}}*{Rate}", frmPKMMain.frmDerivation.flexGrid(1, 1))
    End Sub

    <Fact>
    Public Sub EditedRuleIsWrittenBackAndUndone()
        Pick("Total")
        Edit(frmPKMMain.frmDerivation, 1, 1, "={{Price}}*{{Qty}}*{Rate}+1")
        Assert.Equal("={{Price}}*{{Qty}}*{Rate}+1", Attr("Total").Derivation.ExpressionList(1).DExpression)
        Assert.Equal("61", Attr("Total").Value)
        main.MMUndo.PerformClick()
        Assert.Equal("={{Price}}*{{Qty}}*{Rate}", Attr("Total").Derivation.ExpressionList(1).DExpression)
    End Sub

    <Fact>
    Public Sub ChangedValueIsCarriedIntoTheRulesThatUseIt()
        Pick("Qty")
        Edit(frmPKMMain.frmDerivation, 1, 1, "5")
        Assert.Equal("100", Attr("Total").Value)
    End Sub

    <Fact>
    Public Sub BadRuleOpensTheExpressionChecker()
        Pick("Total")
        Edit(frmPKMMain.frmDerivation, 1, 1, "=({{Price}}*2")
        Assert.Contains(Dialogs, Function(d) d.StartsWith("Expression Checker") AndAlso d.Contains("Unbalanced parentheses"))
    End Sub

    ' A rule whose last word is IF, as while typing a condition, goes to the checker.
    <Fact>
    Public Sub RuleEndingInIfOpensTheExpressionChecker()
        Pick("Total")
        Edit(frmPKMMain.frmDerivation, 1, 1, "=IF")
        Assert.Contains(Dialogs, Function(d) d.StartsWith("Expression Checker") AndAlso d.Contains("""THEN"" is missing"))
    End Sub

    <Fact>
    Public Sub AddAttachesTheChosenFile()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Choose(g.OpenFileDialog1, Path.Combine(dir, "new.txt"))
        g.btnBrowseFile.PerformClick()
        Assert.Equal(Path.Combine(dir, "new.txt"), Paths().Last())
        Assert.Equal(Path.Combine(dir, "new.txt"), g.flexGrid(4, 4))
    End Sub

    <Fact>
    Public Sub BrowseWebLooksForTheBrowser()
        ' The button is hidden in this build; its handler is run as the button would.
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Handler(g, "btnBrowseWeb_Click", g.btnBrowseWeb, EventArgs.Empty)
        Assert.Contains(Dialogs, Function(d) d.Contains("No program is set up to open this kind of file."))
    End Sub

    <Fact>
    Public Sub OpenOnAModelReferenceOpensThatModel()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Click(g, 3, 1)
        g.btnOpen.PerformClick()
        Assert.Equal(Path.Combine(dir, "other.kmm"), frmPKMMain.CurrentPKM.PropertyList(2).Value)
        Assert.Equal(2, main.TabControl1.TabCount)
    End Sub

    <Fact>
    Public Sub ReplacePutsTheNewFileInTheRow()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Click(g, 1, 1)
        Choose(g.OpenFileDialog1, Path.Combine(dir, "new.txt"))
        g.btnReplace.PerformClick()
        Assert.Equal(Path.Combine(dir, "new.txt"), Paths()(0))
        Assert.Equal("Spec", Order().ReferenceFileList(1).FileAlias)
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("already exists"))
    End Sub

    <Fact>
    Public Sub DroppedOutlookMessageIsSavedAsReference()
        Dim mail As New Microsoft.Office.Interop.Outlook.Application
        mail.ActiveExplorer.Selection.Clear()
        mail.ActiveExplorer.Selection.Add(New Microsoft.Office.Interop.Outlook.MailItem With {.Subject = "Order 42", .SenderName = "Ann", .ReceivedTime = #3/5/2024 2:31:00 PM#})
        ' Outlook's object descriptor names its type "Outlook" (offsets at 44 and 48).
        Dim name() As Byte = Text.Encoding.Unicode.GetBytes("Outlook" & ChrW(0))
        Dim descriptor(52 + name.Length + 1) As Byte
        descriptor(44) = 52 : descriptor(48) = CByte(52 + name.Length)
        name.CopyTo(descriptor, 52)
        Dim data As New DataObject
        data.SetData("Object Descriptor", New MemoryStream(descriptor))
        Answer = Function(f)
                     f.Controls.Find("txtFolder", True)(0).Text = dir
                     Return Press(f, "OK")
                 End Function
        Drop(frmPKMMain.frmRefFile, 1, data)
        WaitFor(Function() Paths().Length = 4)
        Dim saved As KMReferenceFile = Order().ReferenceFileList(4)
        mail.ActiveExplorer.Selection.Clear()
        Assert.EndsWith("Order 42.msg", saved.Path)
        Assert.True(File.Exists(saved.Path))
        Assert.Equal("Order 42", saved.FileAlias)
        Assert.Contains("From: Ann", saved.Notes)
    End Sub

    <Fact>
    Public Sub FileDroppedOnARowReplacesItsReference()
        Answer = Function(f) Press(f, "Yes")
        Drop(frmPKMMain.frmRefFile, 2, New DataObject(DataFormats.FileDrop, New String() {Path.Combine(dir, "new.txt")}))
        WaitFor(Function() Paths()(1).EndsWith("new.txt"))
        Assert.Equal(Path.Combine(dir, "new.txt"), Paths()(1))
        Assert.Contains(Dialogs, Function(d) d.Contains("Do you want to replace existing reference?"))
    End Sub

    ' A file dropped again on its own row, while another row is selected, is no duplicate.
    <Fact>
    Public Sub FileDroppedOnItsOwnRowIsNoDuplicate()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Click(g, 2, 1)
        Drop(g, 1, New DataObject(DataFormats.FileDrop, New String() {Path.Combine(dir, "spec.txt")}))
        WaitFor(Function() Not g.tmrHandleDropFromExplorer.Enabled)
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("already exists"))
    End Sub

    <Fact>
    Public Sub VerifyFilesMarksTheMissingFile()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        frmPKMMain.userProp.verifyFiles = False
        g.DisplayPKMData()
        g.cmdVerify.PerformClick()
        Dim marked = CType(GetType(pnlGrid).GetField("hdCommand", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g), HighlightDisplayCommand).highlights.Where(Function(h) h.hlStyle = TextHighlightStyle.RedJaggedLine).Select(Function(h) h.row).Distinct()
        Assert.Equal({2}, marked)
    End Sub

    <Fact>
    Public Sub NoteEditedInTheEditorKeepsItsFormatting()
        Answer = Function(f)
                     Dim tx As TXTextControl.TextControl = f.Controls.Find("TxTextControl1", True)(0)
                     tx.Select(0, 6)
                     tx.SelectionFont = New Drawing.Font(tx.Font, Drawing.FontStyle.Bold)
                     tx.Select(tx.TextLength, 0)
                     tx.SelectedText = " Cash only."
                     Return Press(f, "OK")
                 End Function
        Dim g As pnlGrid = frmPKMMain.frmComments
        g.flexGrid.Row = 1
        Handler(g, "flexGrid_DoubleClick", g.flexGrid, EventArgs.Empty)
        Dim note As KMComment = Order().CommentList(1)
        Assert.Equal("Orders are paid on delivery. Cash only.", note.uText)
        Assert.Contains("font-weight:bold"">Orders<", note.Text)
    End Sub

    <Fact>
    Public Sub InsertAndDeleteKeysAddAndRemoveNotes()
        Dim g As pnlGrid = frmPKMMain.frmComments
        Click(g, 1, 1)
        Answer = Function(f)
                     f.Controls.Find("TxTextControl1", True)(0).Text = "Second note"
                     Return Press(f, "OK")
                 End Function
        g.flexGrid_KeyDown(g.flexGrid, New KeyEventArgs(Keys.Insert))
        Assert.Equal({"Orders are paid on delivery.", "Second note"}, Order().CommentList.Cast(Of KMComment).Select(Function(c) c.uText))
        Click(g, 1, 1)
        g.flexGrid_KeyDown(g.flexGrid, New KeyEventArgs(Keys.Delete))
        Assert.Equal({"Second note"}, Order().CommentList.Cast(Of KMComment).Select(Function(c) c.uText))
    End Sub

    <Fact>
    Public Sub DropRefreshesTheFilesPanelOnTheUpdateTimer()
        ' Files rows copied in another window are not taken by the Files panel; its update timer
        ' redraws the panel once.
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Click(g, 1, 0)
        main.MMCopy.PerformClick()
        Dim copied As IDataObject = Clipboard.GetDataObject()
        Dim data As New DataObject(DataFormats.Html, copied.GetData(DataFormats.Html))
        Answer = Function(f) DialogResult.OK
        Drop(g, 2, data)
        Assert.True(g.tmrUpdateForms.Enabled)
        g.flexGrid(2, 1) = "changed"
        WaitFor(Function() Not g.tmrUpdateForms.Enabled)
        Assert.Equal("Gone", g.flexGrid(2, 1))
        Assert.Equal(3, Paths().Length)
    End Sub

    ' Rules: a number stays a number, text is quoted, IF picks its branch, functions are computed,
    ' a quoted text never equals 0 and a one-item choice list gives its item.
    <Fact>
    Public Sub RulesAreEvaluatedByTheirKind()
        Pick("Total")
        Dim g As pnlGrid = frmPKMMain.frmDerivation
        Edit(g, 1, 1, "=IF {{Qty}} > 4 THEN 1 ELSE {{Price}}*{{Qty}}")
        Assert.Equal("30", Attr("Total").Value)
        Edit(g, 1, 1, "=SQRT({{Price}}*10)")
        Assert.Equal("10", Attr("Total").Value)
        Edit(g, 1, 1, "paid")
        Assert.Equal("""paid""", Attr("Total").Derivation.ExpressionList(1).DExpression)
        Assert.Equal("paid", Attr("Total").Value)
        Edit(g, 1, 1, "=IF ""paid"" = 0 THEN 1 ELSE 2")
        Assert.Equal("2", Attr("Total").Value)
        Edit(g, 1, 1, "=|7")
        Assert.Equal("7", Attr("Total").Value)
    End Sub

    ' A source name that no attribute of the source item has is refused without an error.
    <Fact>
    Public Sub UnknownSourceNameOfALocalIsRefused()
        main.MMViewLocalVars.PerformClick()
        Pick("Total")
        Edit(frmPKMMain.frmLocal, 1, 2, "Nope")
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("could not be saved"))
    End Sub

    ' A copied variable pasted into its list takes the next number that no variable has: beside
    ' Rate and a Rate(3) left after Rate(2) went, the copy of Rate is Rate(4). The shop's
    ' variables name no source model. The menu pastes through the panel only outside the data
    ' view, so the panel's paste is run as the menu would.
    <Fact>
    Public Sub PastedVariableTakesTheNextFreeNumber()
        Dim g As pnlGrid = frmPKMMain.frmGlobal
        Edit(g, 2, 1, "Rate(3)")
        Click(g, 1, 0)
        main.MMCopy.PerformClick()
        g.PastePKMReferences()
        Assert.Equal({"Rate(4)", "Rate", "Rate(3)"}, frmPKMMain.CurrentPKM.GlobalReferenceList.Cast(Of KMReference).Select(Function(r) r.name))
        main.MMViewLocalVars.PerformClick()
        Pick("Total")
        g = frmPKMMain.frmLocal
        Edit(g, 2, 1, "p(3)")
        Click(g, 1, 0)
        main.MMCopy.PerformClick()
        g.PastePKMReferences()
        Assert.Equal({"p(4)", "p", "p(3)"}, Attr("Total").LocalReferenceList.Cast(Of KMReference).Select(Function(r) r.name))
    End Sub

    <Fact>
    Public Sub AddingAFileAlreadyReferencedAsksFirst()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Choose(g.OpenFileDialog1, Path.Combine(dir, "spec.txt"))
        g.btnBrowseFile.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("This reference already exists."))
        Assert.Equal(3, Paths().Length)
    End Sub

    <Fact>
    Public Sub OpeningAMissingFileOpensItsPathForCorrection()
        Dim g As pnlGrid = frmPKMMain.frmRefFile
        Click(g, 2, 1)
        g.btnOpen.PerformClick()
        Assert.Contains(Dialogs, Function(d) d.Contains("Unable to open file: " & Path.Combine(dir, "gone.txt")))
        Assert.Equal(4, g.flexGrid.Col)
        Assert.NotNull(g.flexGrid.Editor)
    End Sub

End Class

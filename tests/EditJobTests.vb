Imports System.Reflection
Imports System.Windows.Forms
Imports brilaNo
Imports ElbeVik

' The Edit and Add menus and the model tree, on a model of
' a shop (tests/data/edit/Shop.kmm): Store (Price 10, Tax with rule {Price}*0.2, a note, sub-entity
' Shelf with Width) and Stock (Count 5, Code: system defined, name fixed).
Public Class EditJobTests
    Implements IDisposable

    Private ReadOnly main As frmPKMMain
    Private ReadOnly answered As New HashSet(Of Form)

    ' Starts the program and opens a copy of the model as File > Open does after its dialog.
    Public Sub New()
        main = StartMain()
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".kmm")
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data", "edit", "Shop.kmm"), file)
        main.OpenPKM(file)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer = Function(f) DialogResult.No
        main.Close()
        Application.DoEvents()
    End Sub

    Private Function Find(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = name Then Return n
            Dim r As TreeNode = Find(n.Nodes, name)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    Private Sub Pick(ByVal name As String)
        main.TreeViewDataView.Focus()
        main.TreeViewDataView.SelectedNode = Find(main.TreeViewDataView.Nodes, name)
        Application.DoEvents()
    End Sub

    Private Sub Click(ByVal item As ToolStripItem)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ' The item at a path below the root, e.g. "Store/Shelf".
    Private Shared Function Ent(ByVal path As String) As KMEntity
        Dim e As KMEntity = frmPKMMain.CurrentPKM.RootEntity
        For Each n As String In path.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            e = e.SubEntityList.Cast(Of KMEntity).First(Function(x) x.Name = n)
        Next
        Return e
    End Function

    ' "Name=Value,...|SubEntity,..." of an item.
    Private Shared Function Shown(ByVal path As String) As String
        Dim e As KMEntity = Ent(path)
        Return String.Join(",", e.AttributeList.Cast(Of KMEntAttribute).Select(Function(a) a.Name & "=" & a.Value)) &
            "|" & String.Join(",", e.SubEntityList.Cast(Of KMEntity).Select(Function(x) x.Name))
    End Function

    ' Fills the Add/Edit Item dialog and presses OK once; a second look (OK refused) cancels it.
    Private Function Fill(ByVal name As String, ByVal value As String, Optional ByVal entity As Boolean = False) As Func(Of Form, DialogResult)
        Return Function(f)
                   Dim ed As ItemEditor = TryCast(f, ItemEditor)
                   If ed Is Nothing Then Return DialogResult.OK
                   If Not answered.Add(f) Then Return DialogResult.Cancel
                   If entity Then ed.rbEntity.Checked = True Else ed.rbAttribute.Checked = True
                   ed.txtItemName.Text = name
                   If value IsNot Nothing Then ed.txtAttValue.Text = value
                   ed.BeginInvoke(New Action(Sub() ed.OK_Button.PerformClick()))
                   Return DialogResult.None
               End Function
    End Function

    Private Sub Key(ByVal keyData As Keys)
        main.TreeViewDataView.Focus()
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.TreeViewDataView, {New KeyEventArgs(keyData)})
        Application.DoEvents()
    End Sub

    ' A click on the row header of a panel grid (a row past the end clicks the empty area).
    Private Shared Sub ClickRow(ByVal g As pnlGrid, ByVal row As Integer)
        Dim y As Integer = If(row < g.flexGrid.Rows.Count, g.flexGrid.Rows(row).Top + 3, g.flexGrid.Height - 3)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g.flexGrid, {New MouseEventArgs(MouseButtons.Left, 1, 5, y, 0)})
        Application.DoEvents()
    End Sub

    ' Presses the dialog's button with this text.
    Private Shared Function Press(ByVal c As Control, ByVal text As String) As DialogResult
        For Each k As Control In c.Controls
            If TypeOf k Is Button AndAlso k.Text.Replace("&", "") = text Then DirectCast(k, Button).PerformClick() : Return k.FindForm().DialogResult
            If Press(k, text) <> DialogResult.None Then Return k.FindForm().DialogResult
        Next
        Return DialogResult.None
    End Function

    Private Sub Rename(ByVal item As String, ByVal newName As String)
        Pick(item)
        Click(main.MMRename)
        main.TreeViewDataView.Controls.OfType(Of TextBox).First().Text = newName
        Find(main.TreeViewDataView.Nodes, item).EndEdit(False)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CopyPutsTreeItemsAndGridRowsOnTheClipboard()
        Pick("Store")
        Click(main.MMCopy)
        Assert.Equal("Store", Clipboard.GetText())
        Assert.Contains("<copysource type=""KMEntity""", CStr(Clipboard.GetData(DataFormats.Html)))
        Assert.Contains("<td>Store</td>", CStr(Clipboard.GetData(DataFormats.Html)))
        ClickRow(frmPKMMain.frmComments, 1)
        Click(main.MMCopy)
        Assert.Equal("Store note", Clipboard.GetText())
        Assert.Equal(1, frmPKMMain.CurrentCopiedCommentList.Length)
    End Sub

    <Fact>
    Public Sub CutTakesTheItemAwayForPaste()
        Pick("Shelf")
        Click(main.MMCut)
        Assert.Equal("Price=10,Tax=2|", Shown("Store"))
        Pick("Stock")
        Click(main.MMPaste)
        Assert.Equal("Width=2|", Shown("Stock/Shelf"))
    End Sub

    <Fact>
    Public Sub PastePutsCopiesUnderTheSelectedItem()
        Pick("Store")
        Click(main.MMCopy)
        Pick("Stock")
        Click(main.MMPaste)
        Assert.Equal("Price=10,Tax=2|Shelf", Shown("Stock/Store"))
        Pick("Store")
        ClickRow(frmPKMMain.frmComments, 1)
        Click(main.MMCopy)
        Pick("Stock")
        ClickRow(frmPKMMain.frmComments, 9)
        Click(main.MMPaste)
        Assert.Equal("Store note", Ent("Stock").CommentList.Item(1).uText)
    End Sub

    <Fact>
    Public Sub RenameUpdatesTheRulesThatNameTheItem()
        main.MMTreeViewAttributes.PerformClick()
        Rename("Price", "Cost")
        Assert.Equal("Cost=10,Tax=2|Shelf", Shown("Store"))
        Assert.Equal("{Cost}*0.2", Ent("Store").AttributeList.Item(2).Derivation.ExpressionList.Item(1).DExpression)
    End Sub

    <Fact>
    Public Sub DeleteRefusesSystemDefinedItems()
        main.MMTreeViewAttributes.PerformClick()
        main.MMTreeViewFixedItems.PerformClick()
        Pick("Code")
        Click(main.MMDelete)
        Assert.Contains(Dialogs, Function(d) d.Contains("Code is a system defined attribute and cannot be deleted"))
        Pick("Shelf")
        Click(main.MMDelete)
        Assert.Equal("Count=5,Code=X1|", Shown("Stock"))
        Assert.Equal("Price=10,Tax=2|", Shown("Store"))
    End Sub

    ' With attributes shown in the tree, Delete selects the next entity, not an attribute.
    <Fact>
    Public Sub DeleteSelectsTheNextEntity()
        Pick("Stock")
        Click(main.MMRight)
        main.MMTreeViewAttributes.PerformClick()
        Pick("Shelf")
        Click(main.MMDelete)
        Assert.Equal("Price=10,Tax=2|Stock", Shown("Store"))
        Assert.Equal("Stock", main.TreeViewDataView.SelectedNode.Text)
    End Sub

    ' Plain text pasted on the notes panel becomes a note of the item, as copied.
    <Fact>
    Public Sub PasteTextAddsANote()
        Clipboard.SetText("Salt & pepper")
        Pick("Stock")
        ClickRow(frmPKMMain.frmComments, 9)
        Click(main.MMPaste)
        Assert.Equal("Salt & pepper", Ent("Stock").CommentList.Item(1).uText)
    End Sub

    <Fact>
    Public Sub UndoBringsBackTheModelBeforeTheEdit()
        Pick("Shelf")
        Click(main.MMDelete)
        Click(main.MMUndo)
        Assert.Equal("Price=10,Tax=2|Shelf", Shown("Store"))
        Assert.NotNull(Find(main.TreeViewDataView.Nodes, "Shelf"))
    End Sub

    <Fact>
    Public Sub UpAndDownReorderSiblings()
        Pick("Stock")
        Click(main.MMUp)
        Assert.Equal("|Stock,Store", Shown(""))
        Click(main.MMDown)
        Assert.Equal("|Store,Stock", Shown(""))
    End Sub

    ' Up with nothing selected leaves the next selection to fill the panels.
    <Fact>
    Public Sub UpWithNothingSelectedLeavesSelectingWorking()
        main.TreeViewDataView.SelectedNode = Nothing
        Click(main.MMUp)
        Pick("Store")
        Assert.Equal("Entity: Store", main.StatusBar1.Panels(StatusBarIndex.STKEntity).Text)
    End Sub

    ' Attributes are hidden in the tree (the view's default) while the moved item has some.
    <Fact>
    Public Sub RightAndLeftMoveAnItemAndLeaveTheRootInPlace()
        Pick("Stock")
        Click(main.MMRight)
        Assert.Equal("Price=10,Tax=2|Shelf,Stock", Shown("Store"))
        Click(main.MMLeft)
        Assert.Equal("|Store,Stock", Shown(""))
        Pick("Shop")
        Click(main.MMLeft)
        Assert.Equal("|Store,Stock", Shown(""))
    End Sub

    <Fact>
    Public Sub EditItemChangesNameAndValue()
        main.MMTreeViewAttributes.PerformClick()
        Pick("Count")
        Answer = Fill("Qty", "7")
        Click(main.MMEditItem)
        Assert.Equal("Qty=7,Code=X1|", Shown("Stock"))
        Assert.Equal("Qty", main.TreeViewDataView.SelectedNode.Text)
    End Sub

    ' The shortcut as the message loop hands it to the focused tree.
    <Fact>
    Public Sub AdminEditFlagsTheItemSystemDefined()
        main.MMTreeViewAttributes.PerformClick()
        Pick("Count")
        Answer = Function(f)
                     Dim a As AdminEdit = TryCast(f, AdminEdit)
                     If a Is Nothing OrElse Not answered.Add(f) Then Return DialogResult.None
                     a.cbxSysDef.Checked = True
                     a.BeginInvoke(New Action(Sub() a.btnOK.PerformClick()))
                     Return DialogResult.None
                 End Function
        Dim msg As Message = Message.Create(main.TreeViewDataView.Handle, &H100, New IntPtr(Keys.K), IntPtr.Zero)
        Assert.True(CBool(GetType(Control).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.TreeViewDataView, {msg, Keys.Control Or Keys.Alt Or Keys.K})))
        Application.DoEvents()
        Assert.True(Ent("Stock").AttributeList.Item(1).SysDef)
        Assert.Null(Find(main.TreeViewDataView.Nodes, "Count"))
    End Sub

    <Fact>
    Public Sub RenameIsOfferedOnlyForItemsWithEditableNames()
        main.MMTreeViewAttributes.PerformClick()
        main.MMTreeViewFixedItems.PerformClick()
        Pick("Code")
        main.MMEdit.ShowDropDown()
        Assert.False(main.MMRename.Enabled)
        main.MMEdit.HideDropDown()
        Pick("Count")
        main.MMEdit.ShowDropDown()
        Assert.True(main.MMRename.Enabled)
        main.MMEdit.HideDropDown()
    End Sub

    <Fact>
    Public Sub AddItemDialogAddsAnEntityOrAnAttribute()
        Pick("Stock")
        Answer = Fill("Till", Nothing, True)
        Click(main.MMInsertItem)
        Pick("Stock")
        Answer = Fill("Size", "XL")
        Click(main.MMInsertItem)
        Assert.Equal("Count=5,Code=X1,Size=XL|Till", Shown("Stock"))
    End Sub

    <Fact>
    Public Sub AddEntityInsertsOncePerClickOrInsertKey()
        Pick("Stock")
        Answer = Fill("Bin", Nothing, True)
        Click(main.MMInsertEntity)
        Pick("Stock")
        Answer = Fill("Crate", Nothing, True)
        Key(Keys.Insert)
        Assert.Equal("Count=5,Code=X1|Bin,Crate", Shown("Stock"))
    End Sub

    <Fact>
    Public Sub AddAttribute()
        Pick("Stock")
        Answer = Fill("Weight", "12")
        Click(main.MMInsertAttribute)
        Assert.Equal("Count=5,Code=X1,Weight=12|", Shown("Stock"))
        ' Shift+Insert on an entity opens Add Item once: two dialogs in all.
        Pick("Stock")
        Answer = Fill("Height", "3")
        Key(Keys.Shift Or Keys.Insert)
        Assert.Equal("Count=5,Code=X1,Weight=12,Height=3|", Shown("Stock"))
        Assert.Equal(2, answered.Count)
    End Sub

    <Fact>
    Public Sub AddRuleAddsARowToTheRulesPanel()
        main.MMTreeViewAttributes.PerformClick()
        Click(main.MMViewDerivation)
        Pick("Count")
        Click(main.MMInsertDExpression)
        Assert.Equal(1, Ent("Stock").AttributeList.Item(1).Derivation.ExpressionList.Length)
        Assert.Equal(2, frmPKMMain.frmDerivation.flexGrid.Rows.Count)
    End Sub

    <Fact>
    Public Sub AddNoteKeepsTheTextTyped()
        Pick("Stock")
        Answer = Function(f)
                     If TypeOf f Is FieldEditor Then DirectCast(f, FieldEditor).TxTextControl1.Text = "Count weekly"
                     Return DialogResult.OK
                 End Function
        Click(main.MMInsertComments)
        Assert.Equal("Count weekly", Ent("Stock").CommentList.Item(1).uText)
    End Sub

    <Fact>
    Public Sub AddFileTakesTheFileChosen()
        ' In a folder of its own: Mono's file dialog makes thumbnails of the pictures in the folder it
        ' lists on a thread that deadlocks with the dialog's closing, and the shared temporary folder has some.
        Dim doc As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName, "count.txt")
        File.WriteAllText(doc, "count sheet")
        Pick("Stock")
        frmPKMMain.frmRefFile.OpenFileDialog1.FileName = doc
        Answer = Function(f) If(f.Text = "Open", Press(f, "Open"), DialogResult.No)
        Click(main.MMInsertReferenceFiles)
        Assert.Equal(1, Ent("Stock").ReferenceFileList.Length)
    End Sub

    <Fact>
    Public Sub AddGlobalVariableUnderTheGlobalsHeader()
        Click(main.MMTreeViewGlobals)
        main.TreeViewDataViewGlobals.SelectedNode = main.TreeViewDataViewGlobals.Nodes(0)
        Answer = Function(f) DialogResult.OK
        Click(main.MMInsertGlobalReference)
        Assert.Equal("GGLOBAL1", frmPKMMain.CurrentPKM.GlobalReferenceList.Item(1).UID)
        Assert.Equal("GLOBAL1", main.TreeViewDataViewGlobals.Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub AddLocalVariableToTheAttribute()
        main.MMTreeViewAttributes.PerformClick()
        Pick("Count")
        Answer = Function(f) DialogResult.OK
        Click(main.MMInsertLocalRefernce)
        Assert.StartsWith("LLOCAL1", Ent("Stock").AttributeList.Item(1).LocalReferenceList.Item(1).UID)
    End Sub

    ' The Alert Manager starts a model without alerts with ALERT1.
    <Fact>
    Public Sub AddAlertOnlyWithTheAlertManagerOpen()
        Click(main.MMinsertAlert)
        Assert.Equal(0, frmPKMMain.CurrentPKM.UserAlertList.Length)
        Click(main.MMAlertManager)
        Click(main.MMinsertAlert)
        Assert.Equal("ALERT1,ALERT2", String.Join(",", frmPKMMain.CurrentPKM.UserAlertList.Cast(Of KMAlert).Select(Function(a) a.Name)))
    End Sub

    <Fact>
    Public Sub SelectingAnItemFillsThePanelsAndTheStatusBar()
        main.MMTreeViewAttributes.PerformClick()
        Click(main.MMViewDerivation)
        Pick("Tax")
        Assert.Equal("{Price}*0.2", CStr(frmPKMMain.frmDerivation.flexGrid(1, 1)))
        Assert.Equal("Attribute: Tax", main.StatusBar1.Panels(StatusBarIndex.STKAttribute).Text)
        Pick("Store")
        Assert.Equal(2, frmPKMMain.frmComments.flexGrid.Rows.Count)
        Assert.Equal("Entity: Store", main.StatusBar1.Panels(StatusBarIndex.STKEntity).Text)
        Assert.Equal("", main.StatusBar1.Panels(StatusBarIndex.STKAttribute).Text)
    End Sub

    <Fact>
    Public Sub KeysMoveAndDeleteItems()
        Pick("Stock")
        Key(Keys.Shift Or Keys.Up)
        Assert.Equal("|Stock,Store", Shown(""))
        Pick("Shelf")
        Key(Keys.Delete)
        Assert.Equal("Price=10,Tax=2|", Shown("Store"))
    End Sub

    <Fact>
    Public Sub RenameInPlaceKeepsAttributeNamesUnique()
        main.MMTreeViewAttributes.PerformClick()
        Rename("Price", "tax")
        Assert.Contains(Dialogs, Function(d) d.Contains("Duplicate name: tax"))
        Rename("Price", "")
        Assert.Equal("ATT1=10,Tax=2|Shelf", Shown("Store"))
    End Sub

    ' The drag data is what the tree's ItemDrag puts on; the drop is handled on a timer.
    <Fact>
    Public Sub DragAndDropMovesTheItem()
        Dim t As TreeViewWithControls = main.TreeViewDataView
        Dim data As New DataObject
        data.SetData("KMObjectList", GetType(TreeViewWithControls).GetMethod("GetSelectedItems", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {Find(t.Nodes, "Shelf")}))
        data.SetData(Find(t.Nodes, "Shelf"))
        Dim target As TreeNode = Find(t.Nodes, "Stock")
        Dim at As Drawing.Point = t.PointToScreen(New Drawing.Point(target.Bounds.X + 5, target.Bounds.Y + 3))
        Dim e As New DragEventArgs(data, 1, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragOver", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {e})
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {e})
        Dim start As Integer = Environment.TickCount
        While Ent("Store").SubEntityList.Length > 0 AndAlso Environment.TickCount - start < 3000
            Application.DoEvents()
        End While
        Assert.Equal("Count=5,Code=X1|Shelf", Shown("Stock"))
        Assert.Equal("Shelf", t.SelectedNode.Text)
    End Sub

    ' A refused numeric name leaves the attribute as it was; the Add dialog adds nothing.
    <Fact>
    Public Sub ItemDialogRefusesNumericAttributeNames()
        main.MMTreeViewAttributes.PerformClick()
        Pick("Count")
        Answer = Fill("42", "9")
        Click(main.MMEditItem)
        Pick("Stock")
        Answer = Fill("123", "1")
        Click(main.MMInsertAttribute)
        Assert.Equal(2, Dialogs.Where(Function(d) d.Contains("cannot be a number only")).Count())
        Assert.Equal("Count=5,Code=X1|", Shown("Stock"))
    End Sub

    ' Three lines pasted on two selected rows of the Variables panel: asked of, the rows that fit
    ' take the text.
    <Fact>
    Public Sub PasteOfMoreRowsThanLeftAsksAndFillsTheRowsThatFit()
        Click(main.MMViewGlobalVars)
        Click(main.MMTreeViewGlobals)
        Answer = Function(f) DialogResult.OK
        For i As Integer = 1 To 2
            main.TreeViewDataViewGlobals.SelectedNode = main.TreeViewDataViewGlobals.Nodes(0)
            Click(main.MMInsertGlobalReference)
        Next
        Dim g As pnlGrid = frmPKMMain.frmGlobal
        ClickRow(g, 1)
        g.flexGrid.Select(1, 0)
        g.flexGrid.RowSel = 2
        g.flexGrid.ColSel = g.flexGrid.Cols.Count - 1
        Clipboard.SetText("a" & vbCrLf & "b" & vbCrLf & "c")
        Click(main.MMPaste)
        Assert.Contains(Dialogs, Function(d) d.Contains(TextCust.GetMessageText("KMW0004")))
        Assert.Equal("b", CStr(g.flexGrid(2, 1)))
    End Sub

    ' Under Mono an empty clipboard has no data object at all.
    <Fact>
    Public Sub PasteWithAnEmptyClipboardChangesNothing()
        Clipboard.Clear()
        Pick("Stock")
        Click(main.MMPaste)
        Assert.Equal("Count=5,Code=X1|", Shown("Stock"))
        Assert.Empty(Dialogs.Where(Function(d) d.Contains("Exception")))
    End Sub

End Class

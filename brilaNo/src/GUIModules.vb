' Keeps the main window's docked grid forms, headers and status bar in step with the shared
' current-item state: CurrentEntity, CurrentAttribute, CurrentVariable, CurrentItem and
' CurrentGridType. It also builds reports and moves data through the clipboard. A tree selection
' passes through UpdateAfterTreeNodeSelect, which clears dependent selections, empties the
' derivation grid and has each open attribute, comment, reference-file and local form redisplay.
' The Update*Header routines turn the current item type and the grids' row counts into header text
' and into the enable flags and emptyItems text on the main form. generateReport transforms the
' model's XML with an embedded XSLT stylesheet into an HTML file or a Word document, and
' formatSection and formatFooter finish the Word case. Copies are packed into an HTML clipboard
' block whose <xbody> part carries each object's XML, and pastes read it back through
' GetXMLFromDataObject and GetFromDataObject, falling back to file drops or plain text.
Imports fBase = System.Windows.Forms
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports ElbeVik
Imports brilaNo.frmPKMMain

Module GUIModules
    ''' <summary>
    ''' True only while RemoveAllRows is removing grid rows. It is set before the first removal and
    ''' cleared after the last, so code reacting to grid changes in between can read it.
    ''' </summary>
    Public RemoveFlag As Boolean
    ''' <summary>
    ''' Starts True. WarnOf checks it: when True the selected data-view node is repainted and a
    ''' message box is shown; when False a warning is only a beep.
    ''' </summary>
    Public DebugFlag As Boolean = True
    Public PopSearch As Boolean = False
    Public DropErrorFlag As Boolean = False
    ''' <summary>
    ''' Set True by UpdateAfterTreeNodeSelect just before it clears and redraws the docked forms,
    ''' and set back to False when they are done. updateSubordinatesForEntitity also resets it to
    ''' False at its end.
    ''' </summary>
    Public TreeClick As Boolean

    ''' <summary>
    ''' Shell API used by findWebBrowser. It writes the path of the program registered for lpFile's
    ''' type into lpResult, so the caller must pass a string already long enough to receive it;
    ''' findWebBrowser passes 255 spaces.
    ''' </summary>
    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long

#Region "                 M A I N    D E V E L O P M E N T   S U B R O U T I N E S"

    ''' <summary>
    ''' Chooses the title-bar icon from frmPKMMain.AppType. For an AppType that matches neither
    ''' case, the form keeps its current icon.
    ''' </summary>
    Public Sub SetFormIcon(ByVal tForm As System.Windows.Forms.Form)
        Select Case frmPKMMain.AppType
            Case ApplicationType.brilaNo
                tForm.Icon = My.Resources.episTree
            Case ApplicationType.evmeTra
                tForm.Icon = My.Resources.episTreeU
        End Select
    End Sub


    ''' <summary>
    ''' Beeps in every case; everything else depends on DebugFlag. With the flag on, the selected
    ''' node of the current data-view tree, when there is one, is painted in the system highlight
    ''' colours before the message box appears. Those colours are not restored afterwards.
    ''' </summary>
    Public Sub WarnOf(ByVal Msg As String)
        Beep()
        If DebugFlag Then
            If frmPKMMain.CurrentTreeDV IsNot Nothing Then
                If frmPKMMain.CurrentTreeDV.SelectedNode IsNot Nothing Then
                    frmPKMMain.CurrentTreeDV.SelectedNode.BackColor = System.Drawing.SystemColors.Highlight
                    frmPKMMain.CurrentTreeDV.SelectedNode.ForeColor = System.Drawing.SystemColors.Window
                End If
            End If
            MsgBox(Msg, , "KM Developer Debug Message")
        End If
    End Sub
    ''' <summary>
    ''' Returns True at the first element of p that equals s under the = operator, so the comparison
    ''' follows the file's Option Compare setting. With no values passed, UBound(p) is -1, the loop
    ''' body never runs and the result is False.
    ''' </summary>
    Public Function IsInList(ByVal s As String, ByVal ParamArray p() As String) As Boolean
        Dim i As Integer
        For i = 0 To UBound(p)
            If p(i) = s Then
                IsInList = True
                Exit Function
            End If
        Next
        IsInList = False
    End Function
    ''' <summary>
    ''' Tells whether node A's model object is an ancestor of node B's, by climbing from B's parent
    ''' toward the root and comparing each ancestor's kmObject.UID with A's. B itself is never
    ''' compared, so passing the same node twice gives False. Example: with A at the root and B two
    ''' levels below it, the first step checks B's parent and the second reaches A, giving True.
    ''' </summary>
    Public Function InSameBranch(ByVal tNodeA As System.Windows.Forms.TreeNode, ByVal tNodeB As System.Windows.Forms.TreeNode) As Boolean
        Dim tA As System.Windows.Forms.TreeNode, tB As System.Windows.Forms.TreeNode
        Dim tagA As nTag = (CType(tNodeA.Tag, nTag))
        Dim tagB As nTag = (CType(tNodeB.Tag, nTag))
        Dim bfound As Boolean

        ' Both objects must have the runtime type name KMEntity; anything else returns False
        ' before the walk starts. TypeName gives the exact class name, so a subclass would not
        ' pass this test.
        If TypeName(tagA.kmObject) = "KMEntity" And TypeName(tagB.kmObject) = "KMEntity" Then
            Try
                bfound = False
                ' When B is at the top level its Parent is Nothing, so reading Tag on it throws
                ' and the Catch turns that into False. The same happens when an ancestor's tag is
                ' not an nTag.
                tB = tNodeB.Parent
                Do
                    tA = tB
                    tagB = CType(tA.Tag, nTag)
                    ' tagB is reused here for the ancestor's tag, so after the first pass it no
                    ' longer refers to node B.
                    If tagB.kmObject.UID = tagA.kmObject.UID Then
                        InSameBranch = True
                        Exit Do
                    End If
                    tB = tB.Parent
                    If tB Is Nothing Then
                        InSameBranch = False
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                InSameBranch = False
            End Try
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds the new node under the selected node, or at the top level when nothing is selected, and
    ''' expands that parent so the node can be seen. It then selects the new node, so a second call
    ''' adds its node beneath the first one rather than beside it.
    ''' </summary>
    Public Function AddTreeviewNode(ByVal Tview As TreeView, ByVal NodeName As String) As TreeNode
        If Tview.SelectedNode Is Nothing Then
            AddTreeviewNode = Tview.Nodes.Add(NodeName)
        Else
            AddTreeviewNode = Tview.SelectedNode.Nodes.Add(NodeName)
            If Not Tview.SelectedNode.IsExpanded Then
                Tview.SelectedNode.Expand()
            End If
        End If
        Tview.SelectedNode = CType(AddTreeviewNode, TreeNode)
    End Function
    ''' <summary>
    ''' Empties the tree and clears the shared current entity, attribute, derivation and derivation
    ''' expression. Setting CurrentItem to None makes the Update*Header routines fall back to their
    ''' no-selection text on their next call.
    ''' </summary>
    Public Sub InitializePKM(ByVal Tview As System.Windows.Forms.TreeView)
        Tview.Nodes.Clear()
        CurrentEntity = Nothing
        CurrentAttribute = Nothing
        CurrentDerivation = Nothing
        CurrentDExpression = Nothing
        CurrentItem = ItemType.None
    End Sub
    ''' <summary>
    ''' Returns the text after the last backslash (or slash, as Mono writes paths), or the whole path when there is none. InStrRev is
    ''' 1-based, which makes p the zero-based start of the name: "C:\a\b.txt" gives p = 5 and
    ''' "b.txt".
    ''' </summary>
    Public Function getFileName(ByVal Path As String) As String
        Dim p As Integer
        If Path = "" Then
            getFileName = ""
            Exit Function
        End If
        Try
            ' Forward slashes become backslashes only for this search. The substring is then taken
            ' from the unchanged Path, which works because each replacement is one character for
            ' one, so every position matches.
            p = InStrRev(Path.Replace("/", "\"), "\", , CompareMethod.Text)
            getFileName = Path.Substring(p, Len(Path) - p)
        Catch ex As Exception
            getFileName = Path
        End Try
    End Function
    ''' <summary>
    ''' Removes the file name, leaving the folder with its trailing backslash: "C:\a\b.txt" gives
    ''' "C:\a\". A path with no file name, such as an empty one, comes back as it is.
    ''' </summary>
    Public Function getPath(ByVal fullPath As String) As String
        Dim fname As String
        fname = getFileName(fullPath)
        ' An empty name means the path is empty or ends in a separator, as in "C:\a\". Returning
        ' here also keeps an empty search string away from String.Replace, which throws
        ' ArgumentException for one.
        If fname = "" Then Return fullPath
        getPath = fullPath.Replace(fname, "")
    End Function
    ''' <summary>
    ''' Rebuilds all four panels from the shared selection: panel 0 for the entity or a variable
    ''' standing in for it, panel 1 for the attribute, panel 2 for a variable under an attribute and
    ''' panel 3 for the derivation row. Each panel is first given a fixed width of 225 with autosize
    ''' off and empty text, so a panel that no later branch writes to stays blank. Labels come from
    ''' TextCust, and a label of length zero means no name is added for that panel.
    ''' </summary>
    Public Sub UpdateStatusBar(ByVal frm As frmPKMMain)
        ' Updates current status of PKM: entity, attribute, derivation
        ' and variable items
        If frm Is Nothing Then
            Exit Sub
        End If
        Dim sbar As String = ""

        ' Inititalize status bar items
        frm.StatusBar1.Panels(0).Width = 225
        frm.StatusBar1.Panels(0).AutoSize = StatusBarPanelAutoSize.None
        frm.StatusBar1.Panels(0).Text = ""
        sbar = ""
        frm.StatusBar1.Panels(1).Width = 225
        frm.StatusBar1.Panels(1).AutoSize = StatusBarPanelAutoSize.None
        frm.StatusBar1.Panels(1).Text = ""
        sbar = ""
        frm.StatusBar1.Panels(2).Width = 225
        frm.StatusBar1.Panels(2).AutoSize = StatusBarPanelAutoSize.None
        frm.StatusBar1.Panels(2).Text = ""
        sbar = ""
        frm.StatusBar1.Panels(3).Width = 225
        frm.StatusBar1.Panels(3).AutoSize = StatusBarPanelAutoSize.None
        frm.StatusBar1.Panels(3).Text = ""

        ' Entity, but status depends on whether variable browse grid is active
        If CurrentEntity IsNot Nothing Then
            ' With neither a current nor a saved variable, the entity name goes in panel 0.
            ' Otherwise the current variable, or failing that the saved one, decides: a UID
            ' beginning with "G" puts that variable's name in panel 0 under the variable label,
            ' and any other UID keeps the entity name there.
            If (CurrentVariable Is Nothing) And (CurrentVariableSaved Is Nothing) Then
                Dim sEntity As String = TextCust.GetControlText("statusBar.Entity.Text")
                If sEntity.Length > 0 Then
                    sbar = sEntity + CurrentEntity.Name
                End If
                frm.StatusBar1.Panels(0).Text = sbar
            ElseIf CurrentVariable IsNot Nothing Then
                If CurrentVariable.UID.StartsWith("G") Then
                    Dim sVariable As String = TextCust.GetControlText("statusBar.Variable.Text")
                    If sVariable.Length > 0 Then
                        sbar = sVariable + CurrentVariable.name
                    End If
                    frm.StatusBar1.Panels(0).Text = sbar
                Else
                    Dim sEntity As String = TextCust.GetControlText("statusBar.Entity.Text")
                    If sEntity.Length > 0 Then
                        sbar = sEntity + CurrentEntity.Name
                    End If
                    frm.StatusBar1.Panels(0).Text = sbar
                End If
            ElseIf CurrentVariableSaved IsNot Nothing Then
                If CurrentVariableSaved.UID.StartsWith("G") Then
                    Dim sVariable As String = TextCust.GetControlText("statusBar.Variable.Text")
                    If sVariable.Length > 0 Then
                        sbar = sVariable + CurrentVariableSaved.name
                    End If
                    frm.StatusBar1.Panels(0).Text = sbar
                Else
                    Dim sEntity As String = TextCust.GetControlText("statusBar.Entity.Text")
                    If sEntity.Length > 0 Then
                        sbar = sEntity + CurrentEntity.Name
                    End If
                    frm.StatusBar1.Panels(0).Text = sbar
                End If
            End If
        Else
            ' Without a current entity, a current variable still fills panel 0, with the fixed
            ' text "Global Variables" instead of a TextCust label. A saved variable on its own
            ' does not fill it.
            If CurrentVariable IsNot Nothing Then
                sbar = "Global Variables"
                frm.StatusBar1.Panels(0).Text = sbar
            End If
        End If
        ' Attribute
        If CurrentAttribute IsNot Nothing Then
            ' Same three-way choice as above, for panel 1. A "G" variable leaves the attribute
            ' panel empty. Any other current or saved variable shows the attribute in panel 1 and
            ' the variable name in panel 2, so panel 2 is filled only on this path.
            If (CurrentVariable Is Nothing) And (CurrentVariableSaved Is Nothing) Then
                Dim sAttribute As String = TextCust.GetControlText("statusBar.Attribute.Text")
                If sAttribute.Length > 0 Then
                    sbar = sAttribute + CurrentAttribute.Name
                End If
                frm.StatusBar1.Panels(1).Text = sbar
            ElseIf CurrentVariable IsNot Nothing Then
                If CurrentVariable.UID.StartsWith("G") Then
                    sbar = ""
                    frm.StatusBar1.Panels(1).Text = sbar
                Else
                    Dim sAttribute As String = TextCust.GetControlText("statusBar.Attribute.Text")
                    If sAttribute.Length > 0 Then
                        sbar = sAttribute + CurrentAttribute.Name
                    End If
                    frm.StatusBar1.Panels(1).Text = sbar
                    sAttribute = TextCust.GetControlText("statusBar.Variable.Text")
                    If sAttribute.Length > 0 Then
                        sbar = sAttribute + CurrentVariable.name
                    End If
                    frm.StatusBar1.Panels(2).Text = sbar
                End If
            ElseIf CurrentVariableSaved IsNot Nothing Then
                If CurrentVariableSaved.UID.StartsWith("G") Then
                    sbar = ""
                    frm.StatusBar1.Panels(1).Text = sbar
                Else
                    Dim sAttribute As String = TextCust.GetControlText("statusBar.Attribute.Text")
                    If sAttribute.Length > 0 Then
                        sbar = sAttribute + CurrentAttribute.Name
                    End If
                    frm.StatusBar1.Panels(1).Text = sbar
                    sAttribute = TextCust.GetControlText("statusBar.Variable.Text")
                    If sAttribute.Length > 0 Then
                        sbar = sAttribute + CurrentVariableSaved.name
                    End If
                    frm.StatusBar1.Panels(2).Text = sbar
                End If
            End If
        Else
            sbar = ""
            frm.StatusBar1.Panels(1).Text = sbar
        End If
        ' Derivation
        If CurrentDExpression IsNot Nothing Then
            ' Panel 3 shows the derivation grid's current row number, not a name.
            ' frmPKMMain.frmDerivation is read here without a null check, so it must exist
            ' whenever CurrentDExpression is set.
            Dim sDerivation As String = TextCust.GetControlText("statusBar.Derivation.Text")
            If sDerivation.Length > 0 Then
                sbar = sDerivation + CStr(frmPKMMain.frmDerivation.flexGrid.Row)
            End If
            frm.StatusBar1.Panels(3).Text = sbar
        End If
    End Sub
    ''' <summary>
    ''' Removes every row except row 0. The count is read once and each pass removes the row now at
    ''' index 1, so the loop runs Rows.Count - 1 times. Example: 4 rows give 3 passes and leave only
    ''' row 0; a grid with 1 row or none is left untouched.
    ''' </summary>
    Public Sub RemoveAllRows(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim nRowCount As Integer
        Dim i As Integer
        Dim msg As String
        Dim ex As Exception

        RemoveFlag = True
        nRowCount = fg.Rows.Count
        If nRowCount > 1 Then
            For i = 1 To nRowCount - 1
                Try
                    ' Each pass selects cell (1, 1) and then removes row 1. An exception on one
                    ' pass is caught and its message kept only in msg, and the loop continues. One
                    ' failed removal therefore neither stops the others nor leaves RemoveFlag
                    ' raised.
                    fg.Select(1, 1)
                    fg.RemoveItem(1)
                Catch ex
                    msg = ex.Message
                End Try
            Next
        End If
        RemoveFlag = False
    End Sub
    ''' <summary>
    ''' Clears the attribute, derivation and variable selections and has the attribute, comment and
    ''' reference-file forms redisplay from that cleared state. It also empties the derivation and
    ''' local-variable grids. The main form's inUpdateAfterTreeNodeSelectFlag is held True for the
    ''' whole sequence and cleared at the end, as UpdateAfterTreeNodeSelect does.
    ''' </summary>
    Public Sub updateSubordinatesForEntitity()
        ' Update children if parent has changed
        frmPKMMain.MainForm.inUpdateAfterTreeNodeSelectFlag = True

        CurrentAttribute = Nothing
        CurrentDerivation = Nothing
        CurrentVariable = Nothing
        If frmPKMMain.frmAtt IsNot Nothing Then
            frmPKMMain.frmAtt.DisplayPKMData()
        End If
        If frmPKMMain.frmDerivation IsNot Nothing Then
            ' Controls(0) is cast straight to C1FlexGrid. On the derivation form, and on the
            ' local-variable form below, the grid must therefore be the first control in the
            ' Controls collection, or the cast throws.
            RemoveAllRows(CType(frmPKMMain.frmDerivation.Controls(0), C1FlexGrid))
        End If
        If frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.DisplayPKMData()
        End If
        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.DisplayPKMData()
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            RemoveAllRows(CType(frmPKMMain.frmLocal.Controls(0), C1FlexGrid))
        End If
        TreeClick = False
        frmPKMMain.MainForm.inUpdateAfterTreeNodeSelectFlag = False

    End Sub
    ''' <summary>
    ''' Does nothing while panels are loading. Otherwise it copies the selected node into
    ''' CurrentEntity when needed, and stops there while entities are being moved. In the remaining
    ''' case it clears the derivation-expression, variable, attribute and derivation selections,
    ''' then redraws each docked form that exists. Order matters: CurrentAttribute is set to Nothing
    ''' before frmAtt.DisplayPKMData runs, so the highlight test right after that call succeeds only
    ''' if the redisplay chose an attribute.
    ''' </summary>
    Public Sub UpdateAfterTreeNodeSelect(ByVal tView As System.Windows.Forms.TreeView, ByVal tNode As System.Windows.Forms.TreeNode)
        ' Actions to implement if an attribute, or attributes with queries
        ' exist under the current entity

        If frmPKMMain.MainForm.loadingPanels Then
            Exit Sub
        End If

        If ((CurrentEntity Is Nothing) Or (frmPKMMain.MainForm.isDataView = False)) AndAlso frmPKMMain.MainForm.CurrentTree.SelectedNode IsNot Nothing Then
            ' The selected node's tag is cast to KMEntity, so in this case the tag must hold the
            ' entity itself. With no selected node the entity is left to the node check below.
            CurrentEntity = CType(frmPKMMain.MainForm.CurrentTree.SelectedNode.Tag, KMEntity)
        End If

        ' While entities are being moved, the routine ends here. CurrentEntity has already been
        ' updated, but no selection has been cleared and no grid redrawn.
        If frmPKMMain.MainForm.isMovingEntities Then
            Exit Sub
        End If

        ' The expression and variable selections are cleared before the null-node test, so they
        ' are dropped even when no node is given.
        CurrentDExpression = Nothing
        CurrentVariable = Nothing

        ' Discard current selections
        frmPKMMain.MainForm.inUpdateAfterTreeNodeSelectFlag = True
        ' A null node clears the entity, attribute and derivation selections and returns without
        ' redrawing any form.
        If tNode Is Nothing Then
            CurrentEntity = Nothing
            CurrentAttribute = Nothing
            CurrentDerivation = Nothing
            Exit Sub
        End If
        TreeClick = True
        CurrentAttribute = Nothing
        CurrentDerivation = Nothing
        frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
        If frmPKMMain.frmDerivation IsNot Nothing Then
            RemoveAllRows(CType(frmPKMMain.frmDerivation.Controls(0), C1FlexGrid))
        End If
        If frmPKMMain.frmAtt IsNot Nothing Then
            frmPKMMain.frmAtt.DisplayPKMData()
            ' Row 0 is left out as the header row. And, unlike AndAlso, evaluates both sides, so
            ' frmAtt.flexGrid is read even when no attribute is current; that grid must exist
            ' whenever frmAtt does.
            If (CurrentAttribute IsNot Nothing) And (frmPKMMain.frmAtt.flexGrid.Row > 0) Then
                frmPKMMain.frmAtt.flexGrid.Rows(frmPKMMain.frmAtt.flexGrid.Row).Style = frmPKMMain.frmAtt.flexGrid.Styles.Highlight
            End If
        End If
        If frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.DisplayPKMData()
        End If
        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.DisplayPKMData()
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            frmPKMMain.frmLocal.DisplayPKMData()
        End If
        TreeClick = False
        frmPKMMain.MainForm.inUpdateAfterTreeNodeSelectFlag = False
    End Sub
    ''' <summary>
    ''' Takes a docked form out of its host panel. frm is typed Object, so Parent, HorizontalScroll
    ''' and Controls are bound at run time and frm must expose them. The host panel's saved layout
    ''' entry is then cleared through ClearPanelContentsProp, except for pnlBottomMid and
    ''' pnlTopRightMid.
    ''' </summary>
    Public Sub CloseDockedForms(ByVal frm As Object)
        ' A form with no parent gives Nothing here and the routine returns. A parent of any type
        ' other than Panel makes CType throw.
        Dim tPanel As Panel = CType(frm.Parent, Panel)
        If tPanel Is Nothing Then
            Exit Sub
        Else
            ' Mono leaves a fill-docked auto-scroll form's hidden scroll bar at -1..-1, and taking the
            ' form out of its panel then throws when the bar is set back to 0; a range up to 0 holds it.
            frm.HorizontalScroll.Maximum = 0
            frm.Parent.Controls.Remove(frm)

            ' The name tested belongs to the host panel's container. A container named pnlFloat is
            ' disposed; any other one is cast to Panel and laid out again through ResizePanels, so
            ' in that case it must be a Panel.
            If tPanel.Parent.Name = "pnlFloat" Then
                tPanel.Parent.Dispose()
            Else
                frmPKMMain.MainForm.ResizePanels(CType(tPanel.Parent, Panel), False)
            End If
            If (tPanel.Name <> "pnlBottomMid") And (tPanel.Name <> "pnlTopRightMid") Then
                ClearPanelContentsProp(CType(tPanel, Panel))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the derivation header for the current item type and sets isDerivationsDisabled, and
    ''' sometimes emptyItems, on the main form. Row counts for the local and global grids start at
    ''' 2, so a form that is not open counts as having data. Only an open grid holding just its
    ''' header row (Count &lt;= 1) can disable derivations. TextContainer is late-bound: any object
    ''' with a settable Text property works, and Nothing makes the routine return at once.
    ''' </summary>
    Public Sub UpdateDerivationHeader(ByVal TextContainer As Object)
        '////////////////////////////////////////////////////////////////////////////////
        '// Purpose: Update grid header depending on the mode that determines the first
        '//          column icon symbol only. TextCust.GUI IDE pending for later
        '//          versions.
        '//////////////////////////////////////////////////////////////////////

        Dim sText As String
        Dim sTemp As String

        Dim nGRow As Integer
        Dim nLRow As Integer

        If TextContainer Is Nothing Then Exit Sub
        Dim curTypNoneDerivationHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypNone.Derivation.Text") 'No item is selected from the tree!
        Dim curTypEntDerivationHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypEnt.Derivation.Text") '"Entity: "
        Dim curTypAttDerivationHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypAtt.Derivation.Text") '"Attribute: "
        Dim curTypDerivDerivationHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypDeriv.Derivation.Text") '"Derivation Exp"
        Dim curTypVarDerivationHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypVar.Derivation.Text") '"Variable: "

        nGRow = 2
        nLRow = 2
        If frmPKMMain.frmLocal IsNot Nothing Then
            nLRow = frmPKMMain.frmLocal.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmGlobal IsNot Nothing Then
            nGRow = frmPKMMain.frmGlobal.flexGrid.Rows.Count
        End If

        Select Case CurrentItem
            Case ItemType.None
                TextContainer.Text = curTypNoneDerivationHeaderText
            Case ItemType.Entity
                ' For an entity, derivations are disabled only when the global grid is current and
                ' has no rows beyond its header; emptyItems then names the missing parent global
                ' variable. In every other grid state derivations are enabled.
                If CurrentGridType = KMGridType.KMGlobalGrid And nGRow <= 1 Then
                    frmPKMMain.MainForm.isDerivationsDisabled = True
                    If CurrentGridType = KMGridType.KMGlobalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent global variable"
                    End If
                Else
                    frmPKMMain.MainForm.isDerivationsDisabled = False
                End If
                TextContainer.Text = curTypEntDerivationHeaderText
            ' With no current variable, this case leaves both the header text and
            ' isDerivationsDisabled as they were.
            Case ItemType.Variable
                If CurrentVariable IsNot Nothing Then
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypVarDerivationHeaderText + CurrentVariable.name
                        ' The header is shortened to fit the derivation form. nLength =
                        ' CInt((Width - 8) / 6), and the text loses one character at a time until
                        ' it is no longer than that; "..." is added when anything was cut.
                        ' Example: Width 200 gives 32, so a 40-character header becomes its first
                        ' 32 characters plus "...", 35 in all. When nLength comes out 0 or less,
                        ' nothing is cut.
                        Dim nLength As Integer = CInt((frmPKMMain.frmDerivation.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypVarDerivationHeaderText + CurrentVariable.name
                    End If
                End If
            Case ItemType.Attribute
                ' The attribute name is shown when an attribute is current and either the local
                ' grid is not current or it has rows beyond its header. Otherwise derivations are
                ' disabled, emptyItems names a missing parent local variable if the local grid is
                ' current, and the no-selection text is shown. Item types with no case here, such
                ' as AttributeDerivation, leave the header unchanged.
                If (CurrentAttribute IsNot Nothing) And (CurrentGridType <> KMGridType.KMLocalGrid Or nLRow > 1) Then
                    frmPKMMain.MainForm.isDerivationsDisabled = False
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypAttDerivationHeaderText + CurrentAttribute.Name
                        Dim nLength As Integer = CInt((frmPKMMain.frmDerivation.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypAttDerivationHeaderText + CurrentAttribute.Name
                    End If
                Else
                    frmPKMMain.MainForm.isDerivationsDisabled = True
                    If CurrentGridType = KMGridType.KMLocalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent local variable"
                    End If
                    TextContainer.Text = curTypNoneDerivationHeaderText
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Comments-panel counterpart of UpdateDerivationHeader. It reads row counts from the
    ''' attribute, derivation, local and global grids, using 2 for a form that is not open, and
    ''' writes the header for the current item type. It also sets isCommentsRefFilesDisabled on the
    ''' main form. When the header falls back to the no-selection text, emptyItems names the kind of
    ''' parent that has no rows.
    ''' </summary>
    Public Sub UpdateCommentsHeader(ByVal TextContainer As Object)
        ' Modified to be compatible with TextCust.GUI
        ' modified to add change indicator

        Dim sText As String
        Dim sTemp As String
        Dim nARow As Integer
        Dim nGRow As Integer
        Dim nLRow As Integer
        Dim nDRow As Integer

        If TextContainer Is Nothing Then Exit Sub
        Dim curTypNoneCommentsHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypNone.Comment.Text") 'No item is selected from the tree!
        Dim curTypEntCommentsHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypEnt.Comment.Text") '"Entity comments: "
        Dim curTypAttCommentsHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypAtt.Comment.Text") '"Attribute comments: "
        Dim curTypDerivCommentsHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypDeriv.Comment.Text") '"Derivation Exp comments: "
        Dim curTypVarCommentsHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypVar.Comment.Text") 'Variable comments: 


        nARow = 2
        nDRow = 2
        nLRow = 2
        nGRow = 2
        If frmPKMMain.frmAtt IsNot Nothing Then
            nARow = frmPKMMain.frmAtt.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmDerivation IsNot Nothing Then
            nDRow = frmPKMMain.frmDerivation.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            nLRow = frmPKMMain.frmLocal.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmGlobal IsNot Nothing Then
            nGRow = frmPKMMain.frmGlobal.flexGrid.Rows.Count
        End If

        Select Case CurrentItem
            Case ItemType.None
                TextContainer.Text = curTypNoneCommentsHeaderText
            Case ItemType.Entity
                ' And and Or here are the non-short-circuit operators, and And binds tighter than
                ' Or. The middle test therefore reads not ((attribute grid current and empty) or
                ' (derivation grid current and empty)). The entity name is shown only if that
                ' holds, the global grid is not current and empty, and the tree is not the globals
                ' tree.
                If (CurrentEntity IsNot Nothing) And Not (CurrentGridType = KMGridType.KMAttGrid And nARow <= 1 Or CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMGlobalGrid And nGRow <= 1) And Not frmPKMMain.MainForm.isGlobalsTree Then
                    If frmPKMMain.frmComments IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypEntCommentsHeaderText + CurrentEntity.Name
                        Dim nLength As Integer = CInt((frmPKMMain.frmComments.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypEntCommentsHeaderText + CurrentEntity.Name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneCommentsHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent global variable"
                    ElseIf CurrentGridType = KMGridType.KMAttGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent attribute"
                    End If
                End If
            Case ItemType.Variable
                ' A variable header needs a current variable, and neither the derivation grid nor
                ' the global grid may be current with only its header row. Shortening works as in
                ' the entity case, using the comments form's width.
                If (CurrentVariable IsNot Nothing) And Not (CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMGlobalGrid And nGRow <= 1) Then
                    If frmPKMMain.frmComments IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypVarCommentsHeaderText + CurrentVariable.name
                        Dim nLength As Integer = CInt((frmPKMMain.frmComments.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypVarCommentsHeaderText + CurrentVariable.name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneCommentsHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent global variable"
                    End If
                End If
            Case ItemType.Attribute
                ' An attribute header is refused when the current derivation grid or the current
                ' local grid has no rows beyond its header. emptyItems then names which of those
                ' two parents is missing.
                If (CurrentAttribute IsNot Nothing) And Not (CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMLocalGrid And nLRow <= 1) Then
                    If frmPKMMain.frmComments IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypAttCommentsHeaderText + CurrentAttribute.Name
                        Dim nLength As Integer = CInt((frmPKMMain.frmComments.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypAttCommentsHeaderText + CurrentAttribute.Name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneCommentsHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent local variable"
                    End If
                End If
            Case ItemType.AttributeDerivation
                ' A derivation expression is shown by the derivation grid's current row number,
                ' not shortened. isCommentsRefFilesDisabled is not changed in this case.
                If frmPKMMain.frmDerivation IsNot Nothing Then
                    If frmPKMMain.frmDerivation.flexGrid IsNot Nothing Then
                        ' Get row from derivation grid
                        TextContainer.Text = curTypDerivCommentsHeaderText + CStr(frmPKMMain.frmDerivation.flexGrid.Row)
                    Else
                        TextContainer.Text = curTypNoneCommentsHeaderText
                    End If
                Else
                    TextContainer.Text = curTypNoneCommentsHeaderText
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Reference-file counterpart of UpdateCommentsHeader, with the same conditions and
    ''' frmRefFile's width for shortening. Both routines write isCommentsRefFilesDisabled and
    ''' emptyItems, so when both run, the later call decides those values.
    ''' </summary>
    Public Sub UpdateRefFileHeader(ByVal TextContainer As Object)
        ' Modified to be compatible with TextCust.GUI
        ' modified to add change indicator

        Dim sText As String
        Dim sTemp As String
        Dim nARow As Integer
        Dim nGRow As Integer
        Dim nLRow As Integer
        Dim nDRow As Integer

        If TextContainer Is Nothing Then Exit Sub
        Dim curTypNoneRefFileHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypNone.RefFile.Text") 'No item is selected from the tree!
        Dim curTypEntRefFileHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypEnt.RefFile.Text") '"Entity reference files: "
        Dim curTypAttRefFileHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypAtt.RefFile.Text") '"Attribute reference files: "
        Dim curTypDerivRefFileHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypDeriv.RefFile.Text") '"Derivation Exp reference files: "
        Dim curTypVarRefFileHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypVar.RefFile.Text") 'Variable reference files: 


        nARow = 2
        nDRow = 2
        nLRow = 2
        nGRow = 2
        If frmPKMMain.frmAtt IsNot Nothing Then
            nARow = frmPKMMain.frmAtt.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmDerivation IsNot Nothing Then
            nDRow = frmPKMMain.frmDerivation.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            nLRow = frmPKMMain.frmLocal.flexGrid.Rows.Count
        End If
        If frmPKMMain.frmGlobal IsNot Nothing Then
            nGRow = frmPKMMain.frmGlobal.flexGrid.Rows.Count
        End If

        Select Case CurrentItem
            Case ItemType.None
                TextContainer.Text = curTypNoneRefFileHeaderText
            Case ItemType.Entity
                If (CurrentEntity IsNot Nothing) And Not (CurrentGridType = KMGridType.KMAttGrid And nARow <= 1 Or CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMGlobalGrid And nGRow <= 1) And Not frmPKMMain.MainForm.isGlobalsTree Then
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypEntRefFileHeaderText + CurrentEntity.Name
                        Dim nLength As Integer = CInt((frmPKMMain.frmRefFile.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypEntRefFileHeaderText + CurrentEntity.Name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneRefFileHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent global variable"
                    ElseIf CurrentGridType = KMGridType.KMAttGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent attribute"
                    End If
                End If
            Case ItemType.Variable
                If (CurrentVariable IsNot Nothing) And Not (CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMGlobalGrid And nGRow <= 1) Then
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypVarRefFileHeaderText + CurrentVariable.name
                        Dim nLength As Integer = CInt((frmPKMMain.frmRefFile.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypVarRefFileHeaderText + CurrentVariable.name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneRefFileHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMGlobalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent global variable"
                    End If
                End If
            Case ItemType.Attribute
                If (CurrentAttribute IsNot Nothing) And Not (CurrentGridType = KMGridType.KMDerivationGrid And nDRow <= 1) And Not (CurrentGridType = KMGridType.KMLocalGrid And nLRow <= 1) Then
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        Dim displayExtended As Boolean = False
                        sTemp = curTypAttRefFileHeaderText + CurrentAttribute.Name
                        Dim nLength As Integer = CInt((frmPKMMain.frmRefFile.Width - 8) / 6)
                        While sTemp.Length > nLength And nLength > 0
                            sTemp = sTemp.Substring(0, sTemp.Length - 1)
                            displayExtended = True
                        End While
                        If displayExtended Then
                            sTemp = sTemp + "..."
                        End If
                        TextContainer.Text = sTemp
                    Else
                        TextContainer.Text = curTypAttRefFileHeaderText + CurrentAttribute.Name
                    End If
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = False
                Else
                    TextContainer.Text = curTypNoneRefFileHeaderText
                    frmPKMMain.MainForm.isCommentsRefFilesDisabled = True
                    If CurrentGridType = KMGridType.KMDerivationGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent derivation expression"
                    ElseIf CurrentGridType = KMGridType.KMLocalGrid Then
                        frmPKMMain.MainForm.emptyItems = "parent local variable"
                    End If
                End If
            Case ItemType.AttributeDerivation
                If frmPKMMain.frmDerivation IsNot Nothing Then
                    If frmPKMMain.frmDerivation.flexGrid IsNot Nothing Then
                        ' Get row from derivation grid
                        TextContainer.Text = curTypDerivRefFileHeaderText + CStr(frmPKMMain.frmDerivation.flexGrid.Row)
                    Else
                        TextContainer.Text = curTypNoneRefFileHeaderText
                    End If
                Else
                    TextContainer.Text = curTypNoneRefFileHeaderText
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The local-variable header depends only on whether an attribute is current, not on
    ''' CurrentItem or on any grid's row count. Without an attribute it shows the no-selection text.
    ''' </summary>
    Public Sub UpdateLocalHeader(ByVal TextContainer As Object)
        Dim sText As String
        Dim sTemp As String

        If TextContainer Is Nothing Then Exit Sub

        Dim curTypNoneRefLocalHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypNone.LocalVar.Text") 'No item is selected from the tree!
        Dim curTypEntRefLocalHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypEnt.LocalVar.Text")
        Dim curTypAttRefLocalHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypAtt.LocalVar.Text") '"Attribute local variables: "
        Dim curTypDerivRefLocalHeaderText As String = TextCust.GetControlText("pnlGrid.lblHeader.curTypDeriv.LocalVar.Text")


        If CurrentAttribute IsNot Nothing Then
            If frmPKMMain.frmLocal IsNot Nothing Then
                Dim displayExtended As Boolean = False
                sTemp = curTypAttRefLocalHeaderText + CurrentAttribute.Name
                Dim nLength As Integer = CInt((frmPKMMain.frmLocal.Width - 8) / 6)
                While sTemp.Length > nLength And nLength > 0
                    sTemp = sTemp.Substring(0, sTemp.Length - 1)
                    displayExtended = True
                End While
                If displayExtended Then
                    sTemp = sTemp + "..."
                End If
                TextContainer.Text = sTemp
            Else
                TextContainer.Text = curTypAttRefLocalHeaderText + CurrentAttribute.Name
            End If
        Else
            TextContainer.Text = curTypNoneRefLocalHeaderText
        End If
    End Sub
    ''' <summary>
    ''' Blanks the saved layout entry of one docked panel and then saves the user properties. Each
    ''' known panel name maps to a fixed entry, from 119 for pnlTopRightUpper to 124 for
    ''' pnlBottomRight. Without a loaded model nothing happens; an unknown panel name changes no
    ''' entry but still leads to a save.
    ''' </summary>
    Public Sub ClearPanelContentsProp(ByVal panelDock As System.Windows.Forms.Panel)
        If CurrentPKM Is Nothing Then Exit Sub

        Select Case panelDock.Name
            Case "pnlTopRightUpper"
                frmPKMMain.setUserLayoutProperties(119, "")
            Case "pnlTopRightMid"
                frmPKMMain.setUserLayoutProperties(120, "")
            Case "pnlTopRightLower"
                frmPKMMain.setUserLayoutProperties(121, "")
            Case "pnlBottomLeft"
                frmPKMMain.setUserLayoutProperties(122, "")
            Case "pnlBottomMid"
                frmPKMMain.setUserLayoutProperties(123, "")
            Case "pnlBottomRight"
                frmPKMMain.setUserLayoutProperties(124, "")
        End Select
        frmPKMMain.saveUserProperties()
    End Sub
    ''' <summary>
    ''' Builds one report by XSLT. The model's XML string is optionally rewrapped and unescaped, a
    ''' stylesheet from the embedded resources is loaded, and report parameters are chosen from
    ''' CurrentPKM.PropertyList. The transformed text is written to the output file, which is then
    ''' opened by its associated program or in Word; in Word, page sections, headers and a footer
    ''' are added and the document is saved again. The result is False when a combined report has no
    ''' part selected or any step throws, and True otherwise.
    ''' </summary>
    Public Function generateReport(ByVal report As ReportType, ByVal tMainForm As frmPKMMain, ByVal asm As Assembly) As Boolean

        ' Assumes handling of logo, header, and footer information 
        ' has been determined elsewhere

        Dim reportName As String = CurrentPKM.PropertyList(2).Value
        Dim outputFile As String = CurrentPKM.PropertyList(52).Value
        ' Only the folder is checked. If the setting is empty or its folder doesn't exist, the
        ' report goes to a fixed file under My Documents, and that folder is created when needed.
        If Not System.IO.Directory.Exists(getPath(outputFile)) Then
            outputFile = (System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\episTree\Reports\report.html")
            Dim outputDir As String = (System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\episTree\Reports")
            If System.IO.Directory.Exists(outputDir) = False Then
                Dim di As System.IO.DirectoryInfo = (System.IO.Directory.CreateDirectory(outputDir))
            End If
        End If

        ' checkID and checkWord choose the output handling further down. When both are True, file
        ' naming and opening follow checkID, but the name, company and logo parameters are still
        ' left out because checkWord is set.
        Dim checkID As Boolean = CType(CurrentPKM.PropertyList(54).Value, Boolean)
        Dim checkWord As Boolean = CType(CurrentPKM.PropertyList(55).Value, Boolean)

        Try

            ' Get XML data to be sorted and filtered. Need to clean up certain attributes
            ' Modify XML data
            Dim s1 As String = CurrentPKM.xmlString
            ' With checkID the text is rewrapped before the transformation. nLength counts
            ' characters since the last tag start "<" or encoded line break "&amp;#13;". When an
            ' encoded space "&amp;#32;" is met with more than 80 counted, that space becomes an
            ' encoded line break and the count restarts. Example: 85 letters followed by &amp;#32;
            ' turn that escape into &amp;#13;, which the Replace calls below make a real CRLF.
            If checkID Then
                Dim chArr() As Char = s1.ToCharArray
                Dim sReturn As String = "&amp;#32;"
                Dim sNewLine As String = "&amp;#13;"
                Dim nMaxString As Object = 10
                Dim nMaxChar As Object = 80
                Dim nLength As Integer = 0
                Dim nSpace As Integer = 0
                Dim nPrev As Integer = 0
                Dim nCheck As Integer = 0
                Dim i As Integer
                ' The loop stops 9 characters before the end, so the look-ahead up to chArr(i + 8)
                ' stays inside the array.
                For i = 0 To s1.Length - 10
                    If nSpace > 0 Then
                        nSpace -= 1
                    Else
                        ' Every &amp; sequence is treated as a nine-character escape: nSpace skips
                        ' its next 8 characters, and none of them are counted. The tests below
                        ' still run on the escape's first character.
                        If chArr(i) = CType("&", Char) And chArr(i + 1) = CType("a", Char) And chArr(i + 2) = CType("m", Char) And chArr(i + 3) = CType("p", Char) And chArr(i + 4) = CType(";", Char) Then
                            nSpace = 8
                        Else
                            nLength += 1
                        End If

                        If chArr(i) = CType("&", Char) And chArr(i + 1) = CType("a", Char) And chArr(i + 2) = CType("m", Char) And chArr(i + 3) = CType("p", Char) And chArr(i + 4) = CType(";", Char) And chArr(i + 5) = CType("#", Char) And chArr(i + 6) = CType("1", Char) And chArr(i + 7) = CType("3", Char) And chArr(i + 8) = CType(";", Char) Then
                            nLength = 0
                        End If
                        If chArr(i) = CType("<", Char) Then
                            nLength = 0
                        End If

                        If chArr(i) = CType("&", Char) And chArr(i + 1) = CType("a", Char) And chArr(i + 2) = CType("m", Char) And chArr(i + 3) = CType("p", Char) And chArr(i + 4) = CType(";", Char) And chArr(i + 5) = CType("#", Char) And chArr(i + 6) = CType("3", Char) And chArr(i + 7) = CType("2", Char) And chArr(i + 8) = CType(";", Char) Then
                            If nLength > nMaxChar Then
                                nLength = 0
                                ' Both escapes are 9 characters long, so the splice keeps every
                                ' later position the same. chArr, taken before the loop, is never
                                ' refreshed and still lines up with s1 for that reason.
                                s1 = s1.Substring(0, i) + sNewLine + s1.Substring(i + 9)
                            End If
                        End If

                    End If
                Next i

            End If
            ' These replacements run whether or not checkID is set, so every remaining encoded
            ' space, line break or tab reaches the stylesheet as the literal character.
            s1 = s1.Replace("&amp;#32;", " ")
            s1 = s1.Replace("&amp;#13;", vbCrLf)
            s1 = s1.Replace("&amp;#9;", vbTab)

            ' Get XSLT data and modify XSLT data. Assume a special .xsl file created
            Dim rm As New System.Resources.ResourceManager("brilaNo.pkmresources", asm)

            '  Get XSLT data and modify XSLT data. Assume a special .xsl file created
            '  with hard-wired values for XSLT variables. Then temporarily write this
            '  spec .xsl file to disk.
            Dim ostring As String = CType(rm.GetObject("reportsxsl"), String)
            ' Write temp files to disk from within localAppDir folder
            Dim xslpath As String = frmPKMMain.MainForm.localAppDir + "\temp.xsl"
            ' The stylesheet text is written to temp.xsl in localAppDir and loaded from there. The
            ' file is deleted first so FileMode.CreateNew does not fail on a leftover copy;
            ' File.Delete does nothing when the file is missing. It is deleted again as soon as
            ' Load has read it.
            System.IO.File.Delete(xslpath)
            Dim fxsl As New System.IO.FileStream(xslpath, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.ReadWrite)
            Dim w As New System.IO.StreamWriter(fxsl)
            w.Write(ostring.ToString)
            w.Flush()
            w.Close()

            ' Open files to be used for XSLT transformation
            Dim xsl As New System.Xml.Xsl.XslTransform()

            xsl.Load(xslpath)
            System.IO.File.Delete(xslpath)
            ' XPathDocument reads the edited string s1, so the rewrapping and replacements above
            ' are what the stylesheet sees.
            Dim xdoc As New System.Xml.XPath.XPathDocument(New System.IO.StringReader(s1))

            ' Read in user filtering instructions from options and forms
            Dim writing As New System.IO.StringWriter
            ' Each report part is switched on by a parameter with the text "true". Display flags
            ' are added only when their property converts to True, so a part left off passes no
            ' parameter and the stylesheet's own default applies.
            Dim args As New System.Xml.Xsl.XsltArgumentList

            ' Determine specific output type
            Select Case report
                ' Each case adds its part's switch, a title from one property index and flags from
                ' further indices. The same index-to-parameter pairs are repeated in the
                ' SelectedCombination case below, so a change to one belongs in both.
                Case ReportType.EntityTree
                    args.AddParam("doEntityTreeReport", String.Empty, "true")
                    args.AddParam("titleEntity", String.Empty, CurrentPKM.PropertyList(73).Value)
                    If CType(CurrentPKM.PropertyList(74).Value, Boolean) Then
                        args.AddParam("displayPartNumber", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(134).Value, Boolean) Then
                        args.AddParam("displayEntities", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(135).Value, Boolean) Then
                        args.AddParam("displayAttributes", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(136).Value, Boolean) Then
                        args.AddParam("displayLocals", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(137).Value, Boolean) Then
                        args.AddParam("displayGlobals", String.Empty, "true")
                    End If
                Case ReportType.AttributeSummary
                    args.AddParam("doAttributeSummaryReport", String.Empty, "true")
                    args.AddParam("titleAttributes", String.Empty, CurrentPKM.PropertyList(77).Value)
                    If CType(CurrentPKM.PropertyList(78).Value, Boolean) Then
                        args.AddParam("displayParentName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(138).Value, Boolean) Then
                        args.AddParam("displayParentNumber", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(79).Value, Boolean) Then
                        args.AddParam("displayAttributeName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(80).Value, Boolean) Then
                        args.AddParam("displayAttributeValue", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(82).Value, Boolean) Then
                        args.AddParam("displayAttributeRefFile", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(83).Value, Boolean) Then
                        args.AddParam("displayAttributeComment", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(84).Value, Boolean) Then
                        args.AddParam("displayAttributeLocalVar", String.Empty, "true")
                    End If
                Case ReportType.AttributeDerivationSummary
                    args.AddParam("doDerivationSummaryReport", String.Empty, "true")
                    args.AddParam("titleDerivation", String.Empty, CurrentPKM.PropertyList(86).Value)
                    If CType(CurrentPKM.PropertyList(87).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeParentName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(88).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(89).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeValue", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(91).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeRefFiles", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(92).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeComments", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(93).Value, Boolean) Then
                        args.AddParam("displayDerivationAttributeLocalVars", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(94).Value, Boolean) Then
                        args.AddParam("displayDerivationExpNumber", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(95).Value, Boolean) Then
                        args.AddParam("displayDerivationExp", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(96).Value, Boolean) Then
                        args.AddParam("displayDerivationExpRefFiles", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(97).Value, Boolean) Then
                        args.AddParam("displayDerivationExpComments", String.Empty, "true")
                    End If
                Case ReportType.GlobalVariableSummary
                    args.AddParam("doGlobalVariableReport", String.Empty, "true")
                    args.AddParam("titleGlobalVariable", String.Empty, CurrentPKM.PropertyList(99).Value)
                    If CType(CurrentPKM.PropertyList(100).Value, Boolean) Then
                        args.AddParam("displayGlobalName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(101).Value, Boolean) Then
                        args.AddParam("displayGlobalSourceEntity", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(102).Value, Boolean) Then
                        args.AddParam("displayGlobalSourceAttribute", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(103).Value, Boolean) Then
                        args.AddParam("displayGlobalSourceModel", String.Empty, "true")
                    End If
                    ' Add global paramters
                    Dim globalVarPaths As String = GlobalVarsSourcePaths(tMainForm)
                    ' The helpers return comma-terminated strings keyed by reference UID. A result
                    ' of 0 or 1 character is not passed, which leaves the parameter unset when
                    ' there are no global variables.
                    If globalVarPaths.Length > 1 Then
                        args.AddParam("globalVarPaths", String.Empty, globalVarPaths)
                    End If
                    Dim globalVarAttributes As String = GlobalVarsSourceAttributes(tMainForm)
                    If globalVarAttributes.Length > 1 Then
                        args.AddParam("globalVarAttributes", String.Empty, globalVarAttributes)
                    End If
                    Dim globalVarEntities As String = GlobalVarsSourceEntities(tMainForm)
                    If globalVarEntities.Length > 1 Then
                        args.AddParam("globalVarEntities", String.Empty, globalVarEntities)
                    End If
                Case ReportType.LocalVariableSummary
                    args.AddParam("doLocalVariableReport", String.Empty, "true")
                    args.AddParam("titleLocalVariable", String.Empty, CurrentPKM.PropertyList(105).Value)
                    If CType(CurrentPKM.PropertyList(106).Value, Boolean) Then
                        args.AddParam("displayLocalName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(107).Value, Boolean) Then
                        args.AddParam("displayLocalSourceEntity", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(108).Value, Boolean) Then
                        args.AddParam("displayLocalSourceAttribute", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(109).Value, Boolean) Then
                        args.AddParam("displayLocalSourceModel", String.Empty, "true")
                    End If
                    ' Add Local variable params
                    Dim localVarPaths As String = LocalVarsSourcePaths(CurrentPKM.RootEntity, tMainForm)
                    ' The local-variable strings come from a walk of the whole tree from the root
                    ' entity; as with globals, an empty result passes no parameter.
                    If localVarPaths.Length > 1 Then
                        args.AddParam("localVarPaths", String.Empty, localVarPaths)
                    End If
                    Dim localVarAttributes As String = LocalVarsSourceAttributes(CurrentPKM.RootEntity, tMainForm)
                    If localVarAttributes.Length > 1 Then
                        args.AddParam("localVarAttributes", String.Empty, localVarAttributes)
                    End If
                    Dim localVarEntities As String = LocalVarsSourceEntities(CurrentPKM.RootEntity, tMainForm)
                    If localVarEntities.Length > 1 Then
                        args.AddParam("localVarEntities", String.Empty, localVarEntities)
                    End If
                Case ReportType.ReferenceFileSummary
                    args.AddParam("doReferenceFileReport", String.Empty, "true")
                    args.AddParam("titleReferenceFile", String.Empty, CurrentPKM.PropertyList(111).Value)
                    If CType(CurrentPKM.PropertyList(112).Value, Boolean) Then
                        args.AddParam("displayRefFileParentItem", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(113).Value, Boolean) Then
                        args.AddParam("displayRefFileName", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(114).Value, Boolean) Then
                        args.AddParam("displayRefFileAlias", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(115).Value, Boolean) Then
                        args.AddParam("displayRefFileFullpath", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(116).Value, Boolean) Then
                        args.AddParam("displayRefFileNotes", String.Empty, "true")
                    End If
                Case ReportType.EntitySummary
                    args.AddParam("doEntitySummaryReport", String.Empty, "true")
                    args.AddParam("titleEntitySummary", String.Empty, CurrentPKM.PropertyList(126).Value)
                    If CType(CurrentPKM.PropertyList(127).Value, Boolean) Then
                        args.AddParam("displayESRefFiles", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(128).Value, Boolean) Then
                        args.AddParam("displayESComments", String.Empty, "true")
                    End If
                    If CType(CurrentPKM.PropertyList(129).Value, Boolean) Then
                        args.AddParam("displayESAttributes", String.Empty, "true")
                    End If
                ' A combined report turns on every part whose enabling property is True, each with
                ' the same parameters as its single-report case, so one transformation can produce
                ' several parts. oneSelected records whether any part was enabled.
                Case ReportType.SelectedCombination
                    ' Makes sure at least one item is selected
                    Dim oneSelected As Boolean = False
                    If CType(CurrentPKM.PropertyList(72).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doEntityTreeReport", String.Empty, "true")
                        args.AddParam("titleEntity", String.Empty, CurrentPKM.PropertyList(73).Value)
                        If CType(CurrentPKM.PropertyList(74).Value, Boolean) Then
                            args.AddParam("displayPartNumber", String.Empty, "true")
                        End If

                        If CType(CurrentPKM.PropertyList(134).Value, Boolean) Then
                            args.AddParam("displayEntities", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(135).Value, Boolean) Then
                            args.AddParam("displayAttributes", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(136).Value, Boolean) Then
                            args.AddParam("displayLocals", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(137).Value, Boolean) Then
                            args.AddParam("displayGlobals", String.Empty, "true")
                        End If
                    End If
                    If CType(CurrentPKM.PropertyList(76).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doAttributeSummaryReport", String.Empty, "true")
                        args.AddParam("titleAttributes", String.Empty, CurrentPKM.PropertyList(77).Value)
                        If CType(CurrentPKM.PropertyList(78).Value, Boolean) Then
                            args.AddParam("displayParentName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(138).Value, Boolean) Then
                            args.AddParam("displayParentNumber", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(79).Value, Boolean) Then
                            args.AddParam("displayAttributeName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(80).Value, Boolean) Then
                            args.AddParam("displayAttributeValue", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(82).Value, Boolean) Then
                            args.AddParam("displayAttributeRefFile", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(83).Value, Boolean) Then
                            args.AddParam("displayAttributeComment", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(84).Value, Boolean) Then
                            args.AddParam("displayAttributeLocalVar", String.Empty, "true")
                        End If
                    End If
                    If CType(CurrentPKM.PropertyList(85).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doDerivationSummaryReport", String.Empty, "true")
                        args.AddParam("titleDerivation", String.Empty, CurrentPKM.PropertyList(86).Value)
                        If CType(CurrentPKM.PropertyList(87).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeParentName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(88).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(89).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeValue", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(91).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeRefFiles", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(92).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeComments", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(93).Value, Boolean) Then
                            args.AddParam("displayDerivationAttributeLocalVars", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(94).Value, Boolean) Then
                            args.AddParam("displayDerivationExpNumber", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(95).Value, Boolean) Then
                            args.AddParam("displayDerivationExp", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(96).Value, Boolean) Then
                            args.AddParam("displayDerivationExpRefFiles", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(97).Value, Boolean) Then
                            args.AddParam("displayDerivationExpComments", String.Empty, "true")
                        End If
                    End If
                    If CType(CurrentPKM.PropertyList(98).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doGlobalVariableReport", String.Empty, "true")
                        args.AddParam("titleGlobalVariable", String.Empty, CurrentPKM.PropertyList(99).Value)
                        If CType(CurrentPKM.PropertyList(100).Value, Boolean) Then
                            args.AddParam("displayGlobalName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(101).Value, Boolean) Then
                            args.AddParam("displayGlobalSourceEntity", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(102).Value, Boolean) Then
                            args.AddParam("displayGlobalSourceAttribute", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(103).Value, Boolean) Then
                            args.AddParam("displayGlobalSourceModel", String.Empty, "true")
                        End If
                        ' Add global paramters
                        Dim globalVarPaths As String = GlobalVarsSourcePaths(tMainForm)
                        If globalVarPaths.Length > 1 Then
                            args.AddParam("globalVarPaths", String.Empty, globalVarPaths)
                        End If
                        Dim globalVarAttributes As String = GlobalVarsSourceAttributes(tMainForm)
                        If globalVarAttributes.Length > 1 Then
                            args.AddParam("globalVarAttributes", String.Empty, globalVarAttributes)
                        End If
                        Dim globalVarEntities As String = GlobalVarsSourceEntities(tMainForm)
                        If globalVarEntities.Length > 1 Then
                            args.AddParam("globalVarEntities", String.Empty, globalVarEntities)
                        End If
                    End If
                    If CType(CurrentPKM.PropertyList(104).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doLocalVariableReport", String.Empty, "true")
                        args.AddParam("titleLocalVariable", String.Empty, CurrentPKM.PropertyList(105).Value)
                        If CType(CurrentPKM.PropertyList(106).Value, Boolean) Then
                            args.AddParam("displayLocalName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(107).Value, Boolean) Then
                            args.AddParam("displayLocalSourceEntity", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(108).Value, Boolean) Then
                            args.AddParam("displayLocalSourceAttribute", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(109).Value, Boolean) Then
                            args.AddParam("displayLocalSourceModel", String.Empty, "true")
                        End If
                        ' Add Local variable params
                        Dim localVarPaths As String = LocalVarsSourcePaths(CurrentPKM.RootEntity, tMainForm)
                        If localVarPaths.Length > 1 Then
                            args.AddParam("localVarPaths", String.Empty, localVarPaths)
                        End If
                        Dim localVarAttributes As String = LocalVarsSourceAttributes(CurrentPKM.RootEntity, tMainForm)
                        If localVarAttributes.Length > 1 Then
                            args.AddParam("localVarAttributes", String.Empty, localVarAttributes)
                        End If
                        Dim localVarEntities As String = LocalVarsSourceEntities(CurrentPKM.RootEntity, tMainForm)
                        If localVarEntities.Length > 1 Then
                            args.AddParam("localVarEntities", String.Empty, localVarEntities)
                        End If
                    End If
                    If CType(CurrentPKM.PropertyList(110).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doReferenceFileReport", String.Empty, "true")
                        args.AddParam("titleReferenceFile", String.Empty, CurrentPKM.PropertyList(111).Value)
                        If CType(CurrentPKM.PropertyList(112).Value, Boolean) Then
                            args.AddParam("displayRefFileParentItem", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(113).Value, Boolean) Then
                            args.AddParam("displayRefFileName", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(114).Value, Boolean) Then
                            args.AddParam("displayRefFileAlias", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(115).Value, Boolean) Then
                            args.AddParam("displayRefFileFullpath", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(116).Value, Boolean) Then
                            args.AddParam("displayRefFileNotes", String.Empty, "true")
                        End If
                    End If


                    If CType(CurrentPKM.PropertyList(125).Value, Boolean) Then
                        oneSelected = True
                        args.AddParam("doEntitySummaryReport", String.Empty, "true")
                        args.AddParam("titleEntitySummary", String.Empty, CurrentPKM.PropertyList(126).Value)
                        If CType(CurrentPKM.PropertyList(127).Value, Boolean) Then
                            args.AddParam("displayESRefFiles", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(128).Value, Boolean) Then
                            args.AddParam("displayESComments", String.Empty, "true")
                        End If
                        If CType(CurrentPKM.PropertyList(129).Value, Boolean) Then
                            args.AddParam("displayESAttributes", String.Empty, "true")
                        End If
                    End If

                    ' With no part enabled, the user is told and False is returned before any file
                    ' is written. frmTopOff and frmTopOn surround the message box here, as in the
                    ' error path below.
                    If Not oneSelected Then
                        tMainForm.frmTopOff()
                        Dim noneSelectedMessage As String = TextCust.GetMessageText("generateReport.1")
                        Dim headerText As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox(noneSelectedMessage, , headerText)
                        tMainForm.frmTopOn()
                        Return False
                    End If
            End Select

            ' Get the style values from the properties collection for formatting the output
            Dim footer As String = CurrentPKM.PropertyList(64).Value
            ' The strings read here are passed as the alignment argument of formatStyle below,
            ' each paired with the font string at the neighbouring index.
            Dim cellstyle As String = CurrentPKM.PropertyList(66).Value
            Dim titlestyle As String = CurrentPKM.PropertyList(62).Value
            Dim KMnameStyle As String = CurrentPKM.PropertyList(68).Value
            Dim companyStyle As String = CurrentPKM.PropertyList(60).Value

            ' Add parameters that won't change throughout the PKM
            If Not checkWord Then
                args.AddParam("KMname", String.Empty, CurrentPKM.PropertyList(2).Value)
                args.AddParam("companyName", String.Empty, CurrentPKM.PropertyList(50).Value)
                args.AddParam("logoFileName", String.Empty, "file:///" + CurrentPKM.PropertyList(51).Value)
            End If
            args.AddParam("companylogoAlign", String.Empty, CurrentPKM.PropertyList(118).Value)

            ' Each style parameter is a CSS declaration list built by formatStyle from a font
            ' string and an alignment. reportBodyFont uses parseFont, which gives the same list
            ' without text-align.
            args.AddParam("companyNameStyle", String.Empty, formatStyle(CurrentPKM.PropertyList(61).Value, companyStyle))
            args.AddParam("reportTitleStyle", String.Empty, formatStyle(CurrentPKM.PropertyList(63).Value, titlestyle))
            args.AddParam("reportBodyFont", String.Empty, parseFont(CurrentPKM.PropertyList(65).Value))
            args.AddParam("reportBodyStyle", String.Empty, formatStyle(CurrentPKM.PropertyList(65).Value, footer))
            args.AddParam("cellTitlesStyle", String.Empty, formatStyle(CurrentPKM.PropertyList(67).Value, cellstyle))
            args.AddParam("KMnameStyle", String.Empty, formatStyle(CurrentPKM.PropertyList(69).Value, KMnameStyle))
            If CType(CurrentPKM.PropertyList(53).Value, Boolean) Then
                args.AddParam("showGrid", String.Empty, "true")
            End If
            ' When the property at index 130 is True, the markedOnly switch is sent together with
            ' the model's currentGroup value.
            If CType(CurrentPKM.PropertyList(130).Value, Boolean) Then
                args.AddParam("markedOnly", String.Empty, "true")
                args.AddParam("currentGroup", String.Empty, CurrentPKM.currentGroup)
            End If

            ' Branch-only output wins over entity-only output because they are tested with ElseIf.
            ' Either way, the current entity's UID is read from the XML node behind it; with no
            ' current entity, the switch is sent without a UID.
            If CType(CurrentPKM.PropertyList(58).Value, Boolean) Then
                args.AddParam("currentBranchOnly", String.Empty, "true")
                If CurrentEntity IsNot Nothing Then
                    args.AddParam("currentEntityUID", String.Empty, DirectCast(CurrentEntity, KMBaseObject).pr_SourceNode.GetAttribute("UID"))
                End If
            ElseIf CType(CurrentPKM.PropertyList(59).Value, Boolean) Then
                args.AddParam("currentEntityOnly", String.Empty, "true")
                If CurrentEntity IsNot Nothing Then
                    args.AddParam("currentEntityUID", String.Empty, DirectCast(CurrentEntity, KMBaseObject).pr_SourceNode.GetAttribute("UID"))
                End If
            End If

            ' Perform the transformation to create TextReader.
            ' Avoid indentation problems by creating new XmlUrlResolver() -no parameters
            Dim resolver As New System.Xml.XmlUrlResolver()
            ' Transform writes the result into the StringWriter; nothing reaches the disk until
            ' the steps below.
            xsl.Transform(xdoc, args, writing, resolver)

            ' Format the output to html or MS Word.doc files, depending on options selected.
            If checkID Then
                ' HTML output keeps its file name
            ElseIf checkWord Then
                ' For Word output, the first ".html" in the path and everything after it are
                ' replaced by ".doc". The match is case-sensitive, so a path without that exact
                ' text keeps its name.
                Dim i As Integer = outputFile.IndexOf(".html")
                If i > -1 Then
                    outputFile = outputFile.Substring(0, i) + ".doc"
                End If
            End If

            ' create and write .html file to disk
            System.IO.File.Delete(outputFile)
            ' The old file is deleted first so FileMode.CreateNew can succeed. If the file cannot
            ' be written, the exception reaches the Catch and the function returns False.
            Dim fs As New System.IO.FileStream(outputFile, IO.FileMode.CreateNew, IO.FileAccess.Write, IO.FileShare.ReadWrite)
            Dim sw As New System.IO.StreamWriter(fs)
            sw.Write(writing.ToString)
            sw.Flush()
            sw.Close()

            ' Opens the report in its associated application
            If checkID Then
                ' Starting a process with a document path opens it in the program associated with
                ' its type, since UseShellExecute defaults to True on .NET Framework.
                Dim p1 As New Process
                p1.EnableRaisingEvents = False
                p1.StartInfo.FileName = outputFile
                p1.Start()
            ElseIf checkWord Then
                Dim mytest As Integer
                ' Open a document in MS Word at full size and visible
                Dim myWord As Object
                ' Word is driven through late-bound COM. CreateObject starts it visibly and the
                ' HTML-content file is opened. Each enabled part then gets its own section and
                ' header through formatSection, and the footer is added. SaveAs with FileFormat 0,
                ' Word's wdFormatDocument, stores the result as a Word document under the same
                ' name.
                myWord = CreateObject("Word.Application")
                myWord.Visible = True
                myWord.Documents.Open(outputFile)

                ' Modify the footer and page header appropriately
                mytest = 1
                ' And binds tighter than Or, so each test reads (report is this single type) Or
                ' (combined report And this part enabled). The order of these tests fixes the
                ' section numbers: entity tree, entity summary, attributes, derivations, globals,
                ' locals, reference files. Example: a combined report with the entity tree and
                ' attributes gives section 1 to the tree title and section 2 to the attribute
                ' title.
                If report = ReportType.EntityTree Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(72).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(73).Value, mytest)
                    mytest = mytest + 1
                End If
                If report = ReportType.EntitySummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(125).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(126).Value, mytest)
                    mytest = mytest + 1
                End If

                ' Add another section for each report type
                If report = ReportType.AttributeSummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(76).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(77).Value, mytest)
                    mytest = mytest + 1
                End If
                If report = ReportType.AttributeDerivationSummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(85).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(86).Value, mytest)
                    mytest = mytest + 1
                End If
                If report = ReportType.GlobalVariableSummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(98).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(99).Value, mytest)
                    mytest = mytest + 1
                End If
                If report = ReportType.LocalVariableSummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(104).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(105).Value, mytest)
                    mytest = mytest + 1
                End If
                If report = ReportType.ReferenceFileSummary Or report = ReportType.SelectedCombination And CType(CurrentPKM.PropertyList(110).Value, Boolean) Then
                    formatSection(myWord, CurrentPKM.PropertyList(111).Value, mytest)
                    mytest = mytest + 1
                End If

                ' The footer is built once, on section 1. formatSection unlinks only the headers
                ' of later sections, so their footers stay linked to this one.
                Call formatFooter(myWord)
                myWord.ActiveDocument.SaveAs(Filename:=outputFile, FileFormat:=0)
            End If

        Catch ex As Exception
            ' Any failure, including Word automation and file errors, ends here with one generic
            ' message and False; the exception text itself is not shown.
            tMainForm.frmTopOff()
            Dim headerText As String = TextCust.GetMessageText("MessageHeader")
            Dim errMsg As String = TextCust.GetMessageText("GUIModules_GenerateReport.InterruptError1")
            MsgBox(errMsg, MsgBoxStyle.Information, headerText)
            tMainForm.frmTopOn()
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Builds the primary footer of section 1 of the active document in two stages. The first
    ''' writes "Page N of M" with PAGE and NUMPAGES fields and formats the whole footer with one
    ''' alignment and font string. The second appends the model name on a new line and formats just
    ''' that name with another font string and alignment. The footer range is fetched again before
    ''' each stage, because Collapse and Find move the Range object the previous stage used.
    ''' </summary>
    Public Sub formatFooter(ByVal appword As Word.Application)

        ' Create footer for optional page
        Dim fontPack As fontForWord
        Dim MainTitle As String = CurrentPKM.PropertyList(2).Value
        Dim newLine As String
        Dim wdFooterRange As Word.Range
        Dim wdt3 As Word.Range ' Holds text that is to be formatted (place holder for inserted text)

        ' Get values to be used for footer formatting
        Dim footer As String = CurrentPKM.PropertyList(68).Value
        Dim footerFontTitle As String = CurrentPKM.PropertyList(69).Value
        Dim footerAlignment As String = CurrentPKM.PropertyList(70).Value
        Dim footerFontMainTitle As String = CurrentPKM.PropertyList(71).Value


        ' Set up footer, but leave text blank for menu-sourced tranformations
        wdFooterRange = appword.ActiveDocument.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
        With wdFooterRange

            ' Text goes in backwards from an emptied range. The NUMPAGES field is added, the range
            ' collapsed to its start and " of " inserted there; then the PAGE field and "Page "
            ' are put in front the same way, giving "Page {PAGE} of {NUMPAGES}".
            .Delete() : .Fields.Add(wdFooterRange, Word.WdFieldType.wdFieldNumPages) : .Collapse(Word.WdCollapseDirection.wdCollapseStart) : .InsertAfter(" of ") : .Collapse(Word.WdCollapseDirection.wdCollapseStart)
            .Fields.Add(wdFooterRange, Word.WdFieldType.wdFieldPage) : .Collapse(Word.WdCollapseDirection.wdCollapseStart) : .InsertAfter("Page ") : .Collapse(Word.WdCollapseDirection.wdCollapseStart)
        End With
        wdFooterRange = appword.ActiveDocument.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
        Select Case footerAlignment
            Case "Left" : wdFooterRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
            Case "Right" : wdFooterRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
            Case "Center" : wdFooterRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        End Select
        ' parseFontForWord returns Size as text, hence the CSng. Bold, italic and underline are
        ' set only when the font string names them.
        fontPack = parseFontForWord(footerFontMainTitle)
        wdFooterRange.Font.Name = fontPack.Name
        wdFooterRange.Font.Color = fontPack.Color : wdFooterRange.Font.Size = CSng(fontPack.Size)
        If fontPack.Bold Then wdFooterRange.Bold = True
        If fontPack.Italic Then wdFooterRange.Italic = True
        If fontPack.Underline Then wdFooterRange.Underline = True
        wdFooterRange = Nothing

        ' Set up formatted footer to hold text for menu-sourced tranformations
        wdFooterRange = appword.ActiveDocument.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
        ' wdt3 is the same Range object as wdFooterRange, not a copy. A successful Find.Execute
        ' moves that range onto the match, so the font settings below apply to the model name
        ' alone. The paragraph alignment applies to the whole paragraph holding it.
        wdt3 = wdFooterRange
        wdt3.InsertAfter(vbCrLf + MainTitle)
        With wdt3.Find
            .Execute(MainTitle)
        End With
        fontPack = parseFontForWord(footerFontTitle)
        wdt3.Font.Name = fontPack.Name : wdt3.Font.Color = fontPack.Color : wdt3.Font.Size = CSng(fontPack.Size)
        If fontPack.Bold Then wdt3.Bold = True
        If fontPack.Italic Then wdt3.Italic = True
        If fontPack.Underline Then wdt3.Underline = True
        ' Alignments are matched exactly as "Left", "Right" or "Center"; any other text leaves the
        ' alignment unchanged.
        Select Case footer
            Case "Left" : wdt3.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
            Case "Right" : wdt3.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
            Case "Center" : wdt3.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        End Select
        wdt3 = Nothing
    End Sub
    ''' <summary>
    ''' Handles one report part. It finds the first occurrence of reportTitle in the document and
    ''' deletes it; for every section after the first it puts a next-page section break in its place
    ''' and unlinks the new section's header from the previous one. The section's header is then
    ''' rebuilt as optional logo, company name and report title, each with its own alignment and
    ''' font. When the title is not found, the document is left unchanged. generateReport passes 1
    ''' for the first part and adds 1 after each call.
    ''' </summary>
    Public Sub formatSection(ByVal appword As Word.Application, ByVal reportTitle As String, ByVal sectionNumber As Integer)

        ' Transformations do not designate when page breaks are to appear, so entered from
        ' menu options via section format designation.
        ' Also formats and inserts headers and header logos

        ' Get the values used for formatting
        Dim companynameStyle As String = CurrentPKM.PropertyList(50).Value
        Dim companyStyle As String = CurrentPKM.PropertyList(60).Value
        Dim companynameFont As String = CurrentPKM.PropertyList(61).Value
        Dim companylogoAlign As String = CurrentPKM.PropertyList(118).Value
        Dim logoFilePath As String = CurrentPKM.PropertyList(51).Value
        Dim titlestyle As String = CurrentPKM.PropertyList(62).Value
        Dim reportnameStyle As String = CurrentPKM.PropertyList(63).Value

        ' Check for and insert company logo graphic
        Dim fontPack As fontForWord
        Dim wdRg As Word.Range
        Dim wdt1 As Word.Range

        ' Create range starting at document start
        wdRg = appword.ActiveDocument.Range
        ' ActiveDocument.Range with no arguments spans the whole main text; on a match,
        ' Find.Execute narrows wdRg to the found title.
        With wdRg.Find
            .Execute(reportTitle)
        End With

        ' wdRg holds Heading;
        If wdRg.Find.Found Then
            ' Delete existing Heading
            wdRg.Delete()
            ' Delete reusable header markers
            If sectionNumber > 1 Then
                ' The break goes where the deleted title stood, so the part's content starts on a
                ' new page in section sectionNumber.
                wdRg.InsertBreak(Word.WdBreakType.wdSectionBreakNextPage)
                appword.ActiveDocument.Sections(sectionNumber).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).LinkToPrevious = False
            End If
            ' wdRg and wdt1 are one Range over the section header; Delete empties it before the
            ' rebuild.
            wdRg = appword.ActiveDocument.Sections(sectionNumber).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
            wdt1 = wdRg
            wdt1.Delete()

            ' Check if a file exists
            If System.IO.File.Exists(logoFilePath) Then
                ' The logo is added only when the path names an existing file, and its alignment
                ' is applied to the header paragraph holding it.
                wdt1.InlineShapes.AddPicture(logoFilePath)
                Select Case companylogoAlign
                    Case "Left" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                    Case "Right" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                    Case "Center" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                End Select
            End If
            ' Collapsing to the start puts the company name and two line breaks in front of the
            ' logo. Find then narrows wdt1 to the name, so the font settings touch only it.
            wdt1.Collapse(Word.WdCollapseDirection.wdCollapseStart)
            ' companynameStyle holds the company name text itself, from index 50, which the HTML
            ' case sends as companyName. companyStyle is its alignment and companynameFont its
            ' font string.
            wdt1.InsertAfter(companynameStyle & vbCrLf & vbCrLf)
            With wdt1.Find
                .Execute(companynameStyle)
            End With
            Select Case companyStyle
                Case "Left" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                Case "Right" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                Case "Center" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
            End Select
            fontPack = parseFontForWord(companynameFont)
            wdt1.Font.Name = fontPack.Name : wdt1.Font.Color = fontPack.Color : wdt1.Font.Size = CSng(fontPack.Size)
            If fontPack.Bold Then wdt1.Bold = True
            If fontPack.Italic Then wdt1.Italic = True
            If fontPack.Underline Then wdt1.Underline = True
            wdt1 = Nothing
            ' The header range is fetched again because Find moved wdt1. The title is appended at
            ' the end after two line breaks, then found and formatted like the company name.
            wdRg = appword.ActiveDocument.Sections(sectionNumber).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
            wdt1 = wdRg
            wdt1.InsertAfter(vbCrLf + vbCrLf + reportTitle)
            With wdt1.Find
                .Execute(reportTitle)
            End With
            Select Case titlestyle
                Case "Left" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                Case "Right" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight
                Case "Center" : wdt1.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
            End Select
            fontPack = parseFontForWord(reportnameStyle)
            wdt1.Font.Name = fontPack.Name : wdt1.Font.Color = fontPack.Color : wdt1.Font.Size = CSng(fontPack.Size)
            If fontPack.Bold Then wdt1.Bold = True
            If fontPack.Italic Then wdt1.Italic = True
            If fontPack.Underline Then wdt1.Underline = True
            wdt1 = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Turns a comma-separated font description into a CSS declaration list plus a text-align.
    ''' Fields are read by position: the name before the first comma, the size before the second and
    ''' the colour before the third. A colour is therefore picked up only when another comma follows
    ''' it. Example: "Arial, 12, Navy, Bold" with align "Center" gives "font-family: Arial;
    ''' font-size:  12PT; color:  Navy; font-weight: bold; text-align: center". The doubled spaces
    ''' come from the input.
    ''' </summary>
    Private Function formatStyle(ByVal fontString As String, ByVal align As String) As String

        ' Only have font, size, color, font effects, and text alignment properties
        ' Format as html headers,
        ' Find font information
        ' Add default ending, Pixel transfer factor between PT and PX
        Dim p As Integer, p2 As Integer
        Dim fs As System.Drawing.FontStyle
        Dim fn As String = fontString

        p2 = fn.IndexOf(",")
        Dim fstyle As String
        If p2 > 0 Then
            fstyle = "font-family: " + fn.Substring(0, p2)
        End If
        ' p is measured within the rest of the string after the first comma, so p2 + 1 + p turns
        ' it back into a position in the whole string. In the example, p2 = 5 and p = 3, so the
        ' size is " 12" and p2 becomes 9.
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            fstyle = fstyle & "; font-size: " + fn.Substring(p2 + 1, p) + "PT"
            p2 = p2 + 1 + p
        End If
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            fstyle = fstyle + "; color: " + fn.Substring(p2 + 1, p)
        End If
        ' Style words are found by case-sensitive substring tests anywhere in the string, not by
        ' position.
        If fn.IndexOf("Bold") > 0 Then fstyle = fstyle + "; font-weight: bold"
        If fn.IndexOf("Italic") > 0 Then fstyle = fstyle + "; font-style: italic"
        If fn.IndexOf("Underline") > 0 Then fstyle = fstyle + "; text-decoration: underline"
        ' The alignment is matched by substring, in the order Left, Right, Center; when none is
        ' present, no text-align is added.
        If align.IndexOf("Left") > -1 Then
            fstyle += "; text-align: left"
        ElseIf align.IndexOf("Right") > -1 Then
            fstyle += "; text-align: right"
        ElseIf align.IndexOf("Center") > -1 Then
            fstyle += "; text-align: center"
        End If

        Return fstyle
    End Function
    ''' <summary>
    ''' Same positional parsing as formatStyle, without the alignment part; generateReport uses it
    ''' for the body font parameter.
    ''' </summary>
    Private Function parseFont(ByVal fontString As String) As String
        ' Format as html headers,
        ' Find font information
        ' Add default ending, Pixel transfer factor between PT and PX
        Dim p As Integer, p2 As Integer
        Dim fs As System.Drawing.FontStyle
        Dim fn As String = fontString

        p2 = fn.IndexOf(",")
        Dim fstyle As String
        If p2 > 0 Then
            fstyle = "font-family: " + fn.Substring(0, p2)
        End If
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            fstyle = fstyle & "; font-size: " + fn.Substring(p2 + 1, p) + "PT"
            p2 = p2 + 1 + p
        End If
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            fstyle = fstyle + "; color: " + fn.Substring(p2 + 1, p)
        End If
        If fn.IndexOf("Bold") > 0 Then fstyle = fstyle + "; font-weight: bold"
        If fn.IndexOf("Italic") > 0 Then fstyle = fstyle + "; font-style: italic"
        If fn.IndexOf("Underline") > 0 Then fstyle = fstyle + "; text-decoration: underline"
        Return fstyle
    End Function

    ''' <summary>
    ''' Same positional parsing as formatStyle, filling a fontForWord instead of CSS. Size stays
    ''' text, for callers to convert with CSng, and the colour name goes through mapColorToWord.
    ''' Parts missing from the string keep the class defaults. Example: "Arial, 12, Navy, Bold"
    ''' gives Name "Arial", Size " 12", Color wdColorDarkBlue and Bold True.
    ''' </summary>
    Private Function parseFontForWord(ByVal fontString As String) As fontForWord


        Dim ffw As New fontForWord
        Dim SizeString As String
        Dim ColorString As String

        ' Parse the string into pieces, without style.
        ' Find font information
        Dim p As Integer, p2 As Integer
        Dim fs As System.Drawing.FontStyle
        Dim fn As String = fontString

        p2 = fn.IndexOf(",")
        If p2 > 0 Then
            ffw.Name = fn.Substring(0, p2)
        End If
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            ' need only return with numeric part
            ffw.Size = (fn.Substring(p2 + 1, p))
            p2 = p2 + 1 + p
        End If
        p = fn.Substring(p2 + 1).IndexOf(",")
        If p > 0 Then
            ffw.Color = mapColorToWord(fn.Substring(p2 + 1, p)) ' need to convert to Word colors
        End If
        If fn.IndexOf("Bold") > 0 Then ffw.Bold = CType("True", Boolean)
        If fn.IndexOf("Italic") > 0 Then ffw.Italic = CType("True", Boolean)
        If fn.IndexOf("Underline") > 0 Then ffw.Underline = CType("True", Boolean)
        Return ffw
    End Function
    ''' <summary>
    ''' Tests the names in a fixed order and takes the first one contained in clr, case-sensitively.
    ''' The order decides names that contain others: "DarkRed" matches "Red" and "LightGreen"
    ''' matches "Green". With no match, the result keeps the default value 0, which is wdColorBlack.
    ''' </summary>
    Function mapColorToWord(ByVal clr As String) As Microsoft.Office.Interop.Word.WdColor

        Dim colorMap As Microsoft.Office.Interop.Word.WdColor
        Dim p As Integer

        If clr.IndexOf("Black") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorBlack  ' 0
        ElseIf clr.IndexOf("Maroon") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorDarkRed  ' 128
        ElseIf clr.IndexOf("Green") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorGreen  ' 32768
        ElseIf clr.IndexOf("Olive") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorOliveGreen  ' 13107
        ElseIf clr.IndexOf("Navy") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorDarkBlue  ' 8388608
        ElseIf clr.IndexOf("Purple") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorPlum  ' 6697881
        ElseIf clr.IndexOf("Teal") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorTeal  ' 8421376
        ElseIf clr.IndexOf("Gray") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorGray50  ' 8421504
        ElseIf clr.IndexOf("Silver") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorGray25  ' 12632256
        ElseIf clr.IndexOf("Red") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorRed  ' 255
        ElseIf clr.IndexOf("Lime") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorLime  ' 52377
        ElseIf clr.IndexOf("Yellow") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorYellow  ' 65535
        ElseIf clr.IndexOf("Blue") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorBlue  ' 16711680
        ElseIf clr.IndexOf("Fuchsia") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorPink  ' 16711935
        ElseIf clr.IndexOf("Aqua") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorAqua  ' 13421619
        ElseIf clr.IndexOf("White") > -1 Then
            colorMap = Microsoft.Office.Interop.Word.WdColor.wdColorWhite  ' 16777215
        End If
        Return colorMap
    End Function
    ''' <summary>
    ''' Depth-first walk from ent over every attribute's local-variable references, then over each
    ''' sub-entity. Each reference adds its UID, then its source file path with nothing between
    ''' them, then a comma. Example: references L1 and L2 with paths a and b give "L1a,L2b,"; a tree
    ''' without local variables gives "".
    ''' </summary>
    Public Function LocalVarsSourcePaths(ByVal ent As KMEntity, ByVal tMainForm As frmPKMMain) As String
        Dim lvar As KMLocalVar, locref As KMReference
        Dim curPath As String = ""
        ' Sources are linked references of the direct source "attribute name"
        For Each att As KMEntAttribute In ent.pr_Attributes
            For Each locref In att.LocalReferenceList
                ' A KMLocalVar is created per reference to read its source details.
                lvar = New KMLocalVar(locref, tMainForm)
                curPath = curPath + locref.UID & lvar.SourceFilePath & ","
            Next
        Next
        ' Now process the subentities data
        Dim nextPath As String
        For Each sub2 As KMEntity In ent.pr_SubEntities
            nextPath = LocalVarsSourcePaths(sub2, tMainForm)
            If nextPath <> "" Then
                curPath += nextPath
            End If
        Next
        LocalVarsSourcePaths = curPath
    End Function
    ''' <summary>
    ''' Same walk as LocalVarsSourcePaths, with each reference's source attribute name after its
    ''' UID.
    ''' </summary>
    Public Function LocalVarsSourceAttributes(ByVal ent As KMEntity, ByVal tMainForm As frmPKMMain) As String
        Dim lvar As KMLocalVar, locref As KMReference
        Dim curPath As String = ""
        ' Sources are linked references of the direct source "attribute name"
        For Each att As KMEntAttribute In ent.pr_Attributes
            For Each locref In att.LocalReferenceList
                lvar = New KMLocalVar(locref, tMainForm)
                curPath = curPath + locref.UID & lvar.SourceAttributeName & ","
            Next
        Next
        ' Now process the subentities data
        Dim nextPath As String
        For Each sub2 As KMEntity In ent.pr_SubEntities
            nextPath = LocalVarsSourceAttributes(sub2, tMainForm)
            If nextPath <> "" Then
                curPath += nextPath
            End If
        Next
        LocalVarsSourceAttributes = curPath
    End Function
    ''' <summary>
    ''' Same walk again, with each variable's Pathname cut after its first ".\" or, when there is
    ''' none, after its first "::\"; a path with neither is used whole. Example: "Model::\Root\A"
    ''' becomes "Root\A".
    ''' </summary>
    Public Function LocalVarsSourceEntities(ByVal ent As KMEntity, ByVal tMainForm As frmPKMMain) As String
        Dim lvar As KMLocalVar, locref As KMReference
        Dim curPath As String = "", p1 As Integer, np As String
        ' Sources are linked references going to the root entity with overlapping names removed
        For Each att As KMEntAttribute In ent.pr_Attributes
            For Each locref In att.LocalReferenceList
                lvar = New KMLocalVar(locref, tMainForm)
                ' Make relative path between entities
                np = lvar.Pathname
                p1 = np.IndexOf(".\")
                If p1 > -1 Then
                    np = np.Substring(p1 + 2)
                Else
                    p1 = np.IndexOf("::\")
                    If p1 > -1 Then
                        np = np.Substring(p1 + 3)
                    End If
                End If
                curPath += locref.UID + np + ","
            Next
        Next
        ' Now process the subentities data
        Dim nextPath As String
        For Each sub2 As KMEntity In ent.pr_SubEntities
            nextPath = LocalVarsSourceEntities(sub2, tMainForm)
            If nextPath <> "" Then
                curPath += nextPath
            End If
        Next
        LocalVarsSourceEntities = curPath
    End Function
    ''' <summary>
    ''' Global counterpart of LocalVarsSourcePaths: one flat pass over the model's global reference
    ''' list, with no tree walk. Each entry is the UID, then the source file path, then a comma.
    ''' </summary>
    Public Function GlobalVarsSourcePaths(ByVal tMainForm As frmPKMMain) As String
        Dim gvar As KMGlobalVar, globref As KMReference
        Dim curPath As String = ""
        ' Sources are linked references of the direct source "attribute name"
        For Each globref In frmPKMMain.CurrentPKM.GlobalReferenceList
            gvar = New KMGlobalVar(globref, tMainForm)
            curPath = curPath + globref.UID & gvar.SourceFilePath & ","
        Next
        GlobalVarsSourcePaths = curPath
    End Function
    ''' <summary>
    ''' Same pass, with each global variable's source attribute name after its UID.
    ''' </summary>
    Public Function GlobalVarsSourceAttributes(ByVal tMainForm As frmPKMMain) As String
        Dim gvar As KMGlobalVar, globref As KMReference
        Dim curPath As String = ""
        ' Sources are linked references of the direct source "attribute name"
        For Each globref In frmPKMMain.CurrentPKM.GlobalReferenceList
            gvar = New KMGlobalVar(globref, tMainForm)
            curPath = curPath + globref.UID & gvar.SourceAttributeName & ","
        Next
        GlobalVarsSourceAttributes = curPath
    End Function
    ''' <summary>
    ''' Same pass, with each global variable's Pathname cut after ".\" or "::\" as in
    ''' LocalVarsSourceEntities.
    ''' </summary>
    Public Function GlobalVarsSourceEntities(ByVal tMainForm As frmPKMMain) As String
        Dim gvar As KMGlobalVar, globref As KMReference
        Dim curPath As String = "", p1 As Integer, gp As String
        ' Sources are linked references going to the root entity with overlapping names removed
        For Each globref In frmPKMMain.CurrentPKM.GlobalReferenceList
            gvar = New KMGlobalVar(globref, tMainForm)
            gp = gvar.Pathname
            p1 = gp.IndexOf(".\")
            If p1 > -1 Then
                gp = gp.Substring(p1 + 2)
            Else
                p1 = gp.IndexOf("::\")
                If p1 > -1 Then
                    gp = gp.Substring(p1 + 3)
                End If
            End If
            curPath = curPath + globref.UID + gp + ","
        Next
        GlobalVarsSourceEntities = curPath
    End Function
    ''' <summary>
    ''' Counts the backslash-separated levels of a path by cutting up to each backslash in turn. i
    ''' is raised once more on the pass that ends the loop, when no backslash or no text is left,
    ''' hence the result i - 1. Examples: "\Root\A" gives 2, "\Root\A\" gives 2, "Root\A" gives 1
    ''' and "Root" gives 0.
    ''' </summary>
    Public Function CountPathLevels(ByVal pathname As String) As Integer
        Dim i As Integer = 0, found As Boolean = False
        Dim s As String = pathname
        While found = False
            i += 1
            Dim p As Integer = CInt(s.IndexOf("\"))
            If p < 0 Then
                found = True
            Else
                s = s.Substring(p + 1)
                If s = "" Then found = True
            End If
        End While
        CountPathLevels = i - 1
    End Function

    ''' <summary>
    ''' Splits a path of the form BuildEntityPath builds into its names, one per level counted by
    ''' CountPathLevels. Each pass drops the text through the next backslash and takes the text up
    ''' to the following one, keeping that backslash at the front of the rest. Example: "\Root\A\B"
    ''' gives "Root", "A", "B". The path must start with a backslash: for "Root\A" the result is
    ''' only "A".
    ''' </summary>
    Public Function GetEntityNameList(ByVal pathname As String) As Collection
        Dim sname As String, i As Integer, p As Integer, l As Collection
        Dim n As Object = CountPathLevels(pathname)
        GetEntityNameList = New Collection

        sname = pathname
        For i = 1 To n
            p = sname.IndexOf("\")
            sname = sname.Substring(p + 1)
            Dim q As Integer = CInt(sname.IndexOf("\"))
            If q < 0 Then
                ' End of list
                GetEntityNameList.Add(sname)
            Else
                Dim s As String = sname.Substring(0, q)
                sname = sname.Substring(q)
                GetEntityNameList.Add(s)
            End If
        Next
    End Function
    ''' <summary>
    ''' Joins the entity's attribute names with "|", with no separator at either end; an entity
    ''' without attributes gives "". Example: A, B, C gives "A|B|C".
    ''' </summary>
    Public Function CreateAttributeListString(ByVal SourceEntity As KMEntity) As String
        Dim attlist As KMAttributeList = SourceEntity.AttributeList
        Dim att As KMEntAttribute
        Dim delim As String
        Dim AttString As String = ""

        For Each att In attlist
            If AttString = "" Then
                AttString = att.Name
            Else
                AttString = AttString & "|" & att.Name
            End If
        Next att
        CreateAttributeListString = AttString
    End Function
    ''' <summary>
    ''' Depth-first search starting with StartEnt itself, comparing UIDs as text. Returns the first
    ''' match in tree order, or Nothing when the whole subtree has none.
    ''' </summary>
    Public Function FindEntFromUID(ByVal StartEnt As KMEntity, ByVal sUID As String) As KMEntity

        Dim gvar As KMGlobalVar, globref As KMReference
        Dim curPath As String = ""
        If StartEnt.UID.ToString = sUID Then
            Return StartEnt
        End If

        Dim tEnt As KMEntity
        For Each SubEnt As KMEntity In StartEnt.SubEntityList
            If SubEnt.UID.ToString = sUID Then
                Return SubEnt
            Else
                tEnt = FindEntFromUID(SubEnt, sUID)
                If Not tEnt Is Nothing Then
                    Return tEnt
                End If
            End If
        Next
        ' Hit no nodes
        Return Nothing

    End Function
    ''' <summary>
    ''' Checks StartEnt's own attributes, then each sub-entity's attributes and whole subtree in
    ''' turn. Returns the first attribute whose UID text equals sUID, or Nothing.
    ''' </summary>
    Public Function FindAttributeFromUID(ByVal StartEnt As KMEntity, ByVal sUID As String) As KMEntAttribute

        Dim gvar As KMGlobalVar, globref As KMReference
        Dim AttEntity As KMEntity
        Dim curPath As String = ""
        Dim thisAttribute As KMEntAttribute
        Dim tAtt As KMEntAttribute
        For Each thisAttribute In StartEnt.AttributeList
            If thisAttribute.UID.ToString = sUID Then
                Return thisAttribute
            End If
        Next

        For Each SubEnt As KMEntity In StartEnt.SubEntityList
            For Each thisAttribute In SubEnt.AttributeList
                If thisAttribute.UID.ToString = sUID Then
                    Return thisAttribute
                End If
            Next
            tAtt = FindAttributeFromUID(SubEnt, sUID)
            If Not tAtt Is Nothing Then
                Return tAtt
            End If
        Next
        ' Hit no nodes
        Return Nothing
    End Function
    ''' <summary>
    ''' Same search over derivation expressions, reached through each attribute's
    ''' Derivation.ExpressionList, so every attribute in the subtree must have a Derivation object.
    ''' </summary>
    Public Function FindDExpFromUID(ByVal StartEnt As KMEntity, ByVal sUID As String) As KMDExp

        Dim gvar As KMGlobalVar, globref As KMReference
        Dim curPath As String = ""
        Dim attDExp As KMDExp
        Dim thisAttribute As KMEntAttribute
        Dim tDExp As KMDExp
        For Each thisAttribute In StartEnt.AttributeList
            For Each attDExp In thisAttribute.Derivation.ExpressionList
                If attDExp.UID = sUID Then
                    Return attDExp
                End If
            Next
        Next
        ' Repeat for sub-entities
        For Each SubEnt As KMEntity In StartEnt.SubEntityList
            For Each thisAttribute In SubEnt.AttributeList
                For Each attDExp In thisAttribute.Derivation.ExpressionList
                    If attDExp.UID = sUID Then
                        Return attDExp
                    End If
                Next
            Next
            tDExp = FindDExpFromUID(SubEnt, sUID)
            If Not tDExp Is Nothing Then
                Return tDExp
            End If
        Next
        ' Hit no nodes
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds "\Root\...\Name" by putting each name in front while climbing ParentObject, stopping
    ''' at an entity with no parent. Example: B under A under Root gives "\Root\A\B", and Nothing
    ''' gives "". Each parent object must be a KMEntity for the CType to succeed.
    ''' </summary>
    Public Function BuildEntityPath(ByVal Entity As KMEntity) As String
        Dim spath As String
        If Entity Is Nothing Then
            Return ""
        End If
        Dim bFound As Boolean
        bFound = False
        Dim tEntity As KMEntity = Entity
        Do While bFound = False
            ' spath starts as Nothing, which & treats as an empty string, so the first pass yields
            ' just "\" and the name.
            spath = "\" & tEntity.Name & spath
            If tEntity.ParentObject Is Nothing Then
                bFound = True
            End If
            If bFound = False Then
                tEntity = CType(tEntity.ParentObject, KMEntity)
            End If
        Loop
        Return spath
    End Function
    ''' <summary>
    ''' Rewrites the stored PathName of every global and local variable reference whose source
    ''' attribute lies anywhere in ent's subtree. The rewrite is a plain text replacement of
    ''' oldEntityPath by newEntityPath. Example: old "\Root\A" and new "\Root\C" turn "\Root\A\B"
    ''' into "\Root\C\B". The open global and local forms are then told to update their variable
    ''' paths.
    ''' </summary>
    Public Sub updateVariablesSourceEntities(ByVal ent As KMEntity, ByVal oldEntityPath As String, ByVal newEntityPath As String)
        ' called by onbeforelabeledit event; used to update variable source info paths
        ' check global variables if references attribute of ent
        For Each gvarRef As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            If hasAttribute(ent, gvarRef.SourceUID) Then
                gvarRef.PathName = gvarRef.PathName.Replace(oldEntityPath, newEntityPath)
            End If
        Next gvarRef
        ' check local variables if references attribute of ent
        ' root entity already checked by global variable check
        updateLocalVariables(frmPKMMain.CurrentPKM.RootEntity, ent, oldEntityPath, newEntityPath)

        ' Update spreadsheets
        If frmPKMMain.frmGlobal IsNot Nothing Then
            frmPKMMain.frmGlobal.UpdateGlobalVariablesPath()
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            frmPKMMain.frmLocal.UpdateLocalVariablesPath()
        End If
    End Sub
    ''' <summary>
    ''' Visits every attribute in the whole tree under parentEnt, because a local variable held
    ''' anywhere may take its value from an attribute inside ent's subtree.
    ''' </summary>
    Public Sub updateLocalVariables(ByVal parentEnt As KMEntity, ByVal ent As KMEntity, ByVal oldEntityPath As String, ByVal newEntityPath As String)
        For Each attEnt As KMEntAttribute In parentEnt.AttributeList
            For Each lvarRef As KMReference In attEnt.LocalReferenceList
                If hasAttribute(ent, lvarRef.SourceUID) Then
                    lvarRef.PathName = lvarRef.PathName.Replace(oldEntityPath, newEntityPath)
                End If
            Next lvarRef
        Next attEnt
        For Each oneEnt As KMEntity In parentEnt.SubEntityList
            updateLocalVariables(oneEnt, ent, oldEntityPath, newEntityPath)
        Next
    End Sub
    ''' <summary>
    ''' True as soon as ent or any descendant has an attribute with this UID; the search is
    ''' depth-first and stops at the first match.
    ''' </summary>
    Public Function hasAttribute(ByVal ent As KMEntity, ByVal attUID As String) As Boolean
        For Each attEnt As KMEntAttribute In ent.AttributeList
            If attEnt.UID = attUID Then
                Return True
            End If
        Next

        ' if not found yet, check subentities if any exist
        For Each oneEnt As KMEntity In ent.SubEntityList
            If hasAttribute(oneEnt, attUID) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Finds the program registered to open .HTM files. It writes a throwaway HTM file in
    ''' localAppDir, asks the shell which executable opens it, then deletes the file. If the file
    ''' cannot be written, "" is returned.
    ''' </summary>
    Public Function findWebBrowser() As String

        Dim RetStr As String, File As String, FN As Integer, Ret As Long
        ' The API writes into this buffer rather than returning a string, so it is filled with 255
        ' spaces beforehand.
        RetStr = Space(255)
        File = frmPKMMain.MainForm.localAppDir + "\temphtm.HTM"
        FN = FreeFile()
        Try
            FileOpen(FN, File, OpenMode.Output)
            Write(FN, "<HTML> <\HTML>")
            FileClose(FN)
        Catch ex As Exception
            Return ""
        End Try

        Ret = FindExecutable(File, "", RetStr)
        ' removes the short form path name with cryptic spaces
        RetStr = Trim$(RetStr)
        Kill(File)
        Return RetStr
    End Function
    ''' <summary>
    ''' Depth-first search below StartNode, itself included, for the node whose Tag's UID equals the
    ''' entity's. Tag is read late-bound, so every node visited must carry a tag with a UID member.
    ''' The function declares no type and so returns Object; when no node matches, it ends without a
    ''' Return and the result is Nothing.
    ''' </summary>
    Public Function FindTNodeFromEntity(ByVal StartNode As TreeNode, ByVal ent As KMEntity)
        If StartNode.Tag.UID = ent.UID Then
            Return StartNode
        End If
        Dim mySub As TreeNode, aNode As TreeNode
        For Each mySub In StartNode.Nodes
            If mySub.Tag.UID = ent.UID Then
                Return mySub
            Else
                aNode = CType(FindTNodeFromEntity(mySub, ent), TreeNode)
                If Not aNode Is Nothing Then
                    Return aNode
                End If
            End If
        Next
    End Function

#End Region

#Region "COPY, RESTORE CLIPBOARD AND ASSOCIATED SUBROUTINES"

    Private Sub StartClipboardBuffer(ByVal flexGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByRef sHTML As String)

    End Sub
    Public Function NewDataObject(ByVal CurCopItemType As String, ByVal EditSeg As String, ByVal EditCell As String,
                                  ByVal flexGrid As C1.Win.C1FlexGrid.C1FlexGrid) As DataObject
        ' Creates a new data object to hold only text for direct copy from flex grid object
        ' To use its data stored in clipboard, new data objects are needed for holding
        ' both text and RTF to mimic multi-selection cell copy (e.g. multiple rows) found in
        ' attributes, comment, refile, derivation grids

        ' Overloaded function 2
        ' Expanded coverage beyond PKM grid and Local/Global panes
        ' Added routines to process a selection of items
        ' Place on clipboard by involving data object copy

        ' Cannot use the KMList list of handles to process single cells only, or
        ' multiple, contiguous segments of cells from flex objects.

        ' Get flex items from the visual grid

        ' Collect text, HTML, and RTF strings for the cells in the grid (where appropriate)
        Dim RTFStr As String = ""
        Dim sHTML As String = ""
        Dim HTMLStr As String = "", HTMLStr2 As String = ""
        Dim TextStr As String = "", TextStr2 As String = ""

        ' html utility variables
        Dim h1 As Integer, h2 As Integer, h5 As Integer, h6 As Integer, h3 As Integer, h4 As Integer, h7 As Integer
        Dim p As String, s As Integer
        Dim ObjData As System.Windows.Forms.DataObject
        Dim RComp As Boolean
        Dim fileGrid As String
        Dim StCol As String = "", StRow As String = ""
        Dim SComp As Boolean
        Dim styleString, sbuffer As String

        Try
            ' RowSel below 1 or a negative Row counts as no selection: the user is told and
            ' Nothing is returned.
            If flexGrid.RowSel < 1 Or flexGrid.Row < 0 Then
                MainForm.frmTopOff()
                Dim msg As String = "You must highlight one or more rows before you can cut or copy. Left-click to highlight a row. Left-click and drag to highlight multiple rows."
                Dim hdg As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg, MsgBoxStyle.OkOnly, hdg)
                MainForm.frmTopOn()
                Return Nothing
            End If

            ' While a cell is being edited, meaning EditSeg is set for a flexGrid copy, only the
            ' edit text is copied. This path puts it on the clipboard itself and returns Nothing,
            ' so PlaceOnClipboard adds nothing further.
            If EditSeg <> "" And CurCopItemType = "flexGrid" Then
                ' Use the values stored in the editing memory variable
                ' Place on clipboard by involving data object copy

                ObjData = New DataObject
                ObjData.SetData(DataFormats.Text, False, EditSeg)
                System.Windows.Forms.Clipboard.SetDataObject(ObjData)
                Return Nothing
            End If

            ' The Html format uses the Windows HTML clipboard layout. A header of five lines gives
            ' ten-digit offsets to the document and to the fragment; the document follows, with
            ' the fragment marked by the StartFragment and EndFragment comments.
            sHTML = "<html>" + _
                    "<head>" + _
                    "<meta http-equiv=Content-Type content=""text/html; charset=utf-8"">" + _
                    "<meta name=Generator content=""episTree"">" + _
                    "</head>" + vbCrLf
            sHTML = sHTML + "<body>" + vbCrLf
            sHTML = sHTML & "<!--StartFragment-->" & vbCrLf ' HTML start point
            ' s is the length of everything up to and including the StartFragment marker line, so
            ' the fragment starts right after it.
            s = Len(sHTML)
            StCol = ""
            HTMLStr = HTMLStr & "<table>" & vbCrLf
            ' Walk the selected block of cells in the flexgrid
            For h1 = flexGrid.Row To flexGrid.RowSel
                ' The copied block runs from Row/Col to RowSel/ColSel, and a header row of
                ' captions from grid row 0 is added once, before the first data row. The text form
                ' separates cells with tabs and rows with CRLF, with no separator after the last
                ' cell or row. Example: rows 2 to 3 and columns 1 to 2 holding a, b, c, d give "a"
                ' TAB "b" CRLF "c" TAB "d".
                If h1 = flexGrid.Row Then
                    HTMLStr = HTMLStr & "<tr>" & vbCrLf
                    For h3 = flexGrid.Col To flexGrid.ColSel
                        HTMLStr = HTMLStr & " <th>" & flexGrid(0, h3) & "</th>" & vbCrLf
                    Next
                    HTMLStr = HTMLStr & "</tr>" & vbCrLf
                End If
                HTMLStr = HTMLStr & "<tr>" & vbCrLf
                For h3 = flexGrid.Col To flexGrid.ColSel
                    HTMLStr = HTMLStr & " <td>" & flexGrid(h1, h3) & "</td>" & vbCrLf
                    TextStr = TextStr & flexGrid(h1, h3)
                    If h3 < flexGrid.ColSel Then TextStr = TextStr & vbTab
                Next
                HTMLStr = HTMLStr & "</tr>" & vbCrLf
                If h1 < flexGrid.RowSel Then TextStr = TextStr & vbCrLf
            Next
            HTMLStr = HTMLStr & "</table>" & vbCrLf
            h6 = Len(HTMLStr)
            HTMLStr2 = "<!--EndFragment-->" & vbCrLf ' HTML end point
            HTMLStr2 = HTMLStr2 & "</body>" & vbCrLf
            HTMLStr2 = HTMLStr2 & "</html>"
            h6 = Len(HTMLStr)
            h2 = 105 + Len(sHTML)
            sHTML = sHTML + HTMLStr + HTMLStr2
            h4 = Len(sHTML)
            styleString = "Version:1.0" + vbCrLf
            ' 105 is the length of the five header lines built here: 13 for Version, 22 for
            ' StartHTML, 20 for EndHTML, 26 for StartFragment and 24 for EndFragment, each number
            ' padded to ten digits. StartHTML therefore points just past the header, and every
            ' other offset adds 105.
            styleString = styleString + "StartHTML:0000000105" + vbCrLf
            ' sHTML already holds the whole document here, end markers included, so EndHTML is 105
            ' plus its length.
            styleString = styleString + "EndHTML:" + Format(105 + h4, "0000000000") + vbCrLf
            styleString = styleString + "StartFragment:" + Format(105 + s, "0000000000") + vbCrLf
            styleString = styleString + "EndFragment:" + Format(105 + s + h6, "0000000000") + vbCrLf
            sbuffer = styleString + sHTML + HTMLStr2
            ObjData = New DataObject
            ' Text and Html are both set with autoConvert False, so neither is offered under other
            ' formats.
            ObjData.SetData(DataFormats.Text, False, TextStr)
            ObjData.SetData(DataFormats.Html, False, sbuffer)
            Return ObjData
        Catch ex As Exception
            MsgBox("NewDataObject.2:" & vbCrLf & ex.ToString())
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Puts the grid copy on the clipboard. A Nothing result from NewDataObject means no selection,
    ''' or edit text already placed there, and then nothing is added.
    ''' </summary>
    Public Sub PlaceOnClipboard(ByVal CurCopItemType As String, ByVal EditSeg As String, ByVal EditCell As String,
                                ByVal flexGrid As C1.Win.C1FlexGrid.C1FlexGrid)

        Try
            Dim ObjData As System.Windows.Forms.DataObject = NewDataObject(CurCopItemType, EditSeg, EditCell, flexGrid)
            If ObjData IsNot Nothing Then
                System.Windows.Forms.Clipboard.SetDataObject(ObjData)
            End If
        Catch ex As Exception
            MsgBox("PlaceOnClipboard.2:" & vbCrLf & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Cuts a description at its first "&amp;LIST&amp;" marker; a marker at the very start gives
    ''' "". InStr is 1-based: "abc&amp;LIST&amp;x" gives p = 4 and returns "abc".
    ''' </summary>
    Private Function descReduced(ByVal desc As Object) As String
        ' Removes obsolete extra tags from older versions
        Dim p As Integer = InStr(CStr(desc), "&LIST&")
        If p > 0 Then
            If p = 1 Then
                Return ""
            End If
            Return Strings.Left(CStr(desc), p - 1)
        End If
        Return CStr(desc)
    End Function
    ''' <summary>
    ''' Copies model objects rather than grid cells. Each object in KMObjList adds an HTML table row
    ''' and a text line, with columns chosen by the XML element name of the object's source node.
    ''' After the visible part comes an &lt;xbody&gt; block holding a copysource element with the
    ''' copy type and edit text, followed by each object's OuterXml. GetXMLFromDataObject and
    ''' GetFromDataObject read that block back on paste.
    ''' </summary>
    Public Function NewDataObject(ByVal CurCopItemType As String, ByVal EditSeg As String, ByVal EditCell As String, Optional ByVal KMObjList As KMList = Nothing) As DataObject
        Dim h2 As Integer, h4 As Integer, h5 As Integer, h6 As Integer, h7 As Integer
        Dim namestr As String = "", subEnt As KMEntity, sourceattributename As String, embattval As String, sourcedesc As String
        Dim t As Object, rstr As String = "", FileData As String
        Dim s As String, styleString As String, tsb As String, TextStr As String = ""
        Dim LocMode As Boolean, listTag As String
        Dim p As Integer = 0, summaryString As String = ""
        Dim sText As String = "", sHTML As String = "", sTextHTML As String = ""
        Dim h As Object, ObjData As System.Windows.Forms.DataObject, myNode As System.Xml.XmlNode
        Dim locvar As KMLocalVar, gvar As KMGlobalVar, containerType As String
        h2 = 105 : p = 0 : sourceattributename = "" : embattval = "" : sourcedesc = ""

        ' containerType is the list's runtime class name and becomes the table's title attribute.
        containerType = CStr(TypeName(KMObjList))

        Try

            sHTML = "<html>" + _
                "<head>" + _
                "<meta http-equiv=Content-Type content=""text/html; charset=utf-8"">" + _
                "<meta name=Generator content=""episTree"">" + _
                "</head>" + vbCrLf
            sHTML = sHTML + "<body>" + vbCrLf

            sHTML = sHTML & "<!--StartFragment-->" & vbCrLf ' HTML start point
            h6 = Len(sHTML)
            tsb = tsb + "<table title=""" + containerType + """>" + vbCrLf
            For Each h In KMObjList
                myNode = h.pr_SourceNode
                listTag = myNode.Name + "-List"
                ' p counts the rows written. The header row is produced from the first object's
                ' element name only, so the columns fit a list holding one kind of object.
                If p = 0 Then
                    tsb = tsb & "<tr>" & vbCrLf
                    Select Case myNode.Name
                        Case "KM-Entity"
                            tsb = tsb + "  <th>Entity Name</th>" & vbCrLf
                        Case "Ent-Attribute"
                            tsb = tsb + "  <th>Name</th>" & vbCrLf
                            tsb = tsb + "  <th>Value</th>" & vbCrLf
                            tsb = tsb + "  <th>Description</th>" & vbCrLf
                        Case "Att-Derivation"
                        Case "DExp"
                            tsb = tsb + "  <th>Rule</th>" & vbCrLf
                        Case "Comment"
                            tsb = tsb + "  <th>Description</th>" & vbCrLf
                        Case "Reference"
                            tsb = tsb + "  <th>Name</th>" & vbCrLf
                            tsb = tsb + "  <th>Source Attribute</th>" & vbCrLf
                            tsb = tsb + "  <th>Source Entity</th>" & vbCrLf
                            tsb = tsb + "  <th>Value</th>" & vbCrLf
                            tsb = tsb + "  <th>Description</th>" & vbCrLf
                        Case "Reference-File"
                            tsb = tsb + "  <th>Alias</th>" & vbCrLf
                            tsb = tsb + "  <th>Filename</th>" & vbCrLf
                            tsb = tsb + "  <th>Notes</th>" & vbCrLf
                            tsb = tsb + "  <th>Full Pathname</th>" & vbCrLf
                    End Select
                    tsb = tsb + " </tr>" & vbCrLf
                End If
                p += 1
                tsb = tsb + " <tr>" & vbCrLf

                Select Case myNode.Name
                    Case "KM-Entity"
                        tsb = tsb + "  <td>" + CType(h, KMEntity).Name + "</td>" & vbCrLf
                        namestr = CType(h, KMEntity).Name
                    Case "Ent-Attribute"
                        tsb = tsb + "  <td>" + CType(h, KMEntAttribute).Name + "</td>" & vbCrLf
                        namestr += CType(h, KMEntAttribute).Name & vbTab
                        tsb = tsb + "  <td>" + CType(h, KMEntAttribute).Value + "</td>" & vbCrLf
                        namestr += CType(h, KMEntAttribute).Value & vbTab
                        tsb = tsb + "  <td>" + CType(h, KMEntAttribute).Description + "</td>" & vbCrLf
                        namestr += CType(h, KMEntAttribute).Description
                    Case "Att-Derivation"
                    Case "DExp"
                        tsb = tsb + "  <td>" + CType(h, KMDExp).DExpression + "</td>" & vbCrLf
                        namestr += CType(h, KMDExp).DExpression
                    Case "Comment"
                        tsb = tsb + "  <td>" + CType(h, KMComment).Text + "</td>" & vbCrLf
                        namestr += CType(h, KMComment).Text
                        sTextHTML = sTextHTML + CType(h, KMComment).uText
                    Case "Reference"
                        ' A reference whose UID begins with "L" is read through a KMLocalVar, and
                        ' any other through a KMGlobalVar. Without a direct source attribute, the
                        ' attribute name comes from that helper and the value and description from
                        ' the reference's embedded copies. With one, all three come from the
                        ' source attribute.
                        LocMode = CType(h, KMReference).UID.StartsWith("L")
                        If LocMode Then
                            locvar = New KMLocalVar(CType(h, KMReference), MainForm)
                            tsb = tsb + "  <td>" + CType(h, KMReference).name + "</td>" & vbCrLf
                            namestr += CType(h, KMReference).name & vbTab
                            If CType(h, KMReference).DirectSourceAttribute Is Nothing Then
                                sourceattributename = locvar.SourceAttributeName
                                embattval = CType(h, KMReference).EmbeddedValue
                                sourcedesc = CType(h, KMReference).EmbeddedDescription
                            Else
                                sourceattributename = CType(h, KMReference).DirectSourceAttribute.Name
                                embattval = CType(h, KMReference).DirectSourceAttribute.Value
                                sourcedesc = CType(h, KMReference).DirectSourceAttribute.Description
                            End If
                            tsb = tsb + "  <td>" + sourceattributename + "</td>" & vbCrLf
                            namestr += sourceattributename & vbTab
                            tsb = tsb + "  <td>" + CType(h, KMReference).PathName + "</td>" & vbCrLf
                            namestr += CType(h, KMReference).PathName & vbTab
                            tsb = tsb + "  <td>" + embattval + "</td>" & vbCrLf
                            namestr += embattval & vbTab
                            tsb = tsb + "  <td>" + descReduced(sourcedesc) + "</td>" & vbCrLf
                            namestr += descReduced(sourcedesc)
                        Else
                            gvar = New KMGlobalVar(CType(h, KMReference), MainForm)
                            tsb = tsb + "  <td>" + CType(h, KMReference).name + "</td>" & vbCrLf
                            namestr += CType(h, KMReference).name & vbTab
                            If CType(h, KMReference).DirectSourceAttribute Is Nothing Then
                                sourceattributename = gvar.SourceAttributeName
                                embattval = CType(h, KMReference).EmbeddedValue
                                sourcedesc = CType(h, KMReference).EmbeddedDescription
                            Else
                                sourceattributename = CType(h, KMReference).DirectSourceAttribute.Name
                                embattval = CType(h, KMReference).DirectSourceAttribute.Value
                                sourcedesc = CType(h, KMReference).DirectSourceAttribute.Description
                            End If
                            tsb = tsb + "  <td>" + sourceattributename + "</td>" & vbCrLf
                            namestr += sourceattributename & vbTab
                            tsb = tsb + "  <td>" + CType(h, KMReference).PathName + "</td>" & vbCrLf
                            namestr += CType(h, KMReference).PathName & vbTab
                            tsb = tsb + "  <td>" + embattval + "</td>" & vbCrLf
                            namestr += embattval & vbTab
                            tsb = tsb + "  <td>" + descReduced(sourcedesc) + "</td>" & vbCrLf
                            namestr += descReduced(sourcedesc)
                        End If
                    Case "Reference-File"
                        tsb = tsb + "  <td>" + CType(h, KMReferenceFile).FileAlias + "</td>" & vbCrLf
                        namestr += CType(h, KMReferenceFile).FileAlias & vbTab
                        tsb = tsb + "  <td>" + CType(h, KMReferenceFile).FileName + "</td>" & vbCrLf
                        namestr += CType(h, KMReferenceFile).FileName & vbTab
                        tsb = tsb + "  <td>" + CType(h, KMReferenceFile).Notes + "</td>" & vbCrLf
                        namestr += CType(h, KMReferenceFile).Notes & vbTab
                        tsb = tsb + "  <td>" + CType(h, KMReferenceFile).Path + "</td>" & vbCrLf
                        namestr += CType(h, KMReferenceFile).Path
                End Select

                tsb = tsb + " </tr>" & vbCrLf
                namestr = namestr & ""
            Next
            tsb = tsb + "</table>" & vbCrLf

            h2 = Len(tsb)
            ' s is the part after the visible table: the end markers, then the <xbody> block that
            ' carries the data for a paste into this program.
            s = "<!--EndFragment-->" & vbCrLf ' HTML end point
            s = s + "</body>" & vbCrLf
            s = s + "<xbody>" & vbCrLf
            ' EditSeg and EditCell are escaped into their attribute values, so LoadXml on paste
            ' reads back the text as copied.
            s = s + "<copysource type=""" & CurCopItemType & """ seg=""" & ElbeVik.PKM.parseStringForXML(EditSeg) & """ cell=""" & ElbeVik.PKM.parseStringForXML(EditCell) & """/>" & vbCrLf
            ' The wrapper element is named after the last object's element plus "-List", for
            ' example Comment-List.
            s = s + "<" & listTag & ">" & vbCrLf
            For Each h In KMObjList
                myNode = h.pr_SourceNode
                ' OuterXml gives each object's node with all its children as markup.
                s = s + myNode.OuterXml + vbCrLf
            Next
            s = s + "</" & listTag & ">" & vbCrLf
            s = s + "</xbody>" & vbCrLf
            s = s + "</html>"

            h2 = Len(tsb)
            h7 = 105 + Len(sHTML)

            sHTML = sHTML + tsb + s
            h4 = Len(sHTML)
            styleString = "Version:1.0" + vbCrLf
            styleString = styleString + "StartHTML:0000000105" + vbCrLf
            styleString = styleString + "EndHTML:" + Format(105 + h4, "0000000000") + vbCrLf
            ' h6 marks where the table starts and h2 is its length, so the fragment spans the
            ' table. Both are shifted by the 105-character header, as in the grid overload.
            styleString = styleString + "StartFragment:" + Format(105 + h6, "0000000000") + vbCrLf
            styleString = styleString + "EndFragment:" + Format(105 + h6 + h2, "0000000000") + vbCrLf
            FileData = styleString + sHTML + s & ""
            ObjData = New DataObject

            ' Copies from the comment grid carry no Html: the collected plain text goes under the
            ' custom "Comment" format and the comments' uText under Text. All other copies put the
            ' plain text under Text and the full Html block under Html, both with autoConvert
            ' False.
            If CurCopItemType = "KMCommentGrid" Then
                ObjData.SetData("Comment", namestr)
                ObjData.SetData(DataFormats.Text, sTextHTML)
            Else
                ObjData.SetData(DataFormats.Text, False, namestr)
                ObjData.SetData(DataFormats.Html, False, FileData)
            End If

            Return ObjData


        Catch ex As Exception
            MsgBox("PlaceOnClipboard:" & vbCrLf & ex.ToString())
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Puts the object-list copy on the clipboard; nothing is placed when NewDataObject returned
    ''' Nothing after an error.
    ''' </summary>
    Public Sub PlaceOnClipboard(ByVal CurCopItemType As String, ByVal EditSeg As String, ByVal EditCell As String, Optional ByVal KMObjList As KMList = Nothing)

        Try
            Dim ObjData As System.Windows.Forms.DataObject = NewDataObject(CurCopItemType, EditSeg, EditCell, KMObjList)
            If ObjData IsNot Nothing Then
                System.Windows.Forms.Clipboard.SetDataObject(ObjData)
            End If
        Catch ex As Exception
            MsgBox("PlaceOnClipboard.2:" & vbCrLf & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Works out what a data object holds and returns it through the ByRef arguments. The first
    ''' choice is the &lt;xbody&gt; copysource block written by NewDataObject. Without one, a file
    ''' drop is used; failing that, plain text, RTF or the custom "Comment" format is read from the
    ''' clipboard itself. SourceType becomes the copy type from the block, "FileDrop", or "*" for
    ''' anything else.
    ''' </summary>
    Public Sub GetFromDataObject(ByRef iData As IDataObject, ByRef sText As String,
                                 ByRef SourceType As String, ByRef CellContents As Collection)
        ' Interprets XML data in copy attributes and populates KMRestoreLocalObj, etc.
        ' Replaces previous version for populating the cell contents from copy instructions
        ' in HTML format.
        Dim a As Object, b As Object, b2 As Object, i As Integer
        Dim xdoc As System.Xml.XmlDocument = GetXMLFromDataObject(iData)
        Dim sSeg As String, sCell As String
        Dim myNode As System.Xml.XmlNode
        If xdoc Is Nothing Then
            myNode = Nothing
        Else
            ' CellContents is replaced by a new Collection only when XML was found. On the
            ' file-drop and plain paths, the caller's collection is added to as passed, so it must
            ' already exist; GetClipboardData clears it first.
            CellContents = Nothing
            CellContents = New Collection
            Try
                myNode = xdoc.SelectSingleNode("xbody/copysource")
            Catch ex As Exception
                myNode = Nothing
            End Try
        End If

        If myNode Is Nothing Then
            ' This is either a filedrop or the text is not of XML format
            If iData.GetDataPresent("FileDrop") Then
                SourceType = "FileDrop"
                Dim filename As String
                ' FileDrop data is an array of path strings, and each path becomes one entry.
                For Each filename In iData.GetData("FileDrop")
                    CellContents.Add(CObj(filename))
                Next
            Else
                ' This is likely copy or cut of non-PKM cells from another application
                SourceType = "*"
                ' Reads the clipboard itself and, since iData is ByRef, hands that object back to
                ' the caller. Text is preferred over RTF, and both are preferred over the custom
                ' Comment format. An empty clipboard reads as an empty data object (Mono gives Nothing).
                iData = If(System.Windows.Forms.Clipboard.GetDataObject(), New System.Windows.Forms.DataObject)
                If iData.GetDataPresent(DataFormats.Text) Then
                    sText = CStr(iData.GetData(System.Windows.Forms.DataFormats.Text))
                    CellContents.Add(CObj(sText))
                ElseIf iData.GetDataPresent(DataFormats.Rtf) Then
                    sText = CStr(iData.GetData(System.Windows.Forms.DataFormats.Rtf))
                    CellContents.Add(CObj(sText))
                ElseIf iData.GetDataPresent("Comment") Then
                    sText = CStr(iData.GetData("Comment"))
                    ' Break data into lines separated by the carriage-return-line-feed pair.
                    a = Split(sText, vbCrLf)
                    ' One entry per CRLF-separated line of the Comment text; text without a CRLF
                    ' gives a single entry.
                    For i = 0 To UBound(a)
                        CellContents.Add(a(i))
                    Next
                End If

            End If
        Else

            Try
                ' The type, seg and cell attributes must all exist; a missing one throws, is shown
                ' in a message box and leaves CellContents empty. When both the edit segment and
                ' the edit cell are filled, the segment wins.
                SourceType = myNode.SelectSingleNode("attribute::type").Value
                sSeg = myNode.SelectSingleNode("attribute::seg").Value
                sCell = myNode.SelectSingleNode("attribute::cell").Value
                If sSeg = "" Then
                    sText = sCell
                Else
                    sText = sSeg
                End If

                ' With neither edit field filled, the live clipboard's Text is used instead of
                ' iData as passed. iData is replaced by that clipboard object, which the caller
                ' receives through ByRef.
                If sText = "" Then
                    iData = System.Windows.Forms.Clipboard.GetDataObject()
                    If iData.GetDataPresent(DataFormats.Text) Then
                        sText = CStr(iData.GetData(System.Windows.Forms.DataFormats.Text))
                    End If
                End If
                ' Break data into lines separated by the carriage-return-line-feed pair.
                a = Split(sText, vbCrLf)

                ' Splitting on CRLF gives one entry per line: "a" CRLF "b" gives two entries, and
                ' an empty text still gives one empty entry.
                CellContents = New Collection
                ' To know length, must loop over entire text copy buffer worth of items
                For i = 0 To UBound(a)
                    CellContents.Add(a(i))
                Next
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Clears the caller's collection, so it must not be Nothing, and parses the current clipboard
    ''' through GetFromDataObject.
    ''' </summary>
    Public Sub GetClipboardData(ByRef sText As String, ByRef SourceType As String, ByRef CellContents As Collection)

        CellContents.Clear()
        ' An empty clipboard reads as an empty data object, as on .NET (Mono gives Nothing).
        Dim iData As System.Windows.Forms.IDataObject = If(System.Windows.Forms.Clipboard.GetDataObject(), New System.Windows.Forms.DataObject)
        GetFromDataObject(iData, sText, SourceType, CellContents)

    End Sub
    ''' <summary>
    ''' Reads the clipboard text as a table, splitting rows on CRLF and cells on tab. taN1 and taN2
    ''' return the row and column counts, the column count taken from the first row only, and tas
    ''' returns the raw text. A final empty line, as left by a trailing CRLF, is not counted.
    ''' Example: "a" TAB "b" CRLF "c" TAB "d" CRLF gives taN1 = 2, taN2 = 2 and cells a, b / c, d.
    ''' Without text on the clipboard, Nothing is returned.
    ''' </summary>
    Public Function GetTextTableFromClipBoard(ByRef taN1 As Integer, ByRef taN2 As Integer, ByRef tas As String) As Array

        ' Used to include external controls (e.g. text, checkbox, combobox within flexgrid cells
        ' for controlling variables (e.g. G- or L- variables).

        Dim i As Integer, j As Integer
        Dim z As Object, y As Object
        Dim x As String
        Dim cig(,) As String
        Dim iData As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject()

        Try

            If iData.GetDataPresent(DataFormats.Text) Then

                x = CStr(iData.GetData(System.Windows.Forms.DataFormats.Text))
                tas = x
                z = Split(x, vbCrLf)
                ' Before splitting into individual strings, read twice to accomodate items 
                y = Split(z(0), Chr(9))

                taN1 = UBound(z) + 1
                taN2 = UBound(y) + 1

                Dim x1 As Integer, x2 As Integer

                x1 = UBound(z)
                x2 = UBound(y)
                ' ReDim takes upper bounds, so the array has one spare row and one spare column
                ' beyond the counted ones.
                ReDim cig(UBound(z) + 1, UBound(y) + 1)
                For x1 = 0 To UBound(z)
                    y = Split(z(x1), Chr(9))
                    ' A line is stored unless it is the last line, empty and without a tab; only
                    ' that case lowers taN1.
                    If x1 < UBound(z) Or z(x1) <> "" Or UBound(y) > 0 Then
                        For x2 = 0 To UBound(y)
                            cig(x1, x2) = CStr(y(x2))
                        Next
                    Else
                        taN1 = taN1 - 1
                    End If
                Next
                Return cig
            Else

                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("GetTextTableFromClipBoard: " & vbCrLf & ex.ToString())
        End Try
        Return Nothing
    End Function
    Public Function GetXMLFromClipboard() As System.Xml.XmlDocument

        ' Interprets XML data in copy attributes and populates KMRestoreLocalObj, etc.
        Dim iData As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject()
        ' GetXMLFromDataObject now interprets HTML content converted to XML data
        Return GetXMLFromDataObject(iData)

    End Function
    ''' <summary>
    ''' Reads the Windows HTML clipboard header from the first five lines and cuts out the document
    ''' between StartHTML and EndHTML. Only its &lt;xbody&gt;...&lt;/xbody&gt; part is loaded as
    ''' XML. Html without that block, as from other programs, gives Nothing, and so does a data
    ''' object without Html. XmlResolver is set to Nothing so LoadXml fetches no external entities
    ''' or DTDs.
    ''' </summary>
    Public Function GetXMLFromDataObject(ByRef iData As IDataObject) As System.Xml.XmlDocument
        Dim a As Object, b As Object
        Dim xdoc As New System.Xml.XmlDocument
        xdoc.XmlResolver = Nothing
        Try
            If iData.GetDataPresent(DataFormats.Html) Then
                ' This is HTML
                Try
                    Dim z1 As String = iData.GetData(DataFormats.Html).GetType.ToString
                    Dim z As String = CStr(iData.GetData(DataFormats.Html))
                    Dim z3 As String
                    Dim nStartHTML As Integer
                    Dim nEndHTML As Integer
                    Dim nStartFragment As Integer
                    Dim nEndFragment As Integer
                    Dim i As Integer
                    Dim HTMLStart As Integer
                    Dim Lines As Object = Split(z, vbCrLf)
                    For i = 0 To 4
                        ' Each header line has the form Name:digits, and CInt reads the digits
                        ' with their leading zeros. Lines with other names, such as Version, are
                        ' ignored.
                        Dim colonPos As Object = Split(Lines(i), ":")
                        Select Case colonPos(0)
                            Case "StartHTML"
                                nStartHTML = CInt(colonPos(1))
                                HTMLStart = InStr(z, "<html")
                            Case "EndHTML"
                                nEndHTML = CInt(colonPos(1))
                            Case "StartFragment"
                                nStartFragment = CInt(colonPos(1))
                                HTMLStart = InStr(z, "<!--StartFragment-->")
                            Case "EndFragment"
                                nEndFragment = CInt(colonPos(1))
                        End Select
                    Next
                    ' Mid$ is 1-based, so nStartHTML + 1 starts at the character at that
                    ' zero-based offset, and the length stops one character short of EndHTML.
                    ' Example: StartHTML 105 and EndHTML 905 take 799 characters from position
                    ' 106.
                    z3 = Mid$(z, nStartHTML + 1, nEndHTML - nStartHTML - 1)
                    z = Mid$(z, nStartFragment + 1, nEndFragment - nStartFragment - 1)
                    ' InStr is 1-based too, so Mid$ from i2 starts exactly at "<xbody>".
                    Dim i2 As Integer = InStr(z3, "<xbody>")
                    If i2 > 0 Then
                        z3 = Mid$(z3, i2) ' finds position of the next "<"
                        i2 = z3.IndexOf("</xbody>")

                        ' IndexOf is zero-based and "</xbody>" is 8 characters long, so Left
                        ' keeps the closing tag and nothing after it. Example: with the closing
                        ' tag at index 120, the first 128 characters are kept.
                        z3 = Strings.Left(z3, i2 + 8)
                        ' A parse failure goes to the inner Catch, which shows a message; the
                        ' function then ends with Nothing.
                        xdoc.LoadXml(z3)
                        Return xdoc
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    MsgBox("GetXMLFromClipboard(A):" & vbCrLf & ex.ToString())
                End Try
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("GetXMLFromClipboard(B):" & vbCrLf & ex.ToString())
            Return Nothing
        End Try
    End Function
#End Region

#Region "       Management Methods       "
    ''' <summary>
    ''' Derives a display name from a reference UID. A leading "G" is dropped. Otherwise a UID
    ''' longer than 37 characters loses its first character and its last 36, anything shorter is
    ''' returned whole, and "" gives "". Example: a 40-character UID not starting with "G" gives its
    ''' characters at positions 1 to 3.
    ''' </summary>
    Public Function GetRefNameFromUID(ByVal UID As String) As String
        Dim l As Integer = UID.Length
        If l > 0 Then
            If UID.Substring(0, 1) = "G" Then
                Return UID.Substring(1)
            ElseIf l > 37 Then
                ' Conditional statement added for reverse compatibilty from 03.xx to 03u.xx
                Return UID.Substring(1, l - 37)
            Else
                Return UID
            End If
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Pastes the clipboard's text table into the grid at the current cell. A single selected cell
    ''' takes the first clipboard cell into the open editor's selected text, or, with no editor, the
    ''' whole clipboard text through pluginData. For a larger selection, the code asks for
    ''' confirmation when the selection's shape differs from the clipboard table, and again when
    ''' that area already has text. It refuses a paste past the last column and asks about one past
    ''' the last row, then writes the table cell by cell.
    ''' </summary>
    Public Sub Paste_Cells(ByRef f As pnlGrid)

        ' Regarding paste into one cell:
        '   Handle only the cell hilighted with the mouse.
        '****************************************************************************
        '// KMW0001: You may experience loss of data. Do you wish to continue?
        '// KMW0002: Pasting new data will replace existing data in the selected area. Do you wish to continue?
        '// KMW0003: Unable to continue because selected area extends beyond available data areas.
        '// KMW0004: Selected area extends beyond available rows. New rows will be added as necessary. Do you wish to continue?

        Dim flexGrid As C1.Win.C1FlexGrid.C1FlexGrid = f.flexGrid

        Dim i1 As Integer, i2 As Integer, i3 As Integer, i4 As Integer, sSegRel As String = ""
        Dim Result As MsgBoxResult, dumeditor As Control
        i1 = flexGrid.Row
        i2 = flexGrid.Col
        Dim taN1, taN2 As Integer
        Dim tas As String
        ' tabArray is Nothing when the clipboard holds no text, and taN1, taN2 and tas then keep
        ' their initial values.
        Dim tabArray(,) As String = GetTextTableFromClipBoard(taN1, taN2, tas)
        Dim DirectPaste As Boolean = False
        Dim i10, j10 As Integer

        '****************************************************************************
        ' KMW0001
        Try

            Dim currgridcols As Integer, currgridrows As Integer
            ' Math.Abs allows a selection made upward or leftward, and both end cells count: Row 3
            ' with RowSel 5 is 3 rows.
            currgridrows = Math.Abs(flexGrid.RowSel - flexGrid.Row) + 1
            currgridcols = Math.Abs(flexGrid.ColSel - flexGrid.Col) + 1
            i4 = i1 + currgridrows - 1
            i3 = i2 + currgridcols - 1
            ' Return cells only. Code below does not handle return of attribute handles
            If currgridrows = 1 And currgridcols = 1 Then
                ' Handles the single cell paste process
                dumeditor = flexGrid.Editor
                If dumeditor IsNot Nothing Then
                    CType(dumeditor, TextBox).SelectedText = tabArray(0, 0)
                    Exit Sub
                End If
                ' pluginData receives the raw clipboard text here, tabs and line breaks included,
                ' not a single cell.
                f.pluginData(i1, i2, tas)
                Exit Sub
            End If
            ' A shape mismatch only asks; the paste then goes ahead with the clipboard's own
            ' shape. Any non-empty cell of that area that lies inside the grid triggers the
            ' overwrite question.
            If (taN1 <> currgridrows Or taN2 <> currgridcols) And Not (currgridrows = 1 And currgridcols = 1) Then
                Result = TextCust.CkMsg.Display("KMW0001", "")
                If Result = vbCancel Then
                    Exit Sub
                End If
                ' Only target cells that exist in the grid are tested, and a single non-empty one
                ' is enough to ask KMW0002.
                For i10 = 0 To taN1 - 1
                    For j10 = 0 To taN2 - 1
                        If i1 + i10 <= flexGrid.Rows.Count - 1 AndAlso i2 + j10 <= flexGrid.Cols.Count - 1 AndAlso flexGrid(i1 + i10, i2 + j10) <> "" Then
                            DirectPaste = True
                        End If
                    Next
                Next
                If DirectPaste Then
                    Result = TextCust.CkMsg.Display("KMW0002", "")
                    If Result = vbCancel Then
                        Exit Sub
                    End If
                End If

            End If

            ' KMW0003
            If flexGrid.Col + taN2 - 1 >= flexGrid.Cols.Count Then
                ' The answer is not examined: whatever is chosen, the paste ends here.
                Result = TextCust.CkMsg.Display("KMW0003", "")
                Exit Sub
            End If

            ' Unlike KMW0003, this question lets the paste go on. Clipboard rows that fall beyond
            ' the last grid row are then skipped by the bounds test below.
            If flexGrid.Row + taN1 - 1 >= flexGrid.Rows.Count Then
                Result = TextCust.CkMsg.Display("KMW0004", "")
                If Result = vbCancel Then
                    Exit Sub
                End If
            End If

            ' The table is written in its own shape from the current cell, whatever the size of
            ' the selected area.
            For i10 = 0 To taN1 - 1
                For j10 = 0 To taN2 - 1
                    ' And is not short-circuit here, but both sides only compare numbers, so
                    ' nothing is read out of range.
                    If i1 + i10 <= f.flexGrid.Rows.Count - 1 And i2 + j10 <= f.flexGrid.Cols.Count - 1 Then
                        f.pluginData(i1 + i10, i2 + j10, tabArray(i10, j10))
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the nTag of the target node. The tree's last lightly highlighted node comes first;
    ''' the selected node is used when reading that one throws, for instance because it is Nothing.
    ''' When both fail, WarnOf beeps, shows a message if DebugFlag is set, and Nothing is returned.
    ''' </summary>
    Public Function GetTargetNode(ByVal DVTree As TreeViewWithControls) As nTag
        Dim sourceNTag As nTag
        Try
            sourceNTag = CType(DVTree.previousLightHighlightedNode.Tag, nTag)
        Catch ex As Exception
            Try
                sourceNTag = CType(DVTree.SelectedNode.Tag, nTag)
            Catch ex2 As Exception
                WarnOf("No selected node can be found")
                Return Nothing
            End Try
        End Try
        Return sourceNTag
    End Function
    ''' <summary>
    ''' Plain result of parseFontForWord; formatFooter and formatSection read it to set a Word
    ''' range's font.
    ''' </summary>
    Public Class fontForWord
        Public Name As String = ""
        ''' <summary>
        ''' Text as cut from the font string, leading space included, for example " 12"; callers
        ''' turn it into a number with CSng.
        ''' </summary>
        Public Size As String = ""
        ''' <summary>
        ''' Stays 0, the value of wdColorBlack, when no colour is found.
        ''' </summary>
        Public Color As Microsoft.Office.Interop.Word.WdColor
        Public Bold As Boolean = False
        Public Italic As Boolean = False
        Public Underline As Boolean = False
    End Class

#End Region


End Module

' Handles selection, coloring and keyboard input for a tree whose node Tags hold an object in
' kmObject (entities, attributes, references and plain-string category nodes). AfterSelect
' branches on the runtime type name of the selected node's object. It sets the shared Current*
' fields on frmPKMMain and refreshes whichever subordinate forms are open. The mainForm flags
' inInsertLocals, inMovingUpDown and tmrKeyScrollRunning coordinate the handlers: key handlers
' raise them, and AfterSelect returns early on the first two. Small helpers restore node colors by
' object type, edit "&LIST&"/"&SEL&" descriptor strings, and select the grid row whose column 1
' matches the node's object name.
#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid
Imports System.Drawing

Imports ElbeVik
#End Region

Partial Class TreeViewWithControls
    Inherits TreeView

#Region "Global Variables"

#End Region
    ''' <summary>
    ''' Runs on every selection change, from mouse or keys, and keeps the shared Current* state on
    ''' frmPKMMain in step with the chosen node before the open forms redraw from it.
    ''' </summary>
    Private Sub MyBase_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterSelect
        Dim tKmObjectClass As String
        Dim entityKMRef As KMReference

        ' Set before the guard returns, so this tree becomes the current tree even when the rest
        ' of the handler is skipped.
        frmPKMMain.CurrentTreeDV = Me

        If mainForm.inInsertLocals Then Return
        If isRangeSelected Then Return
        If mainForm.inMovingUpDown Then Return
        ' inCollapseExpand is consumed here: it is reset and the handler returns, so only the
        ' first selection after a collapse or expand is ignored.
        If inCollapseExpand Then
            'finally I found the problems with expand nodes:
            'it was conflicting with code that registered the double-click
            inCollapseExpand = False

            Return
        End If

        ' A one-shot flag like the one above: the first selection after an attribute insert is
        ' skipped and the flag is cleared.
        If mainForm.inInsertAttributes Then
            mainForm.inInsertAttributes = False
            Return
        End If
        If frmPKMMain.frmRefFile IsNot Nothing Then

            ' Transfering Current Node to PreviousLightedNode
            frmPKMMain.frmRefFile.btnOpen.Enabled = False
            frmPKMMain.frmRefFile.btnOpenOptions.Enabled = False
            frmPKMMain.frmRefFile.btnReplace.Enabled = False
        End If
        ' CurrentNode changes only after all guards pass, so in a suppressed case it still points
        ' at the previous node even though the tree's selection moved.
        CurrentNode = e.Node
        ' The Insert items follow the node chosen by keys as well as by the mouse.
        setInsertContextMenu(e.Node)

        ' The old light highlight is cleared before the new node is recorded, so at most the
        ' latest selected node keeps that role.
        Me.clearLightHighlightCurentNodes()
        previousLightHighlightedNode = CurrentNode

        ' Skipped while switching or refreshing so the PKM's remembered tag object is not
        ' overwritten by selections the program makes itself.
        If (Not mainForm.inSwitchingPKM) And Not mainForm.inRefresh Then
            Me.currentPKM.currentNodeTagObject = Me.previousLightHighlightedNode.Tag.kmObject
        End If

        frmPKMMain.CurrentGridType = KMGridType.NoGrid
        ' The dispatch compares the simple type name string, so only exact type names match; an
        ' object of any other type runs no branch and leaves the Current* fields as they were,
        ' apart from CurrentGridType.
        tKmObjectClass = CurrentNode.Tag.kmObject.GetType.Name
        Me.selectNodeFlag = True

        Select Case tKmObjectClass
            Case "KMEntity"
                'KMEntity selected.
                '---------------------
                mainForm.isGlobalsTree = False
                frmPKMMain.CurrentEntity = CType(CurrentNode.Tag.kmObject, KMEntity)
                frmPKMMain.CurrentAttribute = Nothing
                frmPKMMain.CurrentVariable = Nothing
                frmPKMMain.CurrentVariableSaved = Nothing
                frmPKMMain.CurrentDerivation = Nothing
                frmPKMMain.CurrentDExpression = Nothing
                ' While inMove is set the subordinate grids and headers are not refreshed for each
                ' entity the move passes through.
                If Not inMove Then
                    GUIModules.updateSubordinatesForEntitity()
                    mainForm.UpdateFormHeaders(KMGridType.NoGrid)
                End If
                mainForm.isGlobalsTree = False
                ' The DXF selection step runs only in the design and drawing application types.
                If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                    mainForm.handleDxfSelect(CurrentNode)
                End If

                If frmPKMMain.frmRefFile IsNot Nothing Then
                    frmPKMMain.frmRefFile.btnBrowseFile.Enabled = True
                End If
            ' For an attribute, the derivation is first taken from the attribute so
            ' UpdateFormHeaders and frmDerivation.DisplayPKMData see it. It is cleared again below
            ' and left to setCurrentDerivation to set.
            Case "KMEntAttribute"
                'KMEntAttribute selected.
                '--------------------------
                mainForm.isGlobalsTree = False
                frmPKMMain.CurrentAttribute = CType(CurrentNode.Tag.kmObject, KMEntAttribute)
                frmPKMMain.CurrentVariable = Nothing
                frmPKMMain.CurrentVariableSaved = Nothing
                frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                frmPKMMain.CurrentDExpression = Nothing

                frmPKMMain.CurrentAttribute = CType(CurrentNode.Tag.kmObject, KMEntAttribute)
                Dim tAtt As KMEntAttribute = CType(CurrentNode.Tag.kmObject, KMEntAttribute)
                frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                ' The attribute's ParentObject must be a KMEntity; CType throws otherwise.
                frmPKMMain.CurrentEntity = CType(tAtt.ParentObject, KMEntity)
                frmPKMMain.CurrentAttribute = tAtt
                frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                If frmPKMMain.frmDerivation IsNot Nothing Then
                    frmPKMMain.frmDerivation.DisplayPKMData()
                End If
                frmPKMMain.CurrentDExpression = Nothing

                If frmPKMMain.formVarDefinition IsNot Nothing Then
                    ' During an attribute reload the variable definition form is not reset, so its
                    ' current contents survive the reselections the reload causes.
                    If Not Me.inReloadAttributes Then
                        frmPKMMain.formVarDefinition.InitializefrmVarDefinition(Nothing, False)
                        frmPKMMain.formVarDefinition.rbLocalVar.Enabled = True
                        frmPKMMain.formVarDefinition.rbLocalVar.Checked = True
                    End If
                End If

                If frmPKMMain.frmRefFile IsNot Nothing Then
                    frmPKMMain.frmRefFile.DisplayPKMData()
                    frmPKMMain.frmRefFile.btnBrowseFile.Enabled = True
                End If
                If frmPKMMain.frmComments IsNot Nothing Then
                    frmPKMMain.frmComments.DisplayPKMData()
                End If
                If frmPKMMain.frmLocal IsNot Nothing Then
                    frmPKMMain.frmLocal.DisplayPKMData()

                End If

                ' Cleared after the forms have drawn, so setCurrentDerivation starts from empty
                ' derivation and expression state.
                frmPKMMain.CurrentVariableSaved = Nothing
                frmPKMMain.CurrentDerivation = Nothing
                frmPKMMain.CurrentDExpression = Nothing

                frmPKMMain.setCurrentDerivation()

                mainForm.isGlobalsTree = False
            Case "KMReference"
                'KMReference selected.
                '----------------------------
                entityKMRef = CType(CurrentNode.Tag.kmObject, KMReference)
                frmPKMMain.CurrentVariable = entityKMRef
                frmPKMMain.CurrentVariableSaved = entityKMRef
                frmPKMMain.CurrentDerivation = entityKMRef.EmbAttribute.Derivation
                frmPKMMain.CurrentDExpression = Nothing

                ' A UID starting with "G" marks a global reference. Any other prefix takes the
                ' Else branch, which reads the entity from the grandparent node and the attribute
                ' from the parent node. Such a node must therefore sit two levels under an entity
                ' node, with an attribute node as its parent.
                If entityKMRef.UID.StartsWith("G") Then
                    'We are in the “Embedded PKM Reference List” under Globals tree
                    '-----------------------------------------------------
                    mainForm.isGlobalsTree = True
                    frmPKMMain.CurrentVariable = entityKMRef
                    frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentVariable.EmbAttribute.Derivation
                    ' Global references use the PKM-wide list; the local branch below uses the
                    ' parent attribute's LocalReferenceList instead.
                    frmPKMMain.CurrentReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList

                    If frmPKMMain.formVarDefinition IsNot Nothing Then
                        frmPKMMain.formVarDefinition.InitializefrmVarDefinition(entityKMRef, False)
                        frmPKMMain.formVarDefinition.rbGlobalVar.Checked = True
                    End If
                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        frmPKMMain.frmDerivation.DisplayPKMData()
                    End If
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        frmPKMMain.frmRefFile.DisplayPKMData()
                        frmPKMMain.frmRefFile.btnBrowseFile.Enabled = True
                    End If
                    If frmPKMMain.frmComments IsNot Nothing Then
                        frmPKMMain.frmComments.DisplayPKMData()
                    End If

                    'clear the local attributes because we're not in any of the other categories
                    If frmPKMMain.frmLocal IsNot Nothing Then
                        ' CurrentAttribute is cleared only when frmLocal is open; with it closed,
                        ' the previous attribute stays current.
                        GUIModules.RemoveAllRows(frmPKMMain.frmLocal.flexGrid)
                        frmPKMMain.CurrentAttribute = Nothing
                        mainForm.UpdateFormHeaders(KMGridType.NoGrid)
                    End If

                    frmPKMMain.CurrentVariable = entityKMRef
                    mainForm.isGlobalsTree = True

                Else
                    'We are in an Inheritance reference list. Reset CurrentEntity and CurrentAttribute
                    '-----------------------------------------------------------------------
                    mainForm.isGlobalsTree = False
                    ' The Tag objects must be a KMEntity and a KMEntAttribute or the casts throw,
                    ' which ties local reference nodes to that tree shape.
                    frmPKMMain.CurrentEntity = CType(CurrentNode.Parent.Parent.Tag.kmObject, KMEntity)
                    frmPKMMain.CurrentAttribute = CType(CurrentNode.Parent.Tag.kmObject, KMEntAttribute)
                    frmPKMMain.CurrentReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList

                    frmPKMMain.CurrentVariable = entityKMRef
                    frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentVariable.EmbAttribute.Derivation

                    If frmPKMMain.frmDerivation IsNot Nothing Then
                        frmPKMMain.frmDerivation.DisplayPKMData()
                    End If

                    'if the form is open, give localVar the focus
                    If frmPKMMain.formVarDefinition IsNot Nothing Then
                        frmPKMMain.formVarDefinition.InitializefrmVarDefinition(entityKMRef, True)
                        frmPKMMain.formVarDefinition.rbLocalVar.Enabled = True
                        frmPKMMain.formVarDefinition.rbLocalVar.Checked = True
                    End If
                    If frmPKMMain.frmRefFile IsNot Nothing Then
                        frmPKMMain.frmRefFile.DisplayPKMData()
                        frmPKMMain.frmRefFile.btnBrowseFile.Enabled = True
                    End If
                    If frmPKMMain.frmComments IsNot Nothing Then
                        frmPKMMain.frmComments.DisplayPKMData()
                    End If
                    If frmPKMMain.frmLocal IsNot Nothing Then
                        frmPKMMain.frmLocal.DisplayPKMData()
                    End If

                    ' CurrentVariable and the derivation are set again after the forms have drawn,
                    ' so the final state is the reference's own, whatever the display calls
                    ' changed.
                    frmPKMMain.CurrentVariable = entityKMRef
                    frmPKMMain.CurrentDerivation = frmPKMMain.CurrentVariable.EmbAttribute.Derivation
                    mainForm.isGlobalsTree = False
                End If
                ' Both reference branches end with a cleared expression and a recomputed
                ' derivation, as the attribute branch does.
                frmPKMMain.CurrentDExpression = Nothing
                frmPKMMain.setCurrentDerivation()

            ' Nodes whose kmObject is a plain String act as category nodes, such as the Globals
            ' category; every open detail grid is emptied since no single item is chosen.
            Case "String"
                'Globals category
                '-----------------
                If frmPKMMain.formVarDefinition IsNot Nothing Then
                    frmPKMMain.formVarDefinition.rbGlobalVar.Checked = True  'select global variables button
                End If

                If frmPKMMain.frmLocal IsNot Nothing Then
                    GUIModules.RemoveAllRows(frmPKMMain.frmLocal.flexGrid)
                End If
                If frmPKMMain.frmRefFile IsNot Nothing Then
                    GUIModules.RemoveAllRows(frmPKMMain.frmRefFile.flexGrid)
                    frmPKMMain.frmRefFile.btnBrowseFile.Enabled = False
                End If
                If frmPKMMain.frmComments IsNot Nothing Then
                    GUIModules.RemoveAllRows(frmPKMMain.frmComments.flexGrid)
                End If
                If frmPKMMain.frmDerivation IsNot Nothing Then
                    GUIModules.RemoveAllRows(frmPKMMain.frmDerivation.flexGrid)

                End If

                ' The entity is kept aside and cleared with the attribute and variable only for
                ' the header refresh, so the headers show no selection. It is then restored so
                ' later actions still have an entity context.
                Dim tEntity As KMEntity = frmPKMMain.CurrentEntity
                frmPKMMain.CurrentEntity = Nothing
                frmPKMMain.CurrentAttribute = Nothing
                frmPKMMain.CurrentVariable = Nothing
                mainForm.UpdateFormHeaders(KMGridType.NoGrid)
                frmPKMMain.CurrentEntity = tEntity
                mainForm.MMInsertGlobalReference.Enabled = True
                mainForm.isGlobalsTree = True
        End Select

        ' Allow references to be moved by dragging and dropping them into the location where they
        '   will be inserted

        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.flexGrid.AllowDrop = True
            frmPKMMain.frmRefFile.flexGrid.DropMode = DropModeEnum.Manual
        End If
    End Sub
    ''' <summary>
    ''' Compares FullPath exactly, starting with the node after TopNode and following
    ''' NextVisibleNode. Only nodes shown in expanded branches can be found; a path is matched by
    ''' text, so the first visible node with that path wins. Returns Nothing when the visible list
    ''' runs out.
    ''' </summary>
    Public Function GetNodeWithPath(ByVal fullpath As String) As TreeNode
        GetNodeWithPath = Nothing
        Dim tNode As TreeNode = Me.TopNode
        Do
            tNode = tNode.NextVisibleNode
            If tNode Is Nothing Then Exit Function
            If tNode.FullPath = fullpath Then
                Return tNode
            End If
        Loop Until tNode Is Nothing
        Return Nothing
    End Function


    ''' <summary>
    ''' Paints CurrentNode with the system selection colors; does nothing when no node is current.
    ''' </summary>
    Public Sub highlightNode()
        If Not (CurrentNode Is Nothing) Then
            CurrentNode.BackColor = System.Drawing.SystemColors.Highlight
            CurrentNode.ForeColor = System.Drawing.SystemColors.Window
        End If
    End Sub
    Public Sub clearNode()

        ' Both the current and the selected node get their type colors back through
        ' clearNodeColor; the light highlight is left alone for the tree named "DVGlobals" and
        ' during collapse or expand.
        If Not CurrentNode Is Nothing And Not Me.SelectedNode Is Nothing Then
            CurrentNode.BackColor = System.Drawing.SystemColors.Window
            CurrentNode.ForeColor = System.Drawing.SystemColors.ControlText
            clearNodeColor(CurrentNode)
            clearNodeColor(Me.SelectedNode)
        End If
        If Me.Name <> "DVGlobals" AndAlso Not inCollapseExpand Then
            Me.clearLightHighlightCurentNodes()

        End If
    End Sub
    ''' <summary>
    ''' Marks a node with the drag indicator color; nd must not be Nothing.
    ''' </summary>
    Public Sub setNodeSpotlight(ByVal nd As TreeNode)
        nd.BackColor = mainForm.dragIndicatorColor
        nd.ForeColor = System.Drawing.SystemColors.Window
    End Sub
    ''' <summary>
    ''' Restores a node's resting colors from the type of its kmObject, always on a window
    ''' background. The Tag must be Nothing or an nTag, or the cast throws. Untagged nodes, nodes
    ''' without an object and unmatched types all get default window text.
    ''' </summary>
    Public Sub clearNodeColor(ByVal nd As TreeNode)
        If nd Is Nothing Then Exit Sub
        Dim tag As nTag = CType(nd.Tag, nTag)
        If tag Is Nothing Then
            nd.BackColor = SystemColors.Window
            nd.ForeColor = SystemColors.WindowText
            Exit Sub
        End If
        If tag.kmObject Is Nothing Then
            nd.BackColor = SystemColors.Window
            nd.ForeColor = SystemColors.WindowText
            Exit Sub
        End If
        Dim objType As Type = tag.kmObject.GetType
        Dim vRef As KMReference
        Select Case objType.Name
            Case "KMEntity"
                nd.BackColor = System.Drawing.SystemColors.Window
                nd.ForeColor = mainForm.entityColor
            Case "KMEntAttribute"
                nd.BackColor = System.Drawing.SystemColors.Window
                nd.ForeColor = mainForm.attributeColor
            Case "KMReference"
                vRef = CType(tag.kmObject, KMReference)
                ' Only UIDs starting with "L" get the local variable color; global "G" references
                ' and other prefixes show as default text.
                If vRef.UID.StartsWith("L") Then
                    nd.BackColor = System.Drawing.SystemColors.Window
                    nd.ForeColor = mainForm.localVarColor
                Else
                    nd.BackColor = System.Drawing.SystemColors.Window
                    nd.ForeColor = SystemColors.WindowText
                End If
            Case Else
                nd.BackColor = SystemColors.Window
                nd.ForeColor = SystemColors.WindowText
        End Select
    End Sub


    ''' <summary>
    ''' Walks the list one piece at a time, cutting off each piece that does not match. Example:
    ''' pipedList "a | b|c" and str "b": pos 2 gives "a " trimmed to "a", no match, and the list
    ''' becomes " b|c". Then pos 2 gives " b" trimmed to "b", a match, so True. The comparison is
    ''' case-sensitive.
    ''' </summary>
    Private Function isPipedListMember(ByVal pipedList As String, ByVal str As String) As Boolean
        'returns true if str is a member of pipedList, otherwise false
        'pipedList has the form attName1|attName2|...|attNameN
        'str has the form attName1
        Dim pos As Integer
        Dim flagStillSearching As Boolean = True
        If str = "" Then Return False  'bad entry in str
        Do Until Not flagStillSearching
            pos = pipedList.IndexOf("|")
            If pos < 0 Then   'in last part of pipedList
                If pipedList.Trim.Equals(str.Trim) Then
                    Return True
                Else
                    Return False
                End If
            ElseIf pipedList.Substring(0, pos).Trim.Equals(str.Trim) Then
                Return True
            Else
                'get rid of piece of the string considered above
                If ((pos + 1) < pipedList.Length) Then
                    pipedList = pipedList.Substring(pos + 1)
                Else
                    Return False
                End If
            End If
        Loop
        Return False

    End Function

    ''' <summary>
    ''' Descriptor strings take the form Text&amp;LIST&amp;list&amp;SEL&amp;selection. Example:
    ''' "Size" with list "a|b" becomes "Size&amp;LIST&amp;a|b&amp;SEL&amp;".
    ''' "Size&amp;LIST&amp;x&amp;SEL&amp;y" with list "a" becomes
    ''' "Size&amp;LIST&amp;a&amp;SEL&amp;", dropping the old selection. An empty list cuts the
    ''' descriptor back to "Size", and when there is no "&amp;LIST&amp;", an empty list leaves the
    ''' descriptor unchanged.
    ''' </summary>
    Public Sub assignList(ByRef descr As String, ByVal list As String)
        'appends list to descr
        'standard form "Text&LIST&attList&SEL&attName
        'can have a selection, 0 or an attribute name
        Dim spotLIST As Integer


        spotLIST = descr.IndexOf("&LIST&")
        If spotLIST < 0 Then
            If list <> "" Then
                descr = descr & "&LIST&" & list & "&SEL&"
            End If
        ElseIf list <> "" Then
            descr = descr.Substring(0, spotLIST) & "&LIST&" & list & "&SEL&"
        Else
            descr = descr.Substring(0, spotLIST)

        End If
    End Sub

    ''' <summary>
    ''' Replaces everything after the first "&amp;SEL&amp;". If there is none, nothing changes, so
    ''' assignList with a non-empty list must run first. Example:
    ''' "Size&amp;LIST&amp;a|b&amp;SEL&amp;" with sel "b" gives
    ''' "Size&amp;LIST&amp;a|b&amp;SEL&amp;b".
    ''' </summary>
    Private Sub assignSelection(ByRef descr As String, ByVal sel As String)
        'appends selection to descr
        'standard form "Text&LIST&attList&SEL&selection
        'can have a selection of 0 or an attribute name 

        Dim spotSEL As Integer = descr.IndexOf("&SEL&")
        If spotSEL > -1 Then
            descr = descr.Substring(0, spotSEL) & "&SEL&" & sel
        End If

    End Sub


    ''' <summary>
    ''' Scans frmAtt's grid from row 1, comparing column 1 with the current node object's Name
    ''' through a late-bound Tag, and acts on the first match only. The matched node's object must
    ''' be a KMEntAttribute or the cast below throws.
    ''' </summary>
    Public Sub selectDataviewAttribute()
        'select the dataview attribute that correponds to the current node
        If frmPKMMain.frmAtt Is Nothing Then
            Return
        End If
        If CurrentNode Is Nothing OrElse CurrentNode.Tag Is Nothing Then
            Return
        End If
        Dim rowCounter As Integer
        For rowCounter = 1 To frmPKMMain.frmAtt.flexGrid.Rows.Count - 1
            If frmPKMMain.frmAtt.flexGrid.GetData(rowCounter, 1) = CurrentNode.Tag.KMObject.Name Then
                frmPKMMain.frmAtt.flexGrid.Select(rowCounter, 1)
                ' After Select, flexGrid.Row holds the matched row, so the subordinate grids
                ' refresh for that attribute before the headers redraw.
                frmPKMMain.frmAtt.UpdateSubordinateGrids(frmPKMMain.frmAtt.flexGrid.Row)
                frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                frmPKMMain.CurrentAttribute = CType(CurrentNode.Tag.kmObject, KMEntAttribute)
                frmPKMMain.CurrentDerivation = frmPKMMain.CurrentAttribute.Derivation
                Exit Sub
            End If

        Next rowCounter
    End Sub

    ''' <summary>
    ''' Works like selectDataviewAttribute on frmGlobal's grid, but leaves CurrentAttribute and
    ''' CurrentDerivation untouched.
    ''' </summary>
    Public Sub selectDataviewGlobal()
        'select the dataview attribute that correponds to the current node
        If frmPKMMain.frmGlobal Is Nothing Then
            Return
        End If
        If CurrentNode Is Nothing OrElse CurrentNode.Tag Is Nothing Then
            Return
        End If
        Dim rowCounter As Integer
        For rowCounter = 1 To frmPKMMain.frmGlobal.flexGrid.Rows.Count - 1
            Try
                If frmPKMMain.frmGlobal.flexGrid.GetData(rowCounter, 1) = CurrentNode.Tag.KMObject.Name Then

                    frmPKMMain.frmGlobal.flexGrid.Select(rowCounter, 1)
                    frmPKMMain.frmGlobal.UpdateSubordinateGrids(frmPKMMain.frmGlobal.flexGrid.Row)
                    frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                    Exit Sub
                End If
            Catch ex As Exception
                ' An exception from any row ends the scan quietly, leaving the grid selection as
                ' it was.
                Exit For
            End Try

        Next rowCounter
    End Sub
    ''' <summary>
    ''' Works like the other dataview selectors on frmLocal's grid; any exception is shown to the
    ''' user in a message box instead of propagating.
    ''' </summary>
    Public Sub selectDataviewlocal()
        Try
            'select the dataview attribute that corresponds to the current node
            If frmPKMMain.frmLocal Is Nothing Then
                Return
            End If
            If CurrentNode Is Nothing OrElse CurrentNode.Tag Is Nothing Then
                Return
            End If
            Dim rowCounter As Integer
            For rowCounter = 1 To frmPKMMain.frmLocal.flexGrid.Rows.Count - 1
                If frmPKMMain.frmLocal.flexGrid.GetData(rowCounter, 1) = CurrentNode.Tag.KMObject.Name Then
                    frmPKMMain.frmLocal.flexGrid.Select(rowCounter, 1)
                    If frmPKMMain.frmAtt IsNot Nothing Then
                        ' frmLocal's subordinate grids refresh only when frmAtt is open, and they
                        ' are given frmAtt's current row.
                        frmPKMMain.frmLocal.UpdateSubordinateGrids(frmPKMMain.frmAtt.flexGrid.Row)
                    End If
                    frmPKMMain.MainForm.UpdateFormHeaders(KMGridType.NoGrid)
                    Exit Sub
                End If

            Next rowCounter
        Catch ex As Exception
            MsgBox("selectDataviewlocal:" & vbCrLf & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Any key release clears the Shift state, not only the Shift key itself.
    ''' </summary>
    Private Sub MyBase_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        isShiftKey = False
    End Sub

    ' Mono's TreeView moves the selection before it raises KeyDown; the keys are taken here first,
    ' as .NET raises KeyDown first, so a handled key (Shift+arrows) does not also move the selection.
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' MyBase_KeyDown has no Handles clause, so this call is its only entry; when it sets
        ' e.Handled, the base tree view never acts on the key.
        MyBase_KeyDown(Me, e)
        If Not e.Handled Then MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' While a node is being dragged every key is swallowed. isShiftKey is reset on each key press
    ''' and set again only when the key pressed is Shift itself.
    ''' </summary>
    Private Sub MyBase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If draggedNode IsNot Nothing Then
            e.Handled = True
            Exit Sub
        End If
        isShiftKey = False
        Dim tKey As Keys = e.KeyCode

        Select Case e.KeyCode
            ' Enter hands the node's child control to the value view; any failure there, including
            ' a node without a Tag, is ignored.
            Case Is = Keys.Enter
                e.Handled = True
                Me.selectNodeFlag = False
                Try
                    frmPKMMain.TreeValueView.SelectValue(CurrentNode.Tag.childControl)
                Catch ex As Exception
                End Try
            Case Is = Keys.Up
                If e.Modifiers = Keys.Shift Then
                    ' inMovingUpDown is raised around the menu move so AfterSelect returns early
                    ' for selection changes the move causes. It is lowered again afterwards, and
                    ' focus is returned to the tree.
                    mainForm.inMovingUpDown = True
                    frmPKMMain.MainForm.MMUp.PerformClick()
                    Me.Focus()
                    e.Handled = True
                    mainForm.inMovingUpDown = False
                Else
                    ' A plain arrow first drops any range selection.
                    If Me.isRangeSelected Then
                        clearRange()
                        Me.isRangeSelected = False
                        Me.Focus()
                    End If
                    ' Timer gate: while tmrKeyScrollRunning is set, the key is marked handled so
                    ' the selection does not move. Otherwise the flag is set, the highlight is
                    ' cleared and the timer started, and the key passes to the base tree so the
                    ' selection moves once.
                    If mainForm.tmrKeyScrollRunning Then
                        e.Handled = True
                        Me.Focus()
                    Else
                        mainForm.tmrKeyScrollRunning = True
                        clearNode()
                        tmrKeyScroll.Start()

                    End If
                End If

            Case Is = Keys.Down
                If e.Modifiers = Keys.Shift Then
                    mainForm.inMovingUpDown = True
                    frmPKMMain.MainForm.MMDown.PerformClick()
                    Me.Focus()
                    e.Handled = True
                    mainForm.inMovingUpDown = False
                Else
                    If Me.isRangeSelected Then
                        clearRange()
                        Me.isRangeSelected = False
                        Me.Focus()
                    End If
                    If mainForm.tmrKeyScrollRunning Then
                        e.Handled = True
                        Me.Focus()
                    Else
                        mainForm.tmrKeyScrollRunning = True
                        clearNode()
                        tmrKeyScroll.Start()
                    End If
                End If

            ' Page keys have no Shift variant and go straight through the range clear and the
            ' timer gate.
            Case Is = Keys.PageUp, Keys.PageDown
                If Me.isRangeSelected Then
                    clearRange()
                    Me.isRangeSelected = False
                    Me.Focus()
                End If
                If mainForm.tmrKeyScrollRunning Then
                    e.Handled = True
                    Me.Focus()
                Else
                    mainForm.tmrKeyScrollRunning = True
                    clearNode()
                    tmrKeyScroll.Start()

                End If

            Case Is = Keys.Left
                If e.Modifiers = Keys.Shift Then
                    ' Unlike Shift+Up and Shift+Down, inMovingUpDown is not raised here, so
                    ' AfterSelect runs for any selection change the move causes.
                    frmPKMMain.MainForm.MMLeft.PerformClick()
                    Me.Focus()
                    e.Handled = True
                Else
                    If Me.isRangeSelected Then
                        Me.clearRange()
                        Me.isRangeSelected = False
                        Me.Focus()
                    End If
                    If mainForm.tmrKeyScrollRunning Then
                        Me.Focus()
                        e.Handled = True
                    Else
                        mainForm.tmrKeyScrollRunning = True
                        clearNode()
                        tmrKeyScroll.Start()
                    End If

                End If
            Case Is = Keys.Right
                If e.Modifiers = Keys.Shift Then
                    frmPKMMain.MainForm.MMRight.PerformClick()

                    Me.Focus()
                    e.Handled = True
                Else
                    If Me.isRangeSelected Then
                        Me.clearRange()
                        Me.isRangeSelected = False
                        Me.Focus()
                    End If

                    If mainForm.tmrKeyScrollRunning Then
                        e.Handled = True
                        Me.Focus()
                    Else
                        mainForm.tmrKeyScrollRunning = True
                        clearNode()
                        tmrKeyScroll.Start()
                    End If
                End If
            Case Is = Keys.ShiftKey
                isShiftKey = True
            Case Is = Keys.Insert
                ' Each check compares the whole modifier set, so combinations such as
                ' Shift+Control match none of them and fall through to insertDataView; Alt+Insert
                ' only beeps.
                If e.Modifiers = Keys.Shift Then
                    Me.insertAttributeDataView()
                ElseIf e.Modifiers = Keys.Control Then
                    Me.insertLocalDataView()
                ElseIf e.Modifiers = Keys.Alt Then
                    Beep()
                Else
                    Me.insertDataView()
                End If
            Case Is = Keys.Delete
                ' Delete fires the delete menu item with any modifiers and is not marked handled,
                ' so the base tree still receives the key.
                frmPKMMain.MainForm.MMDelete.PerformClick()
            Case Is = Keys.ControlKey
                ' Control on its own is consumed so it does not reach the timer gate below.
                e.Handled = True
                Me.Focus()


            Case Else

                ' Every other key, letters included, passes through the same timer gate as the
                ' arrows, so type-ahead moves the selection at most once per timer run.
                If mainForm.tmrKeyScrollRunning Then
                    e.Handled = True
                    Me.Focus()
                Else
                    mainForm.tmrKeyScrollRunning = True
                    clearNode()
                    tmrKeyScroll.Start()
                End If

        End Select

    End Sub


End Class

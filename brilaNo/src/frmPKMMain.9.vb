' Adds to the main model-editing form the handlers for reports, saving, menu enabling, panel
' headers, undo snapshots and tree expansion. Calculation and derivation requests go to frmEmpty,
' an attribute grid created on first use, which does the work for the whole form. The shared
' fields CurrentEntity, CurrentAttribute, CurrentVariable and CurrentDExpression decide
' currentItem, and currentItem picks which object's comment, reference file and derivation lists
' become current. A model counts as unsaved while PropertyList item 3 holds "Save". The save
' routines, PromptToSave and MarkAllModelsSaved all check or set that marker.
Imports ElbeVik
Imports TXTextControl
Imports TXTextControl.Tools
Imports TXTextControl.DocumentServer
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing
Imports ValueFormatLib
Imports System.Configuration.Install
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports Enlicense
Imports ReportBuilder
Imports System.ComponentModel
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form


#Region "   Private Menu Subs       ********************************************************"
    Private Sub MMReportsEntitySummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMReportsEntitySummary.Click
        ' Runs only when a model is open, because the report is built from the current model. The
        ' main form and this assembly are handed to the generator.
        If CurrentPKM Is Nothing Then Exit Sub
        generateReport(ReportType.EntitySummary, MainForm, Me.GetType.Assembly)
    End Sub

    Public Overloads ReadOnly Property FormatTables(Optional ByVal Reload As Boolean = False) As XmlDocument
        Get
            If Reload Then
                _FormatTables = Nothing
            End If
            If _FormatTables Is Nothing Then
            End If
            Return _FormatTables
        End Get
    End Property
    ''' <summary>
    ''' Forwards to frmEmpty, the attribute grid. That grid does the calculation even though the
    ''' user never sees it.
    ''' </summary>
    Public Sub calculateAttribueValue(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal display As Boolean)
        ' frmEmpty is created the first time any of these forwarding members runs. Each member
        ' repeats this check, so any one of them can be called first.
        If frmEmpty Is Nothing Then
            frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If
        frmEmpty.calculateAttribueValue(pkmModel, ent, attr, display)
    End Sub

    ''' <summary>
    ''' Recalculates global variable values through the same attribute grid used for attribute
    ''' calculation.
    ''' </summary>
    Public Sub calculateGlobalVarValues()
        If frmEmpty Is Nothing Then
            frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        frmEmpty.calculateGlobalVarValues()
    End Sub

    ''' <summary>
    ''' Recalculates local variable values through the same attribute grid.
    ''' </summary>
    Public Sub calculateLocalVarValues()
        If frmEmpty Is Nothing Then
            frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        frmEmpty.calculateLocalVarValues()
    End Sub

    ''' <summary>
    ''' Passes an attribute change to the attribute grid, which updates the values that depend on
    ''' it.
    ''' </summary>
    Public Sub propagateAttributeChange(ByVal attr As KMEntAttribute)
        If frmEmpty Is Nothing Then
            frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        frmEmpty.propagateAttributeChange(attr)
    End Sub

    ''' <summary>
    ''' The grid updates the derivation text after a variable change. The derivation panel is then
    ''' redrawn, if open, so it shows the new text.
    ''' </summary>
    Public Sub updateDerivationFromVariable(ByVal tAtt As KMEntAttribute, ByVal tStr As String)
        If Me.frmEmpty Is Nothing Then
            Me.frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        Me.frmEmpty.updateDerivationFromVariable(tAtt, tStr)
        If Not Me.frmDerivation Is Nothing Then
            Me.frmDerivation.DisplayPKMData()
        End If
    End Sub

    ''' <summary>
    ''' Like the variable version, but also passes the attribute's previous value to the grid. It
    ''' then refreshes the derivation panel if that panel exists.
    ''' </summary>
    Public Sub updateDerivationFromAttribute(ByVal tAtt As KMEntAttribute, ByVal tStr As String, ByVal previousValue As String)
        If Me.frmEmpty Is Nothing Then
            Me.frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        Me.frmEmpty.updateDerivationFromAttribute(tAtt, tStr, previousValue)
        If Not Me.frmDerivation Is Nothing Then
            Me.frmDerivation.DisplayPKMData()
        End If
    End Sub

    Public Sub updateDomainAttributeValues(ByVal pathName As String)
        If Me.frmEmpty Is Nothing Then
            Me.frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        ' The two trailing arguments are always True when called from here. Callers cannot choose
        ' them.
        Me.frmEmpty.updateDomainAttributeValues(pathName, True, True)
    End Sub

    ''' <summary>
    ''' Returns the grid's result for evaluating expr on the given attribute. With errorChecking
    ''' set, that result is used to report success.
    ''' </summary>
    Public Function evaluateDerivationExpression(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal expr As String, ByVal display As Boolean, ByVal errorChecking As Boolean) As Boolean
        If Me.frmEmpty Is Nothing Then
            Me.frmEmpty = New pnlGrid(KMGridType.KMAttGrid)
        End If

        Return Me.frmEmpty.evaluateDerivationExpression(pkmModel, ent, attr, expr, display, errorChecking)
    End Function

    ''' <summary>
    ''' Puts Prefix in front of a GUID string in its default 36-character hyphenated form. For
    ''' example, Prefix "E" gives "E" followed by the 36 GUID characters.
    ''' </summary>
    Public Function GenerateGUID(ByVal Prefix As String) As String
        Dim tGuid As System.Guid = System.Guid.NewGuid()
        Dim tStr As String = Prefix & tGuid.ToString()
        Return tStr
    End Function

    ''' <summary>
    ''' Builds "L", then RefName, then a fresh GUID, with no separator between them. For example,
    ''' RefName "Pump" gives "LPump" followed by the 36 GUID characters.
    ''' </summary>
    Public Function GenerateLocalReferenceGUID(ByVal RefName As String) As String
        Dim tGuid As System.Guid = System.Guid.NewGuid()
        Dim tStr As String = "L" & RefName & tGuid.ToString()
        Return tStr
    End Function

#End Region

#Region " Properties    ********************************************************************"
    ''' <summary>
    ''' Shared and constant, so every instance and caller sees the same application type.
    ''' </summary>
    Public Shared ReadOnly Property AppType As ApplicationType
        Get
            Return ApplicationType.evmeTra
        End Get
    End Property
    Private ReadOnly Property PKMIndex() As Integer
        Get
            ' Turns the zero-based tab index into a one-based model index. With no tab selected,
            ' SelectedIndex is -1 and this returns 0.
            Return Me.TabControl1.SelectedIndex + 1
        End Get
    End Property

#End Region

#Region " Functions     ********************************************************************"
    ''' <summary>
    ''' Points the shared reference-file list and its owner at whichever item is current. When
    ''' currentItem is None, no case matches and both keep their previous values.
    ''' </summary>
    Public Shared Sub setCurrentRefFileList()
        setCurrentItem()
        Select Case currentItem
            Case ItemType.Entity
                CurrentRefFileList = CurrentEntity.ReferenceFileList
                CurrentRefFileListParent = CurrentEntity
            Case ItemType.Attribute
                CurrentRefFileList = CurrentAttribute.ReferenceFileList
                CurrentRefFileListParent = CurrentAttribute
            Case ItemType.AttributeDerivation
                CurrentRefFileList = CurrentDExpression.ReferenceFileList
                CurrentRefFileListParent = CurrentDExpression
            Case ItemType.Variable
                ' A variable has no list of its own, so the list of its embedded attribute is used
                ' and that attribute becomes the parent.
                CurrentRefFileList = CurrentVariable.EmbAttribute.ReferenceFileList
                CurrentRefFileListParent = CurrentVariable.EmbAttribute
        End Select
    End Sub
    ''' <summary>
    ''' Only attributes and variables carry derivations. For an entity, a derivation expression or
    ''' no item, CurrentDerivation keeps its previous value.
    ''' </summary>
    Public Shared Sub setCurrentDerivation()
        setCurrentItem()
        Select Case currentItem
            Case ItemType.Attribute
                If CurrentAttribute Is Nothing Then Exit Sub
                CurrentDerivation = CurrentAttribute.Derivation
            Case ItemType.Variable
                If CurrentVariable Is Nothing Then Exit Sub
                CurrentDerivation = CurrentVariable.EmbAttribute.Derivation
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors setCurrentRefFileList for comments: the same four item kinds, with a variable's
    ''' embedded attribute as owner.
    ''' </summary>
    Public Shared Sub setCurrentCommentList()
        setCurrentItem()
        Select Case currentItem
            Case ItemType.Entity
                CurrentCommentList = CurrentEntity.CommentList
                CurrentCommentListParent = CurrentEntity
            Case ItemType.Attribute
                CurrentCommentList = CurrentAttribute.CommentList
                CurrentCommentListParent = CurrentAttribute
            Case ItemType.AttributeDerivation
                CurrentCommentList = CurrentDExpression.CommentList
                CurrentCommentListParent = CurrentDExpression
            Case ItemType.Variable
                CurrentCommentList = CurrentVariable.EmbAttribute.CommentList
                CurrentCommentListParent = CurrentVariable.EmbAttribute
        End Select
    End Sub
    ''' <summary>
    ''' Later checks override earlier ones, so a derivation expression beats a variable, a variable
    ''' beats an attribute, and an attribute beats an entity. For example, with both CurrentEntity
    ''' and CurrentAttribute set, the result is Attribute.
    ''' </summary>
    Public Shared Sub setCurrentItem()
        ' Reset first so that clearing every selection gives None, not the previous item type.
        currentItem = ItemType.None
        If Not CurrentEntity Is Nothing Then currentItem = ItemType.Entity
        If Not CurrentAttribute Is Nothing Then currentItem = ItemType.Attribute
        If Not CurrentVariable Is Nothing Then currentItem = ItemType.Variable
        If Not CurrentDExpression Is Nothing Then currentItem = ItemType.AttributeDerivation
    End Sub
#End Region

#Region " Methods       ********************************************************************"
    ''' <summary>
    ''' Recomputes currentItem and the status bar, then rewrites the header of each open side panel.
    ''' Passing KMDerivationGrid as exclude skips only the derivation panel; the others are always
    ''' refreshed.
    ''' </summary>
    Public Sub UpdateFormHeaders(Optional ByVal exclude As KMGridType = KMGridType.NoGrid)
        setCurrentItem()
        UpdateStatusBar(Me)

        ' A docked panel shows its header in its own label. A floating panel shows it on its
        ' parent's parent, the window hosting it. Both parents must exist before that header is
        ' written.
        If Not frmDerivation Is Nothing And Not exclude = KMGridType.KMDerivationGrid Then
            If frmDerivation.isDocked Then
                UpdateDerivationHeader(frmDerivation.lblHeader)
            Else
                If Not frmDerivation.Parent Is Nothing AndAlso Not frmDerivation.Parent.Parent Is Nothing Then
                    UpdateDerivationHeader(frmDerivation.Parent.Parent)
                End If
            End If
        End If

        If Not frmComments Is Nothing Then
            If frmComments.isDocked Then
                UpdateCommentsHeader(frmComments.lblHeader)
            Else
                If Not frmComments.Parent Is Nothing AndAlso Not frmComments.Parent.Parent Is Nothing Then
                    UpdateCommentsHeader(frmComments.Parent.Parent)
                End If
            End If
        End If

        If Not frmRefFile Is Nothing Then
            If frmRefFile.isDocked Then
                UpdateRefFileHeader(frmRefFile.lblHeader)
            Else
                If Not frmRefFile.Parent Is Nothing AndAlso Not frmRefFile.Parent.Parent Is Nothing Then
                    UpdateRefFileHeader(frmRefFile.Parent.Parent)
                End If
            End If
        End If

        If Not Me.frmLocal Is Nothing Then
            If Me.frmLocal.isDocked Then
                UpdateLocalHeader(Me.frmLocal.lblHeader)
            Else
                If Not Me.frmLocal.Parent Is Nothing AndAlso Not Me.frmLocal.Parent.Parent Is Nothing Then
                    UpdateLocalHeader(Me.frmLocal.Parent.Parent)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' pushUndoPointer runs first, so every parallel stack below is written at the same new slot.
    ''' Undo can then restore all of them from a single pointer.
    ''' </summary>
    Public Sub saveInUndoStack()
        CurrentPKM.pushUndoPointer()
        ' The source document and node are stored as clones, so later edits to the live XML do not
        ' change the snapshot. The Dxf values and selected node tag are stored without calling
        ' Clone.
        CurrentPKM.undoDocumentStack.SetValue(CType(CurrentPKM.pr_SourceDOC.Clone, System.Xml.XmlDocument), CurrentPKM.undoPointer)
        CurrentPKM.undoSourceStack.SetValue(CType(CurrentPKM.pr_SourceNode.Clone, System.Xml.XmlElement), CurrentPKM.undoPointer)
        CurrentPKM.undoDxfPairsStack.SetValue(CurrentPKM.DxfPairs, CurrentPKM.undoPointer)
        CurrentPKM.undodxfEntityStack.SetValue(CurrentPKM.dxfEntity, CurrentPKM.undoPointer)
        CurrentPKM.undoDxfShapesStack.SetValue(CurrentPKM.DxfShapes, CurrentPKM.undoPointer)
        CurrentPKM.undoDxfBuffersStack.SetValue(CurrentPKM.DxfBuffers, CurrentPKM.undoPointer)
        CurrentPKM.undoDxfBlocksStack.SetValue(CurrentPKM.DxfBlocks, CurrentPKM.undoPointer)
        CurrentPKM.undoSelectedNodeStack.SetValue(CurrentPKM.currentNodeTagObject, CurrentPKM.undoPointer)
        ' Records which tree was active, so undo can return to the globals tree or the entity
        ' tree.
        If isGlobalsTree Then
            CurrentPKM.undoIsGlobalTree.SetValue(True, CurrentPKM.undoPointer)
        Else
            CurrentPKM.undoIsGlobalTree.SetValue(False, CurrentPKM.undoPointer)
        End If
        ' Refreshes the undo menu items so they reflect the stack that was just pushed.
        setUndoMenu()

    End Sub

    ''' <summary>
    ''' Depth-first search that checks a node before its children and returns the first node whose
    ''' entity UID matches. Every visited node's Tag must be a KMEntity. When nothing matches, the
    ''' result is Nothing.
    ''' </summary>
    Private Function findTreeNode(ByVal node As TreeNode, ByVal ent As KMEntity)
        Dim tEnt As KMEntity = node.Tag
        If tEnt.UID = ent.UID Then Return node
        For Each tNode As TreeNode In node.Nodes
            Dim findNode As TreeNode = findTreeNode(tNode, ent)
            If Not findNode Is Nothing Then Return findNode
        Next
        Return Nothing
    End Function

#End Region

#Region "   Menu Subs       ********************************************************************"
    ' ****************************************************************************************
    '   FILE MENU      
    ' ****************************************************************************************
    Private Sub MMExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExit.Click
        'prevents the Form_closing from prompting twice after exit is clicked in main menu
        inExit = True
        Close()
    End Sub

    ''' <summary>
    ''' Returns False when the user cancels, either at the first prompt or at any single model, so
    ''' the caller can stop the close. Otherwise it returns True, including after Save All.
    ''' </summary>
    Private Function SaveModels() As Boolean
        'toggle the dock forms to on top.  This allows the user to see the prompt message
        Dim i As Integer
        Dim msg, Title As String
        Dim Response As MsgBoxResult
        Dim tPKM As PKM
        frmTopOff()
        msg = TextCust.GetMessageText("frmPKMMain.SaveModels.1")
        Title = TextCust.GetMessageText("MessageHeader")
        Response = MsgBox(msg, MsgBoxStyle.YesNoCancel, Title)
        frmTopOn()
        ' Set before any save is tried and set True inside the save attempt. It therefore stays
        ' True even if both the direct save and savePKM fail.
        areFilesSaved = False
        If Response = MsgBoxResult.Yes Then
            ' Save all
            MMSaveAll.PerformClick()
        ElseIf Response = MsgBoxResult.No Then
            'save model files 
            i = 1
            ' i is the model's one-based position in PKMList. It is passed to MarkSaved and goes
            ' up for every model, saved or not.
            For Each tPKM In PKMList
                If tPKM.PropertyList.Item(3).Value = "Save" Then
                    'prompt to save file
                    frmTopOff()
                    msg = TextCust.GetMessageText("frmPKMMain.SaveModels.2")
                    Title = TextCust.GetMessageText("MessageHeader")
                    ' Item 1 is added to the prompt so the user can see which model is being asked
                    ' about. Answering No skips just that model.
                    Dim response3 As MsgBoxResult = MsgBox(msg & tPKM.PropertyList.Item(1).Value, MsgBoxStyle.YesNoCancel, Title)
                    frmTopOn()
                    If response3 = MsgBoxResult.Yes Then
                        Try
                            ' Both streams are closed before tPKM.Save writes the file.
                            If Not tPKM.fs Is Nothing Then tPKM.fs.Close()
                            If Not pkmFileStream Is Nothing Then
                                pkmFileStream.Close()
                            End If
                            areFilesSaved = True
                            tPKM.AppVersion = My.Application.Info.Version
                            StoreTemplates()
                            tPKM.Save()
                            MarkSaved(tPKM, i)
                        Catch ex As Exception
                            If savePKM(tPKM) Then
                                MarkSaved(tPKM, i)
                            End If
                        End Try
                    ElseIf response3 = MsgBoxResult.Cancel Then
                        Return False
                    End If
                End If
                i = i + 1
            Next
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves every modified model without asking. Unlike SaveModels, it always returns True,
    ''' whatever happened in the fallback path.
    ''' </summary>
    Private Function SaveAllModels() As Boolean
        Dim i As Integer = 1
        Dim tPKM As PKM
        Dim fn As String
        Dim fl As String
        areFilesSaved = False
        For Each tPKM In PKMList
            If tPKM.PropertyList.Item(3).Value = "Save" Then
                fn = tPKM.PropertyList.Item(2).Value.ToString
                Try
                    If Not tPKM.fs Is Nothing Then tPKM.fs.Close()
                    If Not pkmFileStream Is Nothing Then
                        pkmFileStream.Close()
                    End If
                    areFilesSaved = True
                    tPKM.AppVersion = My.Application.Info.Version
                    StoreTemplates()
                    tPKM.Save()
                    MarkSaved(tPKM, i)
                Catch ex As Exception
                    ' The name is captured before savePKM runs because savePKM may change item 1,
                    ' and the tab still shows the old name.
                    fl = tPKM.PropertyList.Item(1).Value
                    If savePKM(tPKM) Then
                        MarkSaved(tPKM, i)
                        'Change the Tab Text so as to remove the '*' prefix that indicates an unsaved file
                        Dim j As Integer
                        Dim fnd As Boolean = False
                        ' Finds the tab by the name captured before savePKM ran. The loop stops
                        ' after the last tab when no tab has that exact text.
                        j = 0
                        Do Until fnd Or j >= TabControl1.TabPages.Count
                            If fl = TabControl1.TabPages.Item(j).Text Then
                                fnd = True
                                Exit Do
                            End If
                            j = j + 1
                        Loop
                        ' The tab is renamed to the model's current item 1 with ".kmm" removed.
                        ' For example, "Pump.kmm" becomes "Pump".
                        If fnd Then TabControl1.TabPages.Item(j).Text = tPKM.PropertyList.Item(1).Value.Replace(".kmm", "")
                        ' The four recent-file slots are set up if any is empty. The saved path in
                        ' item 2 is then moved into the list.
                        If sRecentFile1 Is Nothing Or sRecentFile2 Is Nothing Or sRecentFile3 Is Nothing Or sRecentFile4 Is Nothing Then
                            initRecentFiles()
                        End If
                        RearrangeFileList(tPKM.PropertyList.Item(2).Value)

                    End If
                End Try
            End If
            i = i + 1
        Next
        Return True
    End Function

    ''' <summary>
    ''' Setting item 3 to "Saved" takes every model out of the "Save" checks in SaveModels,
    ''' SaveAllModels and PromptToSave.
    ''' </summary>
    Private Sub MarkAllModelsSaved()
        Dim tPKM As PKM
        For Each tPKM In PKMList
            tPKM.PropertyList.Item(3).Value = "Saved"
        Next
    End Sub

    ''' <summary>
    ''' Sends the highlight request to whichever panel CurrentGridType names. Any other grid type
    ''' does nothing.
    ''' </summary>
    Private Sub MMDisplaySelText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMDisplaySelText.Click
        Select Case CurrentGridType
            Case KMGridType.KMAttGrid
                frmAtt.highlightTextSaved()
                Exit Select
            Case KMGridType.KMDerivationGrid
                frmDerivation.highlightTextSaved()
                Exit Select
            Case KMGridType.KMRefFileGrid
                frmRefFile.highlightTextSaved()
                Exit Select
            Case KMGridType.KMCommentGrid
                frmComments.highlightTextSaved()
                Exit Select
            Case Else
        End Select
    End Sub

#End Region


#Region "   DragDrop Code   ********************************************************************"

  
#End Region

#Region "   Context Menu Subs      **************************************************************"
    ''' <summary>
    ''' Reuses the main-menu handler for inserting a local reference. It runs only when a tree with
    ''' a selected node exists, so both menus share one code path.
    ''' </summary>
    Private Sub CMInsertLocalVariables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMInsertLocalVariables.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentTree.SelectedNode Is Nothing Then Exit Sub
        MMInsertLocalRefernce.PerformClick()
        Exit Sub
    End Sub

#End Region

#Region "   Edit Grid Subs  ********************************************************************"

    ''' <summary>
    ''' Keeps a single report-options window. The first click builds a 750 by 500 float and checks
    ''' the menu item; later clicks restore the window if minimized and focus it.
    ''' </summary>
    Private Sub MMEditReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMEditReports.Click
        If CurrentTree Is Nothing Then Exit Sub
        If formReportOpts Is Nothing Then
            Dim frmFloat1 = New frmFloat(Me, KMGridType.NoGrid_ReportOpts)
            frmFloat1.Width = 750
            frmFloat1.Height = 500
            MMReportOpts.Checked = True
        Else
            If Not formReportOpts.ParentForm Is Nothing AndAlso formReportOpts.ParentForm.WindowState = FormWindowState.Minimized Then
                formReportOpts.ParentForm.WindowState = FormWindowState.Normal
            End If
            formReportOpts.Focus()
        End If
    End Sub

#End Region

#Region "   View Menu Subs  ********************************************************************"
    ''' <summary>
    ''' tForm is untyped, so the calls on it are late-bound. Only a form named "frmViewer" is
    ''' handled; any other form is left untouched.
    ''' </summary>
    Public Sub CloseFormFromViewMenu(ByVal tForm)
        If tForm.name = "frmViewer" Then
            ' Document updates and iconic-window checks are stopped while the close is decided.
            ' The Cancel branch turns them back on and sets WindowCheckCounter back to 1.
            formView.isDocumentUpdateEnabled = False
            formView.iconicCheckEnabled = False
            formView.WindowCheckCounter = 100
            If Not formView.tbcConsole Is Nothing Then
                ' A selected console tab means documents are open, so the user is asked first.
                ' Each of the three answers ends the sub without reaching the general close code
                ' below.
                If Not formView.tbcConsole.SelectedTab Is Nothing Then
                    frmTopOff()
                    Dim msg As String = TextCust.GetMessageText("frmPKMMain.CloseFormFromViewMenu.1")
                    Dim title As String = TextCust.GetMessageText("MessageHeader")
                    Dim response As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNoCancel, title)
                    frmTopOn()
                    ' No releases the console documents and closes the viewer. A docked viewer is
                    ' undocked and its menu item unchecked. A floating viewer's host form is
                    ' closed, and the sub returns before formView is cleared here.
                    If response = MsgBoxResult.No Then
                        formView.isDocumentUpdateEnabled = False
                        formView.cbxAnchor.Checked = False
                        formView.topOffAllWindows()
                        ReleaseConsoleDocuments = True
                        If formView.isDocked Then
                            MMViewDocument.Checked = False
                            CloseDockedForms(formView)
                            clearPanelProp("frmViewer")
                        Else
                            If Not formView.ParentForm Is Nothing Then
                                formView.ParentForm.Close()
                                clearPanelProp("frmViewer")
                                Exit Sub
                            Else
                                MMViewDocument.Checked = False
                                clearPanelProp("frmViewer")
                            End If
                        End If
                        formView = Nothing
                    ElseIf response = MsgBoxResult.Cancel Then
                        formView.restoreappWindow()
                        formView.isDocumentUpdateEnabled = True
                        formView.iconicCheckEnabled = True
                        formView.WindowCheckCounter = 1
                        formView.moveConsole()
                    Else
                        formView.restoreappWindow()
                        '   this sub will relaxe memory
                        formView.startCloseAllProcesses()
                        formView = Nothing
                    End If
                    Exit Sub
                End If
            Else
                MMViewDocument.Checked = False
                MainForm.clearPanelProp("frmViewer")
            End If
            ' A viewer floating in a "pnlFloat" host has that host closed. Both the right and
            ' bottom panels are then resized without the viewer.
            If tForm.ParentForm.Name = "pnlFloat" Then
                tForm.ParentForm.Close()
                formView = Nothing
            End If
            CloseDockedForms(tForm)
            clearPanelProp("frmViewer")
            tForm = Nothing
            Dim rtn As Boolean = MainForm.ResizePanels(pnlRight, False)
            rtn = MainForm.ResizePanels(pnlBottom, False)
        End If
    End Sub

    ''' <summary>
    ''' The menu check mark decides the action. Unchecked opens a 654 by 554 floating viewer;
    ''' checked closes the existing one.
    ''' </summary>
    Private Sub MMViewDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewDocument.Click
        If CurrentPKM Is Nothing Then Exit Sub
        If MMViewDocument.Checked = False Then
            Dim frmFloat1 = New frmFloat(Me, KMGridType.NoGrid_View)
            ' formView is read right after the float is built, so this line needs formView to be
            ' set by then.
            formView.isDocked = False
            frmFloat1.Width = 654
            frmFloat1.Height = 554
            MMViewDocument.Checked = True
        Else
            CloseFormFromViewMenu(formView)
        End If
    End Sub

#End Region

#Region "  EnableMenus      *******************************************************************"
    ''' <summary>
    ''' Asks only when the current model is marked "Save". Yes runs the Save menu; No leaves the
    ''' model unsaved. There is no cancel choice.
    ''' </summary>
    Private Sub PromptToSave()
        If CurrentPKM.PropertyList.Item(3).Value = "Save" Then
            frmTopOff()
            Dim msg As String = TextCust.GetMessageText("frmPKMMain.PromptToSave.1")
            Dim title As String = TextCust.GetMessageText("MessageHeader")
            Dim response As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo, title)
            frmTopOn()
            If response = MsgBoxResult.Yes Then
                MMSave.PerformClick()
            End If
        End If
    End Sub
#End Region

#Region "   DisableMenus    ********************************************************************"
    ''' <summary>
    ''' Clears MenusEnabled and turns off the edit menus, insertion commands and every toolbar
    ''' button. This leaves the tree in a read-only state.
    ''' </summary>
    Public Sub DisableMenus()
        MenusEnabled = False
        DisableEditMenus()
        MMDelete.Enabled = False
        MMRename.Enabled = False
        MenuItem46.Enabled = False
        CMInsertAttribute.Enabled = False
        CMInsertDExpression.Enabled = False
        MMInsertDExpression.Enabled = False
        MMInsertComments.Enabled = False
        CMInsertComments.Enabled = False
        CMInsertReferenceFiles.Enabled = False
        MMInsertReferenceFiles.Enabled = False
        CMInsertLocalVariables.Enabled = False
        CMInsertGlobalVariables.Enabled = False
        CMDelete.Enabled = False
        CMRename.Enabled = False
        SaveToolStripButton.Enabled = False
        SaveAllToolStripButton.Enabled = False
        DeleteToolStripButton.Enabled = False
        UpToolStripButton.Enabled = False
        DownToolStripButton.Enabled = False
        LeftToolStripButton.Enabled = False
        RightToolStripButton.Enabled = False
        ExpandToolStripButton.Enabled = False
        CollapseToolStripButton.Enabled = False
        RefreshToolStripButton.Enabled = False
        SearchToolStripButton.Enabled = False
    End Sub
#End Region

#Region "   EnableMenus     ********************************************************************"
    ''' <summary>
    ''' First enables everything, then turns items off again according to the node's object type.
    ''' The node is the one last pressed with the mouse, or the selected node if there is none.
    ''' </summary>
    Public Sub EnableMenus()
        MenusEnabled = True
        EnableEditMenus()
        MMDelete.Enabled = True
        MMRename.Enabled = True
        MenuItem46.Enabled = True
        CMInsertAttribute.Enabled = True
        MMInsertAttribute.Enabled = True
        CMInsertComments.Enabled = True
        MMInsertComments.Enabled = True
        CMInsertReferenceFiles.Enabled = True
        MMInsertReferenceFiles.Enabled = True
        CMInsertDExpression.Enabled = True
        MMInsertDExpression.Enabled = True
        If Not CurrentTreeDV Is Nothing Then
            Dim tNode As TreeNode
            If Not CurrentTreeDV.mousedownNode Is Nothing Then
                tNode = CurrentTreeDV.mousedownNode
            Else
                tNode = CurrentTreeDV.SelectedNode
            End If
            If Not tNode Is Nothing Then
                ' The check uses the end of the full type name, such as "System.String". For
                ' example, a node holding a KMEntAttribute matches neither test, so every
                ' insertion command stays enabled.
                Dim objType As String = tNode.Tag.kmObject.GetType.ToString
                ' A string node cannot take derivations, local references, comments, reference
                ' files or attributes, so all of these are disabled.
                If objType.EndsWith("String") Then
                    CMInsertDExpression.Enabled = False
                    MMInsertDExpression.Enabled = False
                    CMInsertLocalVariables.Enabled = False
                    MMInsertLocalRefernce.Enabled = False
                    CMInsertComments.Enabled = False
                    MMInsertComments.Enabled = False
                    CMInsertReferenceFiles.Enabled = False
                    MMInsertAttribute.Enabled = False
                    CMInsertAttribute.Enabled = False
                    MMInsertReferenceFiles.Enabled = False
                ElseIf objType.EndsWith("KMEntity") Then
                    CMInsertDExpression.Enabled = False
                    MMInsertDExpression.Enabled = False
                    CMInsertLocalVariables.Enabled = False
                    MMInsertLocalRefernce.Enabled = False
                End If
            Else
                CMInsertDExpression.Enabled = False
                MMInsertDExpression.Enabled = False
            End If
        Else
            CMInsertDExpression.Enabled = False
            MMInsertDExpression.Enabled = False
        End If
        CMInsertEntity.Enabled = True
        MMInsertEntity.Enabled = True
        CMDelete.Enabled = True
        CMRename.Enabled = True
        SaveToolStripButton.Enabled = True
        SaveAllToolStripButton.Enabled = True
        DeleteToolStripButton.Enabled = True
        UpToolStripButton.Enabled = True
        DownToolStripButton.Enabled = True
        LeftToolStripButton.Enabled = True
        RightToolStripButton.Enabled = True
        ExpandToolStripButton.Enabled = True
        CollapseToolStripButton.Enabled = True
        RefreshToolStripButton.Enabled = True
        SearchToolStripButton.Enabled = True
    End Sub
#End Region

#Region "Expand & Collapse Menus****************************************************************"
    ''' <summary>
    ''' isMovingEntities is held True for the whole expansion and cleared afterward. MarkModified
    ''' runs last because the Expanded flags are stored in the model.
    ''' </summary>
    Private Sub MMExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExpandAll.Click
        If CurrentTree Is Nothing Then Exit Sub
        If CurrentPKM Is Nothing Then Exit Sub
        isMovingEntities = True
        If isDataView Then
            ' The node position is saved before the tree is reloaded. reselectNode can then
            ' restore the selection afterward.
            saveNodePosition()
            If Not isGlobalsTree Then
                ' The main data view flags the root and every entity and attribute as expanded,
                ' then rebuilds from those flags. The globals view just reloads the globals.
                TreeViewDataView.treeExpanded = True
                CurrentPKM.RootEntity.Expanded = True
                ExpandEntitiesAndAttributes(CurrentPKM.RootEntity)
                TreeViewDataView.LoadAttributes(CurrentPKM)
                TreeViewDataView.Refresh()
                TreeViewDataView.Focus()
            Else
                TreeViewDataViewGlobals.treeExpanded = True
                TreeViewDataViewGlobals.loadGlobals(CurrentPKM)
                TreeViewDataViewGlobals.Refresh()
                TreeViewDataViewGlobals.Focus()
            End If
            CurrentTreeDV.reselectNode()
            DisplayValues()
        Else
            ' The plain tree sets the model flags for sub-entities, then expands the control
            ' directly.
            Dim tKMEntity As KMEntity
            tKMEntity = CurrentPKM.RootEntity
            ExpandEntities(tKMEntity)
            CurrentTree.ExpandAll()
        End If
        isMovingEntities = False
        MarkModified()
    End Sub

    ''' <summary>
    ''' Recursively marks every descendant entity as expanded. The entity passed in is not changed,
    ''' so the caller handles the root itself.
    ''' </summary>
    Private Sub ExpandEntities(ByVal tKMEntity As KMEntity)
        Dim tKMSubEntity As KMEntity
        For Each tKMSubEntity In tKMEntity.SubEntityList
            tKMSubEntity.Expanded = True
            ExpandEntities(tKMSubEntity)
        Next
    End Sub

    ''' <summary>
    ''' Expands the attributes of the given entity and of each sub-entity, then recurses into each
    ''' sub-entity. Attributes at every depth end up expanded; attributes below the root are set
    ''' twice, with the same result.
    ''' </summary>
    Private Sub ExpandEntitiesAndAttributes(ByVal tKMEntity As KMEntity)
        'Expand all the attribute of the root entity
        Dim tKMAtt As KMEntAttribute
        Dim tKMSubEntity As KMEntity
        For Each tKMAtt In tKMEntity.AttributeList
            tKMAtt.Expanded = True
        Next
        'Expand all the attribute of the sub-entities
        For Each tKMSubEntity In tKMEntity.SubEntityList
            For Each tKMAtt In tKMSubEntity.AttributeList
                tKMAtt.Expanded = True
            Next
            tKMSubEntity.Expanded = True
            ExpandEntitiesAndAttributes(tKMSubEntity)
        Next
    End Sub

#End Region

   
End Class

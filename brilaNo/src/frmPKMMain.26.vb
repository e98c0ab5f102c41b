' Opens knowledge documents into tabs of the main form and rebuilds the docked panel layout around
' them. Loading a file or copying a document both set the shared CurrentPKM first and then call
' StartPKM, which registers it, fills its property list, adds a page and builds the tree. Six
' docking panels map in fixed order to layout slots 119 to 124. LoadPanels reads those slots to
' re-dock tool windows, and updateLayoutProperties writes back what each panel holds. Loading also
' updates a four-entry recent-file list, enables the menus, and fills in comment text across the
' entity tree, while the link helpers store and resolve reference-file shortcuts.
Option Strict Off
Option Explicit On
Imports System.io
Imports Microsoft.Office.Interop
Imports System.Runtime.CompilerServices
Imports TextControlBoxNS
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.text.RegularExpressions
Imports VB = Microsoft.VisualBasic

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " Methods "
    ''' <summary>
    ''' Walks the entity tree depth-first from kObj and fills in comment full text with the shared
    ''' FieldEditor. With Option Strict Off, kObj is late-bound, so any object passed in must expose
    ''' CommentList at run time. A comment is refreshed when its uText is empty, or when uText is
    ''' wrapped in angle brackets and Text is not empty. All other comments keep their existing full
    ''' text.
    ''' </summary>
    Private Sub LoadNotes(ByVal kObj As Object, ByVal fe As FieldEditor)
        ' load unformatted comments
        For Each kCom As ElbeVik.KMComment In kObj.CommentList
            If kCom.uText = "" OrElse (kCom.uText.StartsWith("<") AndAlso kCom.uText.EndsWith(">") AndAlso kCom.Text <> "") Then
                ' set the full text of the comment
                kCom.SetFullText(kCom.Text, fe.UnformattedText(kCom))
            End If

        Next
        ' The exact-type test (GetType Is) means subclasses of KMEntity or KMEntAttribute get
        ' their comments loaded but are not descended into. Entities recurse into sub-entities and
        ' attributes, attributes into their local references, and references are leaves.
        If kObj.GetType Is GetType(ElbeVik.KMEntity) Then
            For Each ent As ElbeVik.KMEntity In CType(kObj, ElbeVik.KMEntity).SubEntityList
                LoadNotes(ent, fe)
            Next
            For Each att As ElbeVik.KMEntAttribute In CType(kObj, ElbeVik.KMEntity).AttributeList
                LoadNotes(att, fe)
            Next
        ElseIf kObj.GetType Is GetType(ElbeVik.KMEntAttribute) Then
            For Each kRef As ElbeVik.KMReference In CType(kObj, ElbeVik.KMEntAttribute).LocalReferenceList
                LoadNotes(kRef, fe)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reports whether the file can be opened for read/write while other processes are allowed to
    ''' read it. FileMode.OpenOrCreate creates the file if it does not exist. Any exception gives
    ''' False, for example when another process already holds the file open for writing.
    ''' </summary>
    Private Function isFileFree(ByVal filePath As String) As Boolean
        Try
            Dim fs As FileStream
            fs = New FileStream(filePath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read)
            fs.Close()
            Return True ' if file is free then only you will coming here end return true
        Catch e As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts a copy of a document as a new unsaved tab named by a running counter. For example,
    ''' with PKMCount at 3 the counter becomes 4 and the tab, its Name and property item 2 all get
    ''' "KMM4". Any failure is shown in a message box, with frmTopOff and frmTopOn around it.
    ''' </summary>
    Private Sub startCopyPKM(ByVal filePath As String)
        ' if we are copying a PKM...
        Try
            ' add one to the current count of KMMs
            PKMCount = PKMCount + 1
            Dim KMM_ID As String = "KMM" & PKMCount.ToString
            ' CurrentPKM must be replaced before StartPKM runs, because StartPKM works only on
            ' CurrentPKM. The ID is also passed as StartPKM's path.
            Dim tPKM As New ElbeVik.PKM(filePath, True)
            ' create another PKM using the path...

            ' set the current one to this one...
            CurrentPKM = tPKM
            ' set the intrinsic property KM_ID to the cURRENT ID...
            CurrentPKM.PropertyList.Item(2).Value = KMM_ID

            ' StartPKM adds the page, so the selected tab below is the newly created one.
            StartPKM(KMM_ID)

            ' set the tab...
            TabControl1.SelectedTab.Text = KMM_ID
            setTabContextMenu()
            TabControl1.SelectedTab.Name = KMM_ID
            AwakenApplicationFeatures(Me)
        Catch ex As Exception
            frmTopOff()
            Dim sMsgHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, sMsgHeader)
            frmTopOn()
        End Try
    End Sub
    ''' <summary>
    ''' Opens a document file into CurrentPKM and a new tab, then refreshes panels, the recent-file
    ''' list, menus, tree selection and comment text. Any failure in the main sequence shows one
    ''' message box naming the file.
    ''' </summary>
    Sub LoadPKMDocument(ByVal fileName As String, ByVal doLoadPanels As Boolean)
        Try
            ' close open forms
            Try
                ' In the design and drawing variants, camera data for the tab being left is saved
                ' before CurrentPKM is replaced. Failures here are ignored so that the load still
                ' goes ahead.
                If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                    If TabControl1.SelectedIndex > -1 Then
                        HandleDxfSaveCameraData()
                    End If
                End If
            Catch exPKM As Exception

            End Try

            ' try to create the new PKM...
            CurrentPKM = New ElbeVik.PKM(fileName, False)
            ' This stream stays open on the document and is handed to CurrentPKM.fs.
            ' FileShare.Read lets other processes read the file but not write it while it is
            ' loaded.
            pkmFileStream = New FileStream(fileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read)

            Dim tName As String = getFileName(fileName)
            ' InStr returns a position, which counts as True when non-zero. A name containing
            ' ".kmm" anywhere (case-insensitive) loses its last four characters, so "Plan.kmm"
            ' becomes "Plan".
            If InStr(tName, ".kmm", CompareMethod.Text) Then
                tName = tName.Substring(0, Len(tName) - 4)
            End If


            If Not CurrentPKM Is Nothing Then
                CurrentPKM.fs = pkmFileStream
            End If
            ' start up the new thread...
            StartPKM(fileName)
            ' redraw the form...
            If doLoadPanels Then
                ' With doLoadPanels the root entity becomes current before the panels are rebuilt,
                ' so docked grids show it. Without it, only the layout slots are written back from
                ' the panels as they stand.
                If Not CurrentPKM Is Nothing Then
                    If Not CurrentPKM.RootEntity Is Nothing Then CurrentEntity = CurrentPKM.RootEntity
                End If
                LoadPanels()
                ResizePanels(pnlRight, False)
                ResizePanels(pnlBottom, False)
            Else
                updateLayoutProperties()
            End If


            ' set the current tab name to the file name...
            TabControl1.SelectedTab.Name = tName
            TabControl1.SelectedTab.Text = tName
            setTabContextMenu()

            If Not CurrentPKM Is Nothing Then
                ' Missing slots are initialised before any are shifted, because RearrangeFileList
                ' compares against all four.
                If sRecentFile1 Is Nothing Or sRecentFile2 Is Nothing Or sRecentFile3 Is Nothing Or sRecentFile4 Is Nothing Then
                    initRecentFiles()
                End If
                RearrangeFileList(fileName)
                AwakenApplicationFeatures(Me)
                If Not CurrentTreeDV Is Nothing Then
                    If CurrentTreeDV.SelectedNode Is Nothing Then
                        If CurrentTreeDV.Nodes.Count > 0 Then
                            CurrentTreeDV.SelectedNode = CurrentTreeDV.Nodes(0)
                            CurrentTreeDV.highlightNode()
                        End If
                    Else
                        ' Clearing the selection and setting the same node again makes the tree
                        ' apply the selection anew, even though the node does not change.
                        Dim tnd As TreeNode = CurrentTreeDV.SelectedNode
                        CurrentTreeDV.SelectedNode = Nothing
                        CurrentTreeDV.SelectedNode = tnd
                        CurrentTreeDV.highlightNode()
                    End If
                End If
                ' Setting TopMost on and then off brings the window to the front without leaving
                ' it always on top.
                Me.TopMost = True
                Me.TopMost = False
            End If

            ' Comment text is loaded last, under a wait cursor, with a status message. Errors in
            ' this step are ignored, and the Finally block always restores the previous status
            ' text and the cursor.
            Dim oldMessage As String = StatusBar1.Panels(0).Text
            Try
                Me.Cursor = Cursors.WaitCursor
                StatusBar1.Panels(0).Text = "Loading Notes"
                Using fe As New FieldEditor
                    LoadNotes(CurrentPKM.RootEntity, fe)
                End Using
            Catch ex As Exception
            Finally
                StatusBar1.Panels(0).Text = oldMessage
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            frmTopOff()
            Dim sMsgHeader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(TextCust.GetMessageText("frmPKMMain.ValidateAndLoadPKMDocument.3a") + vbCrLf + vbCrLf + fileName + vbCrLf + vbCrLf + TextCust.GetMessageText("frmPKMMain.ValidateAndLoadPKMDocument.3b"), MsgBoxStyle.OkOnly, sMsgHeader)
            frmTopOn()
        End Try
    End Sub
    ''' <summary>
    ''' Enables the file, search, edit, insert, view and report features once a document is open.
    ''' CMInsertAlerts is switched off here and is switched back on only when LoadPanels docks the
    ''' alert manager. CMInsertAlerts, MMDefineGlobalVariable and MMViewXML are set on this form,
    ''' not on frm.
    ''' </summary>
    Public Sub AwakenApplicationFeatures(ByVal frm As frmPKMMain)
        If Not frm Is Nothing Then
            UpdateStatusBar(frm)

            frm.MMSave.Enabled = True
            frm.MMSaveAs.Enabled = True
            frm.MMSaveAll.Enabled = True
            frm.MMClose.Enabled = True

            frm.MMImport.Enabled = True

            frm.MMSearch.Enabled = True
            frm.SearchToolStripButton.Enabled = True
            frm.SearchToolStripButton.Enabled = True
            frm.MMAlertManager.Enabled = True
            CMInsertAlerts.Enabled = False
            frm.MMEdit.Enabled = True

            frm.MMinsert.Enabled = True

            frm.MMView.Enabled = True

            frm.MMReports.Enabled = True
            MMDefineGlobalVariable.Enabled = True
            MMViewXML.Enabled = True

            If Not frm.cboLayout Is Nothing Then
                frm.cboLayout.Enabled = True
            End If
            ' The reference-file window may not exist yet, so its browse buttons are enabled only
            ' when it does.
            If Not frmRefFile Is Nothing Then
                frmRefFile.btnBrowseFile.Enabled = True
                frmRefFile.btnBrowseWeb.Enabled = True
            End If


        End If
    End Sub
    ''' <summary>
    ''' Keeps a most-recently-used list of four, with the newest in slot 1. Files that no longer
    ''' exist are skipped. With slots A,B,C,D, opening C gives C,A,B,D. Opening a new file E gives
    ''' E,A,B,C, and D drops off. Opening A changes nothing, and the menu is rebuilt only when the
    ''' order changes.
    ''' </summary>
    Private Sub RearrangeFileList(ByVal fileName As String)
        If File.Exists(fileName) = False Then
            Exit Sub
        End If
        If fileName <> sRecentFile1 And fileName <> sRecentFile2 And fileName <> sRecentFile3 And fileName <> sRecentFile4 Then
            sRecentFile4 = sRecentFile3
            sRecentFile3 = sRecentFile2
            sRecentFile2 = sRecentFile1
            sRecentFile1 = fileName
            SetRecentFilesMenu()
        ElseIf fileName = sRecentFile2 Then
            sRecentFile2 = sRecentFile1
            sRecentFile1 = fileName
            SetRecentFilesMenu()
        ElseIf fileName = sRecentFile3 Then
            sRecentFile3 = sRecentFile2
            sRecentFile2 = sRecentFile1
            sRecentFile1 = fileName
            SetRecentFilesMenu()
        ElseIf fileName = sRecentFile4 Then
            sRecentFile4 = sRecentFile3
            sRecentFile3 = sRecentFile2
            sRecentFile2 = sRecentFile1
            sRecentFile1 = fileName
            SetRecentFilesMenu()
        End If
    End Sub
    ''' <summary>
    ''' Records which tool window sits in each docking panel so that LoadPanels can restore it.
    ''' Panels map in fixed order to slots 119 to 124, from pnlTopRightUpper to pnlBottomRight.
    ''' </summary>
    Public Sub updateLayoutProperties()
        Dim i As Integer

        ' set the user properties...
        Dim pnlColl As New VB.Collection
        pnlColl.Add(pnlTopRightUpper)
        pnlColl.Add(pnlTopRightMid)
        pnlColl.Add(pnlTopRightLower)
        pnlColl.Add(pnlBottomLeft)
        pnlColl.Add(pnlBottomMid)
        pnlColl.Add(pnlBottomRight)

        ' The counter is raised before each panel is used, so the first panel gets 119. That order
        ' must match the one in LoadPanels.
        i = 118

        For Each pnlTmp As Panel In pnlColl
            i = i + 1
            If pnlTmp.Controls.Count > 0 Then
                If pnlTmp.Controls.Item(0).Name = "frmViewer" Then
                    setUserLayoutProperties(i, "frmViewer")
                ElseIf pnlTmp.Controls.Item(0).Name = "frmSearch" Then
                    setUserLayoutProperties(i, "frmSearch")
                ElseIf pnlTmp.Controls.Item(0).Name = "frmReportOptions" Then
                    setUserLayoutProperties(i, "frmReportOptions")
                ElseIf pnlTmp.Controls.Item(0).Name = "frmAlertMgr" Then
                    setUserLayoutProperties(i, "frmAlertMgr")
                ElseIf pnlTmp.Controls.Item(0).Name = "pnlGrid" Then

                    ' Grid panels share one control type, so the slot value is taken from the
                    ' grid's type and not from the control name.
                    Dim kmGrid As pnlGrid = CType(pnlTmp.Controls.Item(0), pnlGrid)

                    Select Case kmGrid.tKMGT
                        Case KMGridType.KMAttGrid
                            setUserLayoutProperties(i, "frmAtt")
                        Case KMGridType.KMDerivationGrid
                            setUserLayoutProperties(i, "frmDerivation")
                        Case KMGridType.KMCommentGrid
                            setUserLayoutProperties(i, "frmComments")
                        Case KMGridType.KMRefFileGrid
                            setUserLayoutProperties(i, "frmRefFile")
                        Case KMGridType.KMGlobalGrid
                            setUserLayoutProperties(i, "frmGlobal")
                        Case KMGridType.KMLocalGrid
                            setUserLayoutProperties(i, "frmLocal")
                    End Select
                End If
            Else
                ' An empty panel clears the matching entry in the document's property list. Filled
                ' panels are written to the user properties instead.
                CurrentPKM.PropertyList.Item(i).Value = ""
            End If
        Next
        ' Filled slots are persisted at once, together with the toolbar positions.
        saveUserProperties()
    End Sub
    ''' <summary>
    ''' Packs the three toolbar positions into one tagged string and saves the user properties to
    ''' the application directory. For example, toolbars at (10,20), (0,50) and (300,20) give
    ''' "LOC1X10LOC1Y20LOC2X0LOC2Y50LOC3X300LOC3Y20". Nothing is saved when no user properties are
    ''' loaded.
    ''' </summary>
    Public Sub saveUserProperties()
        If userProp Is Nothing Then
            Exit Sub
        End If
        With userProp
            .toolbarLocations = "LOC1X" & ToolStrip1Location.X & "LOC1Y" & ToolStrip1Location.Y & "LOC2X" & ToolStrip2Location.X & "LOC2Y" & ToolStrip2Location.Y & "LOC3X" & ToolStrip3Location.X & "LOC3Y" & ToolStrip3Location.Y
        End With
        userProp.SaveProperties(KMApplicationDirectory)
    End Sub
    Public Sub setUserLayoutProperties(ByVal i As Integer, ByVal val As String)
        If userProp Is Nothing Then
            Exit Sub
        End If
        userProp.setUserLayoutProperties(i, val)
    End Sub
    ''' <summary>
    ''' Returns an empty string when no user properties are loaded, which LoadPanels treats as an
    ''' empty panel.
    ''' </summary>
    Private Function getUserLayoutProperties(ByVal i As Integer) As String
        If userProp Is Nothing Then
            Return ""
        End If
        Return userProp.getUserLayoutProperties(i)
    End Function
    ''' <summary>
    ''' Rebuilds the six docking panels from the layout slots 119 to 124. Each panel is hidden and
    ''' emptied first, then filled from its stored window name. A window that is already floating is
    ''' only refreshed, not docked. loadingPanels is set to True at the start and cleared at the
    ''' end.
    ''' </summary>
    Private Sub LoadPanels()
        Dim i As Int32
        loadingPanels = True
        ' set the user properties...
        Dim pnlColl As New VB.Collection
        pnlColl.Add(pnlTopRightUpper)
        pnlColl.Add(pnlTopRightMid)
        pnlColl.Add(pnlTopRightLower)
        pnlColl.Add(pnlBottomLeft)
        pnlColl.Add(pnlBottomMid)
        pnlColl.Add(pnlBottomRight)
        CMInsertAlerts.Enabled = False
        MMinsertAlert.Enabled = False

        i = 118

        For Each pnlTmp As Panel In pnlColl
            i = i + 1
            pnlTmp.Visible = False
            If pnlTmp.Controls.Count > 0 Then
                ' Only the first control is removed, because each panel holds at most one docked
                ' window.
                pnlTmp.Controls.Remove(pnlTmp.Controls(0))
            End If
            If getUserLayoutProperties(i) <> "" Then
                Select Case getUserLayoutProperties(i)
                    Case "frmDerivation"
                        ' The derivation grid is never docked for brilaNo or evmeTra. Continue
                        ' For leaves the panel empty.
                        Select Case AppType
                            Case ApplicationType.brilaNo
                                Continue For
                            Case ApplicationType.evmeTra
                                Continue For
                            Case Else
                                If Not MMViewDerivation.Checked Then
                                    Dim frmDerive As New frmFloat(Me, KMGridType.KMDerivationGrid)
                                    AddToDock(frmDerive, pnlTmp)
                                    MMViewDerivation.Checked = True
                                Else
                                    If Not frmDerivation Is Nothing Then
                                        If frmDerivation.isDocked Then
                                            Dim frmDerive As New frmFloat(Me, KMGridType.KMDerivationGrid)
                                            AddToDock(frmDerive, pnlTmp)
                                            MMViewDerivation.Checked = True
                                        Else
                                            frmDerivation.DisplayPKMData()
                                        End If
                                    End If
                                End If
                        End Select

                    Case "frmComments"
                        If Not MMViewComments.Checked Then
                            Dim frmCom As New frmFloat(Me, KMGridType.KMCommentGrid)
                            AddToDock(frmCom, pnlTmp)
                            MMViewComments.Checked = True
                        Else
                            If Not frmComments Is Nothing Then
                                If frmComments.isDocked Then
                                    Dim frmCom As New frmFloat(Me, KMGridType.KMCommentGrid)
                                    AddToDock(frmCom, pnlTmp)
                                    MMViewComments.Checked = True
                                Else
                                    frmComments.DisplayPKMData()
                                End If
                            End If
                        End If
                    Case "frmRefFile"
                        If Not MMViewReferenceFile.Checked Then
                            Dim frmRef As New frmFloat(Me, KMGridType.KMRefFileGrid)
                            AddToDock(frmRef, pnlTmp)
                            MMViewReferenceFile.Checked = True
                        Else
                            If Not frmRefFile Is Nothing Then
                                If frmRefFile.isDocked Then
                                    Dim frmRef As New frmFloat(Me, KMGridType.KMRefFileGrid)
                                    AddToDock(frmRef, pnlTmp)
                                    MMViewReferenceFile.Checked = True
                                Else
                                    frmRefFile.DisplayPKMData()
                                End If
                            End If
                        End If
                    ' As with the derivation grid, the global and local variable grids are skipped
                    ' in the brilaNo and evmeTra variants, and their panels stay empty.
                    Case "frmGlobal"
                        Select Case AppType
                            Case ApplicationType.brilaNo
                                Continue For
                            Case ApplicationType.evmeTra
                                Continue For
                            Case Else
                                If Not MMViewGlobalVars.Checked Then
                                    Dim frmGlobalf As New frmFloat(Me, KMGridType.KMGlobalGrid)
                                    AddToDock(frmGlobalf, pnlTmp)
                                    MMViewGlobalVars.Checked = True
                                Else
                                    If Not frmGlobal Is Nothing Then
                                        If frmGlobal.isDocked Then
                                            Dim frmGlobalf As New frmFloat(Me, KMGridType.KMGlobalGrid)
                                            AddToDock(frmGlobalf, pnlTmp)
                                            MMViewGlobalVars.Checked = True
                                        Else
                                            frmGlobal.DisplayPKMData()
                                        End If
                                    End If
                                End If
                        End Select
                    Case "frmLocal"
                        Select Case AppType
                            Case ApplicationType.brilaNo
                                Continue For
                            Case ApplicationType.evmeTra
                                Continue For
                            Case Else
                                If Not MMViewLocalVars.Checked Then
                                    Dim frmLocalf As New frmFloat(Me, KMGridType.KMLocalGrid)
                                    AddToDock(frmLocalf, pnlTmp)
                                    MMViewLocalVars.Checked = True
                                Else
                                    If Not frmLocal Is Nothing Then
                                        If frmLocal.isDocked Then
                                            Dim frmLocalf As New frmFloat(Me, KMGridType.KMLocalGrid)
                                            AddToDock(frmLocalf, pnlTmp)
                                            MMViewLocalVars.Checked = True
                                        Else
                                            frmLocal.DisplayPKMData()
                                        End If
                                    End If
                                End If
                        End Select

                    Case "frmSearch"
                        If Not MMSearch.Checked Then
                            Dim frmsrch As New frmFloat(Me, KMGridType.NoGrid_Search)
                            AddToDock(frmsrch, pnlTmp)
                            formSearch.isDocked = True
                            MMSearch.Checked = True
                            MMSearch.Enabled = False
                            SearchToolStripButton.Enabled = False
                        Else
                            If Not formSearch Is Nothing Then
                                If formSearch.isDocked Then
                                    Dim frmsrch As New frmFloat(Me, KMGridType.NoGrid_Search)
                                    AddToDock(frmsrch, pnlTmp)
                                    formSearch.isDocked = True
                                    MMSearch.Checked = True
                                    MMSearch.Enabled = False
                                    SearchToolStripButton.Enabled = False
                                Else
                                    formSearch.InitializeCheckBoxes()
                                End If
                            End If
                        End If
                    Case "frmViewer"
                        ' The viewer is tested by whether formView exists rather than by a menu
                        ' check. An open but floating viewer is moved into the panel by reusing
                        ' its frmFloat host, which is two parents above it.
                        If formView Is Nothing Then
                            ' form is not open...open it
                            Dim frmView As New frmFloat(Me, KMGridType.NoGrid_View)
                            AddToDock(frmView, pnlTmp)
                            formView.isDocked = True
                            MMViewDocument.Checked = True
                        Else
                            ' form is open...dock it...
                            If Not formView.isDocked Then
                                Dim frmView As frmFloat = formView.Parent.Parent
                                AddToDock(frmView, pnlTmp)
                                formView.isDocked = True
                                MMViewDocument.Checked = True
                            End If
                        End If
                    Case "frmReportOptions"
                        If Not MMReportOpts.Checked Then
                            Dim frmReport As New frmFloat(Me, KMGridType.NoGrid_ReportOpts)
                            AddToDock(frmReport, pnlTmp)
                            formReportOpts.isDocked = True
                            MMReportOpts.Checked = True
                        Else
                            If Not formReportOpts Is Nothing Then
                                If formReportOpts.isDocked Then
                                    Dim frmReport As New frmFloat(Me, KMGridType.NoGrid_ReportOpts)
                                    AddToDock(frmReport, pnlTmp)
                                    formReportOpts.isDocked = True
                                    MMReportOpts.Checked = True
                                Else
                                    formReportOpts.initializeReportOptions()
                                End If
                            End If
                        End If
                    ' Docking the alert manager is the only path here that turns alert insertion
                    ' back on after it was disabled at the start.
                    Case "frmAlertMgr"
                        If Not MMAlertManager.Checked Then
                            Dim frmAlert As New frmFloat(Me, KMGridType.NoGrid_AlertManager)
                            AddToDock(frmAlert, pnlTmp)
                            formAlertManager.isDocked = True
                            MMAlertManager.Checked = True
                            CMInsertAlerts.Enabled = True
                            MMinsertAlert.Enabled = True
                        Else
                            If Not formAlertManager Is Nothing Then
                                If formAlertManager.isDocked Then
                                    Dim frmAlert As New frmFloat(Me, KMGridType.NoGrid_AlertManager)
                                    AddToDock(frmAlert, pnlTmp)
                                    formAlertManager.isDocked = True
                                    MMAlertManager.Checked = True
                                    CMInsertAlerts.Enabled = True
                                    MMinsertAlert.Enabled = True
                                Else
                                    formAlertManager.initializeAlerts()
                                End If
                            End If
                        End If

                    Case "frmDxfView"
                        ' NOTE:  Please also see handleDxfLoadPanels in the NewObjects class for any changes...
                        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                            handleDxfLoadPanels(pnlTmp)
                        End If
                End Select
            End If
        Next

        ' Panels are shown only after every one has been filled, so the layout appears at once.
        For Each pnlTmp As Panel In pnlColl
            pnlTmp.Visible = True
            If pnlTmp.Controls.Count > 0 Then
                pnlTmp.Controls(0).Visible = True
            End If
        Next

        ' set the default if necessary
        If userProp.frmPKMainVerticalSplitterPos = "0" Then
            pnlPKM.Width = CInt(pnlMain.Width * 0.65)
            userProp.frmPKMainVerticalSplitterPos = pnlPKM.Width.ToString
        End If
        ' set the default if necessary
        If userProp.bottomPanelHeight = "0" Then
            userProp.bottomPanelHeight = pnlBottom.Height.ToString
        Else
            pnlBottom.Height = CInt(userProp.bottomPanelHeight)
        End If

        saveUserProperties()
        loadingPanels = False
    End Sub
    ''' <summary>
    ''' Closes tool windows before another document is loaded. Grid windows are closed only when
    ''' floating, by clicking their checked menu item, and docked grids are left alone. Search,
    ''' report options and the alert manager are closed through their own close buttons whether
    ''' docked or not. Closing search also enables its menu item and toolbar button again.
    ''' </summary>
    Private Sub closeAllForms()
        If MMViewDerivation.Checked And Not frmDerivation Is Nothing Then
            If Not frmDerivation.isDocked Then
                MMViewDerivation.PerformClick()
            End If
        End If
        If MMViewComments.Checked And Not frmComments Is Nothing Then
            If Not frmComments.isDocked Then
                MMViewComments.PerformClick()
            End If
        End If
        If MMViewReferenceFile.Checked And Not frmRefFile Is Nothing Then
            If Not frmRefFile.isDocked Then
                MMViewReferenceFile.PerformClick()
            End If
        End If
        If MMViewGlobalVars.Checked And Not frmGlobal Is Nothing Then
            If Not frmGlobal.isDocked Then
                MMViewGlobalVars.PerformClick()
            End If
        End If
        If MMViewLocalVars.Checked And Not frmLocal Is Nothing Then
            If Not frmLocal.isDocked Then
                MMViewLocalVars.PerformClick()
            End If
        End If
        If MMSearch.Checked And Not formSearch Is Nothing Then
            formSearch.cmdClose.PerformClick()
            MMSearch.Enabled = True
            SearchToolStripButton.Enabled = True
        End If
        If MMReportOpts.Checked And Not formReportOpts Is Nothing Then
            formReportOpts.btnCloseForm.PerformClick()
        End If
        If MMAlertManager.Checked Then
            formAlertManager.btnCloseForm.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Registers CurrentPKM, which the caller must already have set, and builds its tab and tree.
    ''' Only a path that is exactly ".kmm" (ignoring case) is kept whole, and any other path goes
    ''' through getFileName.
    ''' </summary>
    Friend Sub StartPKM(ByVal pathName As String)
        ' get the file name from the path name
        Dim fileName As String

        If StrComp(pathName, ".kmm", CompareMethod.Text) <> 0 Then
            fileName = getFileName(pathName)
        Else
            fileName = pathName
        End If


        PKMList.Add(CurrentPKM)

        ' Property lists shorter than NUMBEROFPROPRTIES are extended, starting at the next free
        ' index, so that later writes to fixed items such as 1, 2 and 119 to 124 have targets.
        If CurrentPKM.PropertyList.Length < NUMBEROFPROPRTIES Then
            InitializeProperties(Nothing, fileName, pathName, CurrentPKM.PropertyList.Length + 1)
        End If
        CurrentPKM.PropertyList.Item(1).Value = fileName
        ' The page must exist before the tree is loaded and the data view is shown.
        AddPage(fileName)
        LoadTree(CurrentPKM)
        displayDataView()
        If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
            If CurrentPKM.dxfEntity.Data = "" Then
            End If
        Else
            Me.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Creates a shortcut for a reference file that has no link yet, marked by ipLink "-1", and
    ''' stores it, returning True. For any other ipLink nothing is done, and the function returns
    ''' the default False.
    ''' </summary>
    Public Function AddFileLink(ByVal tRefFile As ElbeVik.KMReferenceFile) As Boolean
        Dim pfile As String
        Dim pname As String
        Dim ppath As String
        ppath = tRefFile.Path
        pname = New String("")
        pfile = New String("")

        If tRefFile.ipLink = "-1" Then
            RefFileAPI_newLink(ppath, pname, FileLinkPath)
            StoreFileLink(tRefFile)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Resolves a stored link back to a path. The link is written to a temporary shortcut under the
    ''' local application data folder, resolved, and the shortcut file is deleted. Path is updated
    ''' and True returned only when the result is not an error, not empty, and differs from the
    ''' temporary path itself. Otherwise ipLink is reset to "-1" so that the next AddFileLink
    ''' creates a new link, and the function returns False.
    ''' </summary>
    Public Function ResolveFileLink(ByVal tRefFile As ElbeVik.KMReferenceFile) As Boolean
        If tRefFile.ipLink <> "-1" Then

            RetrieveFileLink(tRefFile.ipLink)
            Dim pfile As String
            Dim pname As String
            pfile = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\brilaNo\brilaNo\temp"
            pname = New String("")
            RefFileAPI_updateLink(pfile, pname)
            File.Delete(pfile & ".lnk")
            If Not pname.StartsWith("ERROR") Then
                If pname.ToLower = pfile.ToLower Then

                ElseIf pname = "" Then

                Else

                    tRefFile.Path = pname

                    Return True
                End If
            End If
            tRefFile.ipLink = "-1"

        End If

    End Function
    ''' <summary>
    ''' Decodes Base64 text into bytes. Nothing raises ArgumentNullException, and text that is not
    ''' valid Base64 raises FormatException from Convert.FromBase64String.
    ''' </summary>
    Private Function FromBase64(ByVal base64 As String) As Byte()
        If base64 Is Nothing Then Throw New ArgumentNullException("base64")
        Return Convert.FromBase64String(base64)
    End Function
#End Region

End Class

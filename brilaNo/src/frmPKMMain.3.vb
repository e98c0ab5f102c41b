' Sets up parts of the main form's behaviour: loading mail settings from a per-user XML file,
' showing or hiding menu items by application type, and keeping the panel layout, its saved user
' properties and the layout selector in step. On close, the form handles the open document viewer
' first, then any unsaved models, then a licence check that can show a modal reminder form before
' exit. The recent-file list is written out as a small XML document in the local application
' folder, or in the temp folder if that folder is missing. Many steps swallow exceptions, so a
' failure usually leaves the earlier state unchanged rather than stopping the caller.
Option Strict Off
Option Explicit On 

Imports System.Windows.Forms
Imports ElbeVik
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Path
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Xml
Imports TXTextControl.Reporting

Partial Public Class frmPKMMain

    Inherits System.Windows.Forms.Form

    Private Sub PopulateEmailConfigFromFile()


        ' With Resume Next, a missing file or node does not stop the method: each later line still
        ' runs, and any field whose node could not be read keeps its previous value in ec.
        On Error Resume Next

        ' The rebuild-check timer is switched on before the file is read, so it runs whether or
        ' not the mail settings load.
        tmrAcadRebuildCheck.Enabled = True
        tmrAcadRebuildCheck.Interval = 500


        Dim subNode As XmlElement
        Dim topElement As XmlElement
        Dim xDOC As New XmlDocument
        ' The file sits under the current user's local application data folder, so each Windows
        ' user has separate mail settings.
        xDOC.Load(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\episTree\episTree\userEmailConfig.xml")

        topElement = xDOC.SelectSingleNode("emailConfig")

        subNode = topElement.SelectSingleNode("smtpServer")
        ec.smtpServer = subNode.InnerText

        subNode = topElement.SelectSingleNode("emailAddress")
        ec.emailAddress = subNode.InnerText

        subNode = topElement.SelectSingleNode("requiresAuth")
        ' The text is assigned straight to requiresAuth; with Option Strict Off any needed
        ' conversion happens at run time.
        ec.requiresAuth = subNode.InnerText

        subNode = topElement.SelectSingleNode("userName")
        ec.userName = subNode.InnerText

        subNode = topElement.SelectSingleNode("userPasswd")
        ec.userPasswd = subNode.InnerText


    End Sub

    Private Sub EnableApplicationType()
        Dim tv As ApplicationType

        ' tv is evmeTra for evmeTra and for every type whose value is at or below brilaNo; every
        ' other type gets evmeTra + 1.
        If AppType <= ApplicationType.brilaNo OrElse AppType = ApplicationType.evmeTra Then

            tv = ApplicationType.evmeTra
        Else
            tv = ApplicationType.evmeTra + 1 'i.e. none of the above
        End If

        'View Menu
        ViewAllToolStripMenuItem.Visible = tv And Not ApplicationType.evmeTra
        MMShowAll.Visible = tv And Not ApplicationType.evmeTra
        HideAllToolStripMenuItem.Visible = tv And Not ApplicationType.evmeTra
        MMHideAll.Visible = tv And Not ApplicationType.evmeTra

        ViewFixedValuesToolStripMenuItem.Visible = AppType <> ApplicationType.evmeTra
        MMTreeViewFixedValues.Visible = AppType <> ApplicationType.evmeTra

        ViewAttributesToolStripMenuItem.Visible = AppType <> ApplicationType.evmeTra
        MMTreeViewAttributes.Visible = AppType <> ApplicationType.evmeTra

        ViewGlobalsToolStripMenuItem.Visible = tv And Not ApplicationType.evmeTra
        MMTreeViewGlobals.Visible = tv And Not ApplicationType.evmeTra

        ViewLocalsToolStripMenuItem.Visible = tv And Not ApplicationType.evmeTra
        MMTreeViewLocals.Visible = tv And Not ApplicationType.evmeTra

        ' This runs after the common settings above, so a type listed here overrides them; types
        ' with no case keep whatever the earlier lines set.
        Select Case AppType
            Case ApplicationType.evmeTra
                MMImport.Visible = False
                MenuItem44.Visible = False
                MMInsertAttribute.Visible = False
                ' The insert-attribute shortcut is cleared as well as the item being hidden.
                MMInsertAttribute.ShortcutKeys = Keys.None
                MMInsertDExpression.Visible = False
                MMInsertGlobalReference.Visible = False
                MMInsertLocalRefernce.Visible = False
                MMinsertAlert.Visible = False
                MMRuleView.Visible = False
                MMViewDerivation.Visible = False
                MMViewGlobalVars.Visible = False
                MMViewLocalVars.Visible = False

                MMReportsAttributeSummary.Visible = False
                MMReportsDerivationSummary.Visible = False
                MMReportsGlobalVariables.Visible = False
                MMAlertManager.Visible = False
                MMReportsLocalVariables.Visible = False
                MMDefineGlobalVariable.Visible = False
                MMViewXML.Visible = False
                MMexchInteractions.Visible = False
                CMInsertAttribute.Visible = False
                CMInsertAttribute.ShortcutKeys = Keys.None
                CMInsertAlerts.Visible = False
                CMInsertDExpression.Visible = False
                CMInsertGlobalVariables.Visible = False
                CMInsertLocalVariables.Visible = False
                MenuItem64.Visible = False
                CMDefineGlobalVariable.Visible = False
                CMEditItem.Visible = True
                ToolStripSeparator5.Visible = True
                MMEditItem.Visible = True
                ViewAttributesToolStripMenuItem.Visible = False
                ViewFixedItemsToolStripMenuItem.Visible = False
                ' For evmeTra the tree label's drop-down arrow is removed, unlike in every other
                ' type.
                TreeToolStripLabel.ShowDropDownArrow = False
            Case ApplicationType.brilaNo
                MMImport.Visible = False
                MenuItem44.Visible = False
                MMInsertDExpression.Visible = False
                MMInsertGlobalReference.Visible = False
                MMInsertLocalRefernce.Visible = False
                MMinsertAlert.Visible = False
                MMRuleView.Visible = False
                MMViewDerivation.Visible = False
                MMViewGlobalVars.Visible = False
                MMViewLocalVars.Visible = False

                MMReportsDerivationSummary.Visible = False
                MMReportsGlobalVariables.Visible = False
                MMAlertManager.Visible = False
                MMReportsLocalVariables.Visible = False
                MMDefineGlobalVariable.Visible = False
                MMViewXML.Visible = False
                MMexchInteractions.Visible = False
                CMInsertAlerts.Visible = False
                CMInsertDExpression.Visible = False
                CMInsertGlobalVariables.Visible = False
                CMInsertLocalVariables.Visible = False
                MenuItem64.Visible = False
                CMDefineGlobalVariable.Visible = False
                DrawingToolStripMenuItem.Visible = False
            Case ApplicationType.brilaNoPro
                MMexchInteractions.Visible = False
            Case ApplicationType.brilaNoDrawing
                MMexchInteractions.Visible = False
                MMImport.Visible = False
                MMinsertAlert.Visible = False
                MMAlertManager.Visible = False
                MMViewXML.Visible = False
                MenuItem44.Visible = False
        End Select

    End Sub

    Private Sub SetViewMenu()

        'checks pone view
        If userProp.pnlTopRightUpperContents = "" And userProp.pnlTopRightMidContents = "frmComments" And userProp.pnlTopRightLowerContents = "frmRefFile" And userProp.pnlBottomLeftContents = "" And userProp.pnlBottomMidContents = "" And userProp.pnlBottomRightContents = "" Then
            ' The layout names keep their leading space.
            lastLayoutSelection = " Info View"
            CheckView(MMInfoView)

        ElseIf userProp.pnlTopRightUpperContents = "" And userProp.pnlTopRightMidContents = "frmViewer" And userProp.pnlTopRightLowerContents = "" And userProp.pnlBottomLeftContents = "" And userProp.pnlBottomMidContents = "frmRefFile" And userProp.pnlBottomRightContents = "" Then
            lastLayoutSelection = " Doc View"
            CheckView(MMDocView)

        ElseIf userProp.pnlTopRightUpperContents = "frmDerivation" And userProp.pnlTopRightMidContents = "frmComments" And userProp.pnlTopRightLowerContents = "frmRefFile" And userProp.pnlBottomLeftContents = "" And userProp.pnlBottomMidContents = "" And userProp.pnlBottomRightContents = "" Then
            lastLayoutSelection = " Rule View"
            CheckView(MMRuleView)

        ElseIf userProp.pnlTopRightUpperContents = "" And userProp.pnlTopRightMidContents = "frmDxfView" And userProp.pnlTopRightLowerContents = "" And userProp.pnlBottomLeftContents = "frmComments" And userProp.pnlBottomMidContents = "frmRefFile" And userProp.pnlBottomRightContents = "" Then
            ' For the drawing layout only the name is recorded; the menu check marks are not
            ' changed here.
            lastLayoutSelection = " Drawing View"

        Else
            lastLayoutSelection = " Custom View"
            ' Passing Nothing clears all four check marks, because the assignment inside CheckView
            ' fails and the error is ignored.
            CheckView(Nothing)
        End If

    End Sub

    Private Sub CheckView(ByVal SelectedViewMenuItem As ToolStripMenuItem)
        'Checks the apprpriate view menu item on the Windows menu

        MMInfoView.Checked = False
        MMDocView.Checked = False
        MMRuleView.Checked = False
        MMBrowserView.Checked = False

        Try
            ' With a Nothing argument this line throws, and the catch leaves every view item
            ' unchecked.
            SelectedViewMenuItem.Checked = True
        Catch ex As Exception
            'do nothing here
        End Try
    End Sub

    ''' <summary>
    ''' The six strings are the panel contents in order: top-right upper, middle and lower, then
    ''' bottom left, middle and right. They are saved before LoadPanels runs, so the panels are
    ''' rebuilt from the new values and survive a restart.
    ''' </summary>
    Private Sub setLayoutView(ByVal ViewType As String, ByVal tru As String, ByVal trm As String, ByVal trl As String, ByVal btl As String, ByVal btm As String, ByVal btr As String)

        userProp.pnlTopRightUpperContents = tru
        userProp.pnlTopRightMidContents = trm
        userProp.pnlTopRightLowerContents = trl
        userProp.pnlBottomLeftContents = btl
        userProp.pnlBottomMidContents = btm
        userProp.pnlBottomRightContents = btr

        Call saveUserProperties()
        LoadPanels()
        ResizePanels(pnlRight, True)
        ResizePanels(pnlBottom, True)

        ' Six entries, indexes 0 to 5, one per panel slot, so IsInList can check every slot for a
        ' form name.
        Dim checkList(5) As String

        checkList(0) = tru
        checkList(1) = trm
        checkList(2) = trl
        checkList(3) = btl
        checkList(4) = btm
        checkList(5) = btr

        If IsInList("frmDerivation", checkList) Then
            ' When the derivation form is placed in any slot, the viewer's parent window is
            ' minimised, but only if the viewer and its console exist.
            If Not formView Is Nothing AndAlso Not formView.tbcConsole Is Nothing Then
                formView.ParentForm.WindowState = FormWindowState.Minimized
            End If
        End If

        resizeMainForm()

        If Not frmComments Is Nothing AndAlso Not frmComments.Parent Is Nothing Then
            ' The comment grid's second column is sized to the parent width minus 52 pixels. For
            ' example, a 400-pixel parent gives a 348-pixel column.
            frmComments.flexGrid.Cols(1).Width = frmComments.Parent.Width - 52
        End If


        ' isManualSelection is False only while the combo box is set from here, then put back to
        ' True, so code that reads it can tell this programmatic change from a user choice.
        isManualSelection = False
        cboLayout.SelectedItem = ViewType
        isManualSelection = True

    End Sub

    ''' <summary>
    ''' The designer components are released only on an explicit dispose; the base form is disposed
    ''' in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim sDatabase As String


        ' inExit is set first, so code that runs during the dialogs below can see that the form is
        ' closing.
        inExit = True

        If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
            ' Late binding through CObj lets DxfViewer be resolved at run time; its sprite list is
            ' cleared only for the design and drawing types.
            If Not CObj(Me).DxfViewer Is Nothing Then
                CObj(Me).DxfViewer.spriteList = Nothing
            End If
        End If

        Try
            ' Viewer handling runs only when the document view is checked and the console has a
            ' selected tab. Any exception, such as formView being Nothing, is ignored and closing
            ' goes on to the save checks.
            If MMViewDocument.Checked Then
                If Not formView.tbcConsole Is Nothing Then
                    If Not formView.tbcConsole.SelectedTab Is Nothing Then
                        formView.inCloseAllProcesses = True
                        formView.isDocumentUpdateEnabled = False
                        formView.iconicCheckEnabled = False
                        ' Updates and window checks are paused before asking, so the viewer does
                        ' not move its windows while the message box is open.
                        formView.WindowCheckCounter = 100
                        frmTopOff()

                        Select Case MsgBox(TextCust.GetMessageText("frmViewer_btnClose_Click.1"), MsgBoxStyle.YesNoCancel, TextCust.GetMessageText("MessageHeader"))
                            Case MsgBoxResult.No
                                formView.isDocumentUpdateEnabled = False
                                formView.cbxAnchor.Checked = False
                                formView.topOffAllWindows()
                            Case MsgBoxResult.Yes
                                ' Yes cancels this close and hands control to the viewer's close
                                ' processes; closeApplication records that the application should
                                ' exit once they finish.
                                e.Cancel = True
                                closeApplication = True
                                formView.restoreappWindow()
                                formView.startCloseAllProcesses()
                                Return
                            Case Else
                                ' Cancel stops the close and undoes the pauses set above.
                                ' WindowCheckCounter returns to 1 and the console is moved back
                                ' into place.
                                e.Cancel = True
                                If Not formView.tbcConsole Is Nothing Then
                                    formView.restoreappWindow()
                                    formView.isDocumentUpdateEnabled = True
                                    formView.iconicCheckEnabled = True
                                    formView.inCloseAllProcesses = False
                                    formView.WindowCheckCounter = 1
                                    formView.moveConsole()
                                End If
                                Return
                        End Select

                    End If
                Else
                    formView.inCloseAllProcesses = False

                    formView.Refresh()

                End If

            End If

        Catch ex As Exception
            ' no need to do anything
        End Try


        areFilesSaved = False

        ' With one model only the current model is checked; otherwise the list is scanned. In both
        ' cases the fourth property holding "Save" triggers the prompt.
        If PKMList.Length = 1 Then

            If CurrentPKM.PropertyList(3).Value = "Save" Then
                frmTopOff()

                Select Case MsgBox(TextCust.GetMessageText("frmPKMMain.Form1_Closing.1"), MsgBoxStyle.YesNoCancel, TextCust.GetMessageText("MessageHeader"))
                    Case MsgBoxResult.No
                        ' No marks the model saved, so nothing asks again, and closing goes on to
                        ' the licence check.
                        MarkSaved()

                    Case MsgBoxResult.Yes
                        closeApplication = True
                        areFilesSaved = True
                        MMSave.PerformClick()
                        ' If isCanceledFileOpen is set after the save click, the flag is cleared
                        ' and the close is cancelled.
                        If isCanceledFileOpen Then
                            isCanceledFileOpen = False
                            e.Cancel = True
                            Exit Sub
                        End If

                    Case Else
                        e.Cancel = True
                        If Not formView Is Nothing Then
                            formView.cbxAnchor.Checked = True
                            formView.tmrCheckTabs1.Start()
                        End If
                        Exit Sub

                End Select
            End If
        Else
            ' Only the first flagged model causes a prompt: after it is answered, Exit For ends
            ' the scan, and that one answer covers all models.
            For Each i As PKM In PKMList

                If i.PropertyList(3).Value = "Save" Then

                    frmTopOff()

                    Select Case MsgBox(TextCust.GetMessageText("frmPKMMain.Form1_Closing.2"), MsgBoxStyle.YesNoCancel, TextCust.GetMessageText("MessageHeader"))
                        Case MsgBoxResult.No
                            MarkAllModelsSaved()

                        Case MsgBoxResult.Yes
                            ' A failed SaveModels cancels the close but still sets
                            ' closeApplication, and the method goes on to the licence section.
                            If Not SaveModels() Then
                                e.Cancel = True
                                closeApplication = True
                            End If

                            If isCanceledFileOpen Then
                                isCanceledFileOpen = False
                                e.Cancel = True
                                Exit Sub
                            End If

                        Case Else
                            e.Cancel = True
                            If Not formView Is Nothing Then
                                formView.cbxAnchor.Checked = True
                                formView.tmrCheckTabs1.Start()
                            End If
                            Exit Sub

                    End Select
                    Exit For
                End If
            Next

        End If

        ' ---------- Enlicense ---- start --------
        Dim isInDebug = True ' for Enlicense
        Dim nogood = False  ' for Enlicense
        Dim ii As Integer = 0
        Dim err_string = "An exception occured in Enlicense startup.  Check your installation and try again."

        Try
            ' If GetInformation throws, the process shows a message and terminates with exit code
            ' -1 instead of finishing the close.
            GetInformation(ii, nogood, isInDebug)
        Catch
            MessageBox.Show(err_string)
            System.Windows.Forms.Application.Exit()
            System.Environment.Exit(-1)
        End Try

        ' When nogood is True, no reminder form is shown and the close completes.
        If nogood = True Then
            ' don't pop up JFrame because it kills this exit routine.
        Else
            ' The string passed to the reminder form depends on AppType; a type not listed leaves
            ' sDatabase as Nothing.
            Select Case AppType
                Case ApplicationType.brilaNo
                    sDatabase = "epis001"
                Case ApplicationType.evmeTra
                    sDatabase = "episU001"
                Case ApplicationType.brilaNoPro
                    sDatabase = "episP001"
                Case ApplicationType.brilaNoDesign
                    sDatabase = "episD001"
                Case ApplicationType.brilaNoDrawing
                    sDatabase = "episDR01"
                Case ApplicationType.brilaNoWbs
                    sDatabase = "episW001"
            End Select

            ' now pop up form 

            Dim frmNag As Form
            frmNag = New frmNagging(ii, sDatabase, Me)
            ' ShowDialog blocks the closing handler until the reminder form is dismissed.
            frmNag.ShowDialog()

        End If
        ' ---------- Enlicense ---- end --------

    End Sub
    ''' <summary>
    ''' The local application folder is preferred and the temp path is the fallback. If neither
    ''' exists, foundDir stays empty, the DirectoryInfo constructor throws on the empty path, and
    ''' the catch skips the save.
    ''' </summary>
    Private Sub saveRecentFilesInfo()
        Dim tempdir As System.IO.DirectoryInfo
        Dim foundDir, defaultDir, tempPath As String
        Try
            foundDir = ""
            tempPath = System.IO.Path.GetTempPath()
            defaultDir = localAppDir
            tempdir = New System.IO.DirectoryInfo(defaultDir)
            If tempdir.Exists Then
                foundDir = defaultDir
            Else
                tempdir = New System.IO.DirectoryInfo(tempPath)
                If tempdir.Exists Then
                    foundDir = tempPath

                End If
            End If
            tempdir = New System.IO.DirectoryInfo(foundDir)
            If tempdir.Exists Then
                Dim sRFile1, sRFile2, sRFile3, sRFile4 As String
                sRFile1 = parseStringForXML(sRecentFile1)
                sRFile2 = parseStringForXML(sRecentFile2)
                sRFile3 = parseStringForXML(sRecentFile3)
                sRFile4 = parseStringForXML(sRecentFile4)


                ' The document is built as one string. Each of the four entries has a fixed name,
                ' RFile1 to RFile4, and the escaped path as its value.
                Dim strComments As String = "<RecentFiles UID='0'><RFile-List>"
                Dim xRFile1 As String = "<RFile><Name>RFile1</Name><Value>" & sRFile1 & "</Value></RFile>"
                Dim xRFile2 As String = "<RFile><Name>RFile2</Name><Value>" & sRFile2 & "</Value></RFile>"
                Dim xRFile3 As String = "<RFile><Name>RFile3</Name><Value>" & sRFile3 & "</Value></RFile>"
                Dim xRFile4 As String = "<RFile><Name>RFile4</Name><Value>" & sRFile4 & "</Value></RFile>"
                Dim strComments_f = "</RFile-List></RecentFiles>"

                ' If the joined text is not well-formed XML, LoadXml throws and the catch leaves
                ' any existing recentFilesDOC.xml as it was.
                recentFilesDOC.LoadXml(strComments & xRFile1 & xRFile2 & xRFile3 & xRFile4 & strComments_f)
                recentFilesDOC.Save(foundDir & "\recentFilesDOC.xml")

            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Only ampersands are replaced, so "a&amp;b" becomes "a&amp;amp;b". Other characters pass
    ''' through unchanged.
    ''' </summary>
    Public Shared Function parseStringForXML(ByVal str As String) As String
        str = str.Replace("&", "&amp;")
        Return str
    End Function
    ''' <summary>
    ''' WithEvents lets handlers in the class attach to these members with Handles clauses.
    ''' </summary>
    Public WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents frmRectDisplay As System.Windows.Forms.Form

End Class

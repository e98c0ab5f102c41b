' Closes open PKM files and keeps the tab strip, the menus and the floating panels in step with
' what remains open. It also handles recent-file, XML import and web share menu clicks. Tabs and
' entries of PKMList are matched by position, and item 3 of a PKM's PropertyList holds a state
' string. tmrSave_Tick turns that state from "Modified" into "Save", and MMClose_Click prompts
' only when it reads "Save". frmTopOff and frmTopOn are called in pairs around message boxes, so
' that topmost document and search windows do not cover the dialog.
#Region "Imports"

Imports brilaNo.My.Resources
Imports ElbeVik
Imports System.Management
Imports System.IO
Imports System.Configuration.Install
Imports System.Threading
Imports System.ComponentModel
Imports System.Security.Principal
Imports EnLicense

#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region " State Variables "
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    'Member Globals (Utility Variables)

#End Region

#Region " Form Variables "

#End Region

#Region " Class Variables "

#End Region

#Region " Form Variables"

#End Region

#Region " State Variables "

#End Region

#Region " Member Variables "

#End Region

    ''' <summary>
    ''' ResetGS and ActivateGS events of these types are raised by RemovePKM, depending on whether
    ''' any tab is left after a close.
    ''' </summary>
    Public Delegate Sub MRU_ChangedEventHandler(ByVal RecentFiles() As String)
    Public Delegate Sub ResetGSEventHandler()
    Public Delegate Sub ActivateGSEventHandler()

    ''' <summary>
    ''' Members take the values 0 through 6 in declaration order, so a numeric drive type must
    ''' follow this order to map correctly.
    ''' </summary>
    Private Enum DriveType
        Unknown
        InvalidRootPath
        RemovableDrive
        FixedDrive
        NetworkDrive
        CDRomDrive
        RAMDrive
    End Enum

#Region "Shared Properties"
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Counts of files, folders and URLs, fixed at construction. The untyped constructor parameters
    ''' arrive as Object and are converted to Int16 on assignment, so a count above 32767 throws
    ''' OverflowException.
    ''' </summary>
    Public Class ReferenceFileDetails
        Public ReadOnly Files, Folders, Urls As Int16
        Public Sub New(ByVal nFiles, ByVal nFolders, ByVal nUrls)
            Files = nFiles
            Folders = nFolders
            Urls = nUrls
        End Sub
    End Class
#End Region

    'Timer used to track changes in PKM to prompt to save on newly opened pkms
    Private Sub tmrSave_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSave.Tick

        ' tabCount walks the tabs in step with PKMList, which relies on tab i belonging to PKM i.
        ' For example, if the second of two PKMs reads "Modified", tab "B.pkm" becomes "B.pkm*"
        ' and its state becomes "Save". The next tick then leaves it alone.
        Dim tabCount As Integer = 0
        For Each p As PKM In PKMList
            Dim t As String = p.PropertyList.Item(3).Value
            Select Case t
                Case "Modified"
                    ' The count check avoids an index error when PKMList holds more entries than
                    ' there are tabs. The EndsWith check keeps the asterisk from being added
                    ' twice.
                    If (tabCount < Me.TabControl1.TabPages.Count) AndAlso (Not Me.TabControl1.TabPages.Item(tabCount).Text.EndsWith("*")) Then
                        Me.TabControl1.TabPages.Item(tabCount).Text = Me.TabControl1.TabPages.Item(tabCount).Text + "*"
                    End If
                    p.PropertyList.Item(3).Value = "Save"
                    If Me.TabControl1.TabPages.Count = 1 Then
                        loadPanelsFlag = False
                    End If
                Case "Save"
                Case "Saved"
            End Select
            tabCount += 1
        Next
        ' The timer switches itself off after one pass, so it must be enabled again before later
        ' changes are marked.
        tmrSave.Enabled = False

    End Sub

    ''' <summary>
    ''' Each Focus call takes focus from the one before it, so the last open, undocked form in this
    ''' order ends up with focus.
    ''' </summary>
    Public Sub bringFormsOnTop()

        If Not (frmAtt Is Nothing) AndAlso frmAtt.isDocked = False Then
            frmAtt.Focus()
        End If
        If Not (frmDerivation Is Nothing) AndAlso frmDerivation.isDocked = False Then
            frmDerivation.Focus()
        End If
        If Not (frmComments Is Nothing) AndAlso frmComments.isDocked = False Then
            frmComments.Focus()
        End If
        If Not (frmRefFile Is Nothing) AndAlso frmRefFile.isDocked = False Then
            frmRefFile.Focus()
        End If
        If Not (frmGlobal Is Nothing) AndAlso Not frmGlobal.isDocked Then
            frmGlobal.Focus()
        End If
        If Not frmLocal Is Nothing AndAlso Not frmLocal.isDocked Then
            frmLocal.Focus()
        End If
        If Not formReportOpts Is Nothing Then
            formReportOpts.Focus()
        End If
        If Not formAlertManager Is Nothing Then
            formAlertManager.Focus()
        End If
        If Not formSearch Is Nothing Then
        End If
        If Not formVarDefinition Is Nothing Then
            formVarDefinition.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Restores the document window as topmost and turns document updates back on. A floating
    ''' search panel's topmost state is set on the form two parents up, which hosts it.
    ''' </summary>
    Public Sub frmTopOn()
        If Not formView Is Nothing Then
            formView.restoreappWindow()
            formView.isDocumentUpdateEnabled = True
            formView.appWindowtopmostOn()
            formView.keepDocumentConsoleWindowsTogether()
        End If
        If Not formSearch Is Nothing Then
            If Not formSearch.isDocked AndAlso formSearch.Parent IsNot Nothing Then
                Dim frmS As Form = formSearch.Parent.Parent
                If Not frmS Is Nothing Then
                    frmS.TopMost = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Undoes frmTopOn and hides the splash screen, ignoring any failure, so that a following
    ''' message box is not hidden behind other windows.
    ''' </summary>
    Public Sub frmTopOff()
        If Not formView Is Nothing Then
            formView.isDocumentUpdateEnabled = False
            formView.appWindowtopmostOffWithUnanchored()
            formView.keepDocumentConsoleWindowsTogether()
        End If
        Try
            My.Application.HideSplashScreen()
        Catch ex As Exception

        End Try

        If Not formSearch Is Nothing Then
            If Not formSearch.isDocked AndAlso formSearch.Parent IsNot Nothing Then
                Dim frmS As Form = formSearch.Parent.Parent
                If Not frmS Is Nothing Then
                    frmS.TopMost = False
                End If
            End If
        End If

    End Sub

    Private Sub MMClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MMClose.Click, _
        CM2Close.Click, cmdClose.Click

        ' Without a current tree or PKM there is nothing to close. This is also the state
        ' RemovePKM leaves behind after the last tab goes.
        If Me.CurrentTree Is Nothing OrElse CurrentPKM Is Nothing Then
            Exit Sub
        End If

        ' Reset before saving, so that only a cancellation set while running MMSave during this
        ' close stops RemovePKM.
        Me.isCanceledFileOpen = False
        ' "Save" means changes are not yet saved. Cancel keeps the file open, Yes saves through
        ' the MMSave menu handler, and No calls MarkSaved before the file is removed.
        If CurrentPKM.PropertyList.Item(3).Value = "Save" Then
            frmTopOff()
            Dim tempResponse As MsgBoxResult = MsgBox(TextCust.GetMessageText("frmPKMMain.MMClose_Click.1"), MsgBoxStyle.YesNoCancel, TextCust.GetMessageText("MessageHeader"))
            frmTopOn()

            If tempResponse = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf tempResponse = MsgBoxResult.Yes Then
                Me.MMSave.PerformClick()
            ElseIf tempResponse = MsgBoxResult.No Then
                MarkSaved()
            End If
        End If

        Try
            If Not Me.isCanceledFileOpen Then
                Me.RemovePKM()
            End If
            ' If the tab selected after the close shows the globals view, the main form's globals
            ' switch is run again for it.
            If Me.TabControl1.TabCount > 0 Then
                If CurrentTreeDV.Name = "DVGlobals" Then
                    MainForm.performGlobalsSwitch()
                End If
            End If
        Catch ex As Exception
            frmTopOff()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, TextCust.GetMessageText("MessageHeader"))
            frmTopOn()
        End Try

        ' Setting the minimum working set after a close asks Windows to trim the process's memory.
        ' Any failure is ignored.
        If osInfo.OsName.ToString.Contains("Vista") = False Then
            Try
                Process.GetCurrentProcess.MinWorkingSet = 1
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Closes the selected PKM. It releases its file streams and prompts to save, then removes the
    ''' PKM from PKMList, clears its source nodes and removes its tab. Next it selects a
    ''' neighbouring tab, or falls back to the empty state when none remain.
    ''' </summary>
    Private Sub RemovePKM()

        If Me.TabControl1.SelectedTab Is Nothing Then Exit Sub

        'close the pkm file stream
        If Not CurrentPKM.fs Is Nothing Then
            ' Both streams are closed only when the PKM has an open stream.
            CurrentPKM.fs.Close()
            pkmFileStream.Close()
        End If

        'Prompt to save before removing current pkm
        PromptToSave()

        Try
            InitializePKM(Me.TreeView1)

            'Remove the pkm from the collection and dispose
            CurrentPKM = PKMList.Item(PKMIndex)
            PKMList.Delete(CurrentPKM)

            CurrentPKM.pr_SourceNode.RemoveAll()

            System.GC.Collect() 'this is to make sure final release is called on the kmobject and documentconsole
            Dim removedPage As TabPage = Nothing
            ' removedPage is the tab to select next, not the one being removed. Closing the first
            ' of three tabs (PKMIndex 1) picks TabPages(1), the second tab. Closing the third
            ' (PKMIndex 3) picks TabPages(1) as well, the tab before it.
            If PKMIndex = 1 Then 'If the file being closed is the last file in list, select the previous file 
                'in UI for visible context
                If Me.TabControl1.TabCount = 1 Then
                    removedPage = Nothing
                    loadPanelsFlag = True 'false resets the layouts on panels to single view
                    ' While another file is being opened, the panels are left open for it.
                    If inMMOpen = False Then
                        closeAllForms() ' closes all docked and float panels
                    End If

                    Me.cmdClose.Visible = False 'close main file tab button

                    Me.MMSave.Enabled = False
                    Me.MMSaveAs.Enabled = False
                    Me.MMSaveAll.Enabled = False
                    Me.MMClose.Enabled = False
                    Me.MMImport.Enabled = False
                    Me.MMSearch.Enabled = False
                    Me.SearchToolStripButton.Enabled = False
                    Me.MMAlertManager.Enabled = False
                    Me.CMInsertAlerts.Enabled = False
                    Me.MMEdit.Enabled = False
                    Me.MMinsert.Enabled = False
                    Me.MMView.Enabled = False
                    Me.MMReports.Enabled = False
                    Me.MMDefineGlobalVariable.Enabled = False
                    Me.MMViewXML.Enabled = False
                    If Not cboLayout Is Nothing Then
                        cboLayout.Enabled = False
                    End If
                    Me.CMInsertComments.Enabled = False
                    Me.CMInsertReferenceFiles.Enabled = False

                    If Not frmRefFile Is Nothing Then
                        frmRefFile.btnBrowseFile.Enabled = False
                        frmRefFile.btnBrowseWeb.Enabled = False
                        frmRefFile.btnOpen.Enabled = False
                        frmRefFile.btnOpenOptions.Enabled = False
                        frmRefFile.btnReplace.Enabled = False
                    End If

                    clearPanelGrids()

                Else
                    removedPage = Me.TabControl1.TabPages(Me.PKMIndex)
                    Me.cmdClose.Visible = True


                End If
            Else
                removedPage = Me.TabControl1.TabPages(Me.PKMIndex - 2)
            End If

            Me.TabControl1.Focus()
            ' The selected tab is the one being closed, so it is removed here, after the neighbour
            ' was chosen.
            Dim removeTab As TabPage = Me.TabControl1.SelectedTab
            Me.TabControl1.TabPages.Remove(removeTab)

            If removedPage IsNot Nothing Then
                ' Mono keeps the index when a tab before the last goes, so the switch to the
                ' neighbour would raise no SelectedIndexChanged and leave the closed model current.
                Me.TabControl1.SelectedIndex = -1
                Me.TabControl1.SelectedTab = removedPage
                setTabContextMenu()
            Else
                ' A close made as part of opening a file only clears inMMOpen. Otherwise the PKM
                ' count is reset to 0.
                If inMMOpen = True Then
                    inMMOpen = False 'set state for open mm
                Else
                    PKMCount = 0
                End If
            End If

            ' With no tabs left, the design and drawing editions run the late-bound HandleDxfTab,
            ' ignoring errors. The menus, the status bar and the side panels are then cleared or
            ' disabled.
            If TabControl1.TabCount = 0 Then
                Try
                    If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                        CObj(Me).HandleDxfTab()
                    End If
                Catch ex As Exception
                End Try
                DisableMenus()
                StatusBar1.Panels.Item(0).Text = ""    'Clear Status Bar
                RaiseEvent ResetGS() 'Clear Getting Started Panel
                pnlRight.Enabled = False
                pnlBottom.Enabled = False
                Try
                    If pnlTaskPane.Visible = True Then
                        ShowGettingStarted()
                    End If
                Catch ex As Exception
                End Try
                CurrentPKM = Nothing

            Else
                ' With tabs remaining, the panels stay enabled and the right-bottom panel is
                ' reset, ignoring any failure.
                RaiseEvent ActivateGS() 'Display Getting Started Panel
                pnlRight.Enabled = True
                pnlBottom.Enabled = True
                Try
                    pr_RBPanel.Reset()
                Catch ex As Exception

                End Try

            End If

            TabControl1.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MMRFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMRFile1.Click, _
MMRFile2.Click, MMRFile3.Click, MMRFile4.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Menu text shows a literal ampersand as "&&", so it is turned back into "&" to get the
        ' real file path.
        OpenSelectedFile(sender.text.replace("&&", "&"))
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The flag picks the import kind: False for attributes, True for entities.
    ''' </summary>
    Private Sub ImportAttributes(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMImportAttributes.Click
        doImportXML(False)
    End Sub

    Private Sub ImportEntities(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMImportEntities.Click
        doImportXML(True)
    End Sub

    Private Sub MMWebShare_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles MMWebShare.Click

        ' The dialog is created and shown modally only the first time. While the field holds an
        ' instance, a click restores and focuses it instead.
        If formWebShare Is Nothing Then
            formWebShare = New WebShare()
            formWebShare.ShowDialog()
        Else
            If formWebShare.WindowState = FormWindowState.Minimized Then
                formWebShare.WindowState = FormWindowState.Normal
            End If
            formWebShare.Focus()
        End If
    End Sub

End Class

#If Not episDesign Then

Imports System.IO
Imports System.Net.Mail
Imports System.Management
Imports System.Text
Imports System
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading
Imports Microsoft.Win32
Imports TXTextControl.DocumentServer
Imports C1.Win.C1FlexGrid
Imports Keyoti.RapidSpell
Imports DataDynamics.ActiveReports
Imports ValueFormatLib
Imports System.NET.WebClient
Imports System.Configuration.Install
Imports PKMDYMETTWLib
Imports DTXMLTreeLib
Imports VB = Microsoft.VisualBasic
Imports System.Security
Imports System.Security.Permissions
Imports System.Deployment.Application
Imports RTB_Links

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ScreenHooker
Imports System.Linq
Imports System.Xml.Linq


Partial Public Class frmPKMMain

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub changeLayouts()
        ' Only manual selections change the layout; the tree node position is saved before the
        ' layout change and restored by reselectTreeNode at the end.
        If Not isManualSelection Then Return

        saveNodePosition()

        'Added an entry for the Drawing View which is the only View which 
        ' should be enabled if the Drawing sheet is not docked
        ' Set Form Size and Location for certain layout changes.
        Select Case CStr(cboLayout.SelectedItem)
            Case " Info View", " Browser View"
                ' Reselecting the current layout does nothing, so forms are not closed and the
                ' window is not resized again.
                If lastLayoutSelection = cboLayout.SelectedItem Then Exit Sub
                lastLayoutSelection = CStr(cboLayout.SelectedItem)
                If MMViewDerivation.Checked AndAlso frmDerivation.isDocked Then
                    MMViewDerivation.Checked = False
                End If
                If MMViewGlobalVars.Checked AndAlso frmGlobal.isDocked Then
                    MMViewGlobalVars.Checked = False
                End If
                If MMViewLocalVars.Checked AndAlso frmLocal.isDocked Then
                    MMViewLocalVars.Checked = False
                End If
                If MMViewComments.Checked Then
                    If Not frmComments.isDocked Then
                        frmComments.ParentForm.Close()
                    End If
                End If
                If MMViewReferenceFile.Checked Then
                    If Not frmRefFile.isDocked Then
                        frmRefFile.ParentForm.Close()
                    End If
                End If
                If Not MMSearch.Enabled Then formSearch.cmdClose.PerformClick()
                If formReportOpts IsNot Nothing Then formReportOpts.cmdClose.PerformClick()
                If formView IsNot Nothing Then
                    If formView.isDocked Then
                        formView.btnCloseForm.PerformClick()
                        formView = Nothing
                        MMViewDocument.Checked = False
                    End If
                End If

                ' A non-docked document view with a console is minimized rather than closed.
                If formView IsNot Nothing _
                    AndAlso formView.ParentForm IsNot Nothing _
                    AndAlso formView.tbcConsole IsNot Nothing Then
                    formView.ParentForm.WindowState = FormWindowState.Minimized
                End If
                formReportOpts = Nothing

                If cboLayout.SelectedItem = " Browser View" Then
                    pnlTaskPane.Visible = False
                    WindowState = FormWindowState.Maximized
                    ' Maximizing first makes Width and Height report the working area, which then
                    ' sizes the normal window; Height keeps 6 pixels less.
                    Dim x As Integer = Width
                    Dim y As Integer = Height - 6
                    WindowState = FormWindowState.Normal
                    ' Set the Windows size to 4/10 of the known working area
                    Width = x * 0.4
                    Height = y

                    Location = Point.Empty

                    setLayoutView(" Browser View", "", "frmComments", "", "frmRefFile", "", "")
                    Try
                        LaunchBrowserView()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try
                    CheckView(MMBrowserView)
                Else
                    setLayoutView(" Info View", "", "frmComments", "frmRefFile", "", "", "")
                    CheckView(MMInfoView)
                End If
                ' The call is late bound through CObj and resolved at run time, so it is made only
                ' for the Design and Drawing application types.
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then CObj(Me).handleDxfCboIndexChange()

            Case " Doc View"
                If lastLayoutSelection = cboLayout.SelectedItem Then Exit Sub
                lastLayoutSelection = CStr(cboLayout.SelectedItem)

                If MMViewDerivation.Checked AndAlso frmDerivation.isDocked Then
                    MMViewDerivation.Checked = False
                End If
                If MMViewGlobalVars.Checked AndAlso frmGlobal.isDocked Then
                    MMViewGlobalVars.Checked = False
                End If
                If MMViewLocalVars.Checked AndAlso frmLocal.isDocked Then
                    MMViewLocalVars.Checked = False
                End If
                If MMViewComments.Checked AndAlso frmComments.isDocked Then
                    MMViewComments.Checked = False
                End If
                If MMViewReferenceFile.Checked Then
                    If Not frmRefFile.isDocked Then
                        frmRefFile.ParentForm.Close()
                    End If
                End If
                If Not MMSearch.Enabled Then formSearch.cmdClose.PerformClick()
                If formReportOpts IsNot Nothing Then formReportOpts.cmdClose.PerformClick()
                If formView IsNot Nothing Then
                    ' A docked document view is closed when it has no console and undocked when it
                    ' has one, so the console survives the layout change.
                    If formView.isDocked Then
                        If formView.tbcConsole Is Nothing Then
                            formView.cmdClose.PerformClick()
                        Else
                            formView.cmdUndock.PerformClick()
                        End If
                    End If
                End If
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then CObj(Me).handleDxfCboIndexChange()
                setLayoutView(" Doc View", "", "frmViewer", "", "", "frmRefFile", "")
                formReportOpts = Nothing
                CheckView(MMDocView)


            Case " Drawing View"
                If lastLayoutSelection = cboLayout.SelectedItem Then Exit Sub
                lastLayoutSelection = CStr(cboLayout.SelectedItem)
                If MMViewDerivation.Checked AndAlso frmDerivation.isDocked Then
                    MMViewDerivation.Checked = False
                End If
                If MMViewGlobalVars.Checked AndAlso frmGlobal.isDocked Then
                    MMViewGlobalVars.Checked = False
                End If
                If MMViewLocalVars.Checked AndAlso frmLocal.isDocked Then
                    MMViewLocalVars.Checked = False
                End If
                If MMViewReferenceFile.Checked Then
                    If Not frmRefFile.isDocked Then
                        frmRefFile.ParentForm.Close()
                    End If
                End If
                If MMViewComments.Checked Then
                    If Not frmComments.isDocked Then
                        frmComments.ParentForm.Close()
                    End If
                End If
                If Not MMSearch.Enabled Then formSearch.cmdClose.PerformClick()
                If formReportOpts IsNot Nothing Then formReportOpts.cmdClose.PerformClick()
                If formView IsNot Nothing Then
                    If formView.isDocked Then
                        If formView.tbcConsole Is Nothing Then
                            formView.cmdClose.PerformClick()
                        Else
                            formView.cmdUndock.PerformClick()
                        End If
                    End If
                End If
                ' An undocked drawing viewer's parent form is closed before the Drawing layout
                ' docks the viewer.
                If CObj(Me).DxfViewer IsNot Nothing Then
                    If Not CBool(CObj(Me).DxfViewer.isdocked) Then
                        CObj(Me).DxfViewer.parentForm.close()
                    End If
                End If

                setLayoutView(" Drawing View", "", "frmDxfView", "", "frmComments", "frmRefFile", "")
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                    If CObj(Me).DxfViewer IsNot Nothing Then
                        ' Camera data saved with the current model is restored before zooming the
                        ' view to all.
                        CObj(Me).DxfViewer.restoreCameraData(CurrentPKM.savedVerticalSize, _
                                                    CurrentPKM.savedEyeVectorX, _
                                                    CurrentPKM.savedEyeVectorY)
                        CObj(Me).DxfViewer.zoomViewToAll()
                    End If
                End If
                formReportOpts = Nothing
                ' No view menu item is checked for this layout.
                CheckView(Nothing)
            Case " Rule View"
                If lastLayoutSelection = cboLayout.SelectedItem Then Exit Sub
                lastLayoutSelection = CStr(cboLayout.SelectedItem)
                ' The derivation form stays when docked because the Rule layout shows it; only an
                ' undocked copy is closed.
                If MMViewDerivation.Checked Then
                    If Not frmDerivation.isDocked Then
                        frmDerivation.ParentForm.Close()
                    End If
                End If
                If MMViewGlobalVars.Checked AndAlso frmGlobal.isDocked Then
                    MMViewGlobalVars.Checked = False
                End If
                If MMViewLocalVars.Checked AndAlso frmLocal.isDocked Then
                    MMViewLocalVars.Checked = False
                End If
                If MMViewComments.Checked Then
                    If Not frmComments.isDocked Then
                        frmComments.ParentForm.Close()
                    End If
                End If
                If MMViewReferenceFile.Checked Then
                    If Not frmRefFile.isDocked Then
                        frmRefFile.ParentForm.Close()
                    End If
                End If
                If Not MMSearch.Enabled Then formSearch.cmdClose.PerformClick()
                If formReportOpts IsNot Nothing Then formReportOpts.cmdClose.PerformClick()
                If formView IsNot Nothing Then
                    If formView.isDocked Then
                        If formView.tbcConsole Is Nothing Then
                            ' A docked document view without a console is dropped without its
                            ' close button being clicked.
                            formView = Nothing
                            MMViewDocument.Checked = False
                        Else
                            formView.cmdUndock.PerformClick()
                        End If
                    End If
                End If
                setLayoutView(" Rule View", "frmDerivation", "frmComments", "frmRefFile", "", "", "")
                formReportOpts = Nothing
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then CObj(Me).handleDxfCboIndexChange()
                CheckView(MMRuleView)
            Case Else
                ' Unlisted layouts always run and always record the selection, with no repeat
                ' guard.
                lastLayoutSelection = CStr(cboLayout.SelectedItem)
                CheckView(Nothing)
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then CObj(Me).handleDxfCboIndexChange()
        End Select
        reselectTreeNode()
        If CurrentTreeDV IsNot Nothing Then
            CurrentTreeDV.Focus()
            DisplayValues()
        End If
        If isGlobalBoxChecked Then
            If CurrentTreeDV IsNot Nothing AndAlso CurrentTreeDV.Name = "DVGlobals" Then performGlobalsSwitch()
            ' The globals splitter position is a stored fraction of the tab control height, e.g.
            ' 0.4 of 500 pixels is 200.
            SplitterGlobals.SplitPosition = TabControl1.Size.Height * userProp.splitterGlobalsPos
        End If
        ' Panels are resized last, after the layout and splitter settings above.
        ResizePanels(pnlRight, True)
        ResizePanels(pnlBottom, True)
    End Sub

    Private Sub LaunchBrowserView()
        ViewBrowser = 0

        Dim tmpFileName As String = IO.Path.GetTempFileName    'create unmanaged temp file
        ' FindExecutableA needs a file with an .htm extension to resolve the browser registered
        ' for web pages, so an empty .htm twin of the temp file is created.
        Dim tmpHTmlFileName As String = tmpFileName.Replace(".tmp", ".htm")    'change name to .htm

        Try
            If IO.File.Exists(tmpHTmlFileName) = False Then
                IO.File.Create(tmpHTmlFileName).Close()  'create the .htm version
            End If

            'Find the path of the default web browser
            Dim pathToDefaultBrowser As New System.Text.StringBuilder("", 255)
            ' This retrieves the path of the default web browser when you pass an htm file into it:
            FindExecutableA(tmpHTmlFileName, "", pathToDefaultBrowser)
            Dim processName As String = Path.GetFileNameWithoutExtension(pathToDefaultBrowser.ToString)
            ' GetProcessesByName needs the running process name, which for this browser is taken
            ' as "aexplore" rather than the executable name.
            If processName = "AOLExplorer" Then processName = "aexplore"
            If Process.GetProcessesByName(processName).Length = 0 Then  ' Start the browser if not active
                Call ShellExecute(Me.Handle.ToInt32, "open", pathToDefaultBrowser.ToString, "", "", SW_SHOWNORMAL)
            End If
            ' Wait for the window to pop up
            Dim sleepTime As Short = 100
            Dim Counter As Short = 0
            ' Polls every 100 ms for at most 100 rounds, about 10 seconds, until a usable browser
            ' window handle is found.
            Do While (Counter < sleepTime AndAlso ViewBrowser = 0)
                System.Threading.Thread.Sleep(100)
                Counter = Counter + 1
                For Each p As System.Diagnostics.Process In Process.GetProcessesByName(processName)
                    ViewBrowser = p.MainWindowHandle.ToInt32
                    Dim ClassName As New System.Text.StringBuilder(255)
                    If processName.ToUpper = "NETSCAPE" Then
                        GetClassNameA(ViewBrowser, ClassName, 255)
                        ' For this browser, windows with no class name or a class starting with
                        ' "#" are rejected by resetting the handle to 0, so polling continues.
                        If ClassName.ToString = "" OrElse ClassName.ToString.StartsWith("#") Then
                            'there are two netscape windows toplevel on the taskbar. One ends up by including *MZ (mozilla)
                            'when the contains MZ it has no class name 
                            'when just netscape it has #32770 as the class name.
                            ' Probably also has nter other class names.
                            'Since both are identical except for the title (netscape can be made invisible)
                            ViewBrowser = 0
                        End If
                    End If
                    If ViewBrowser Then
                        Call ShowWindow(ViewBrowser, SW_SHOWNORMAL)
                        ' display the browser to the right of the app
                        SetWindowPos(ViewBrowser, HWND_TOP, Me.Right + 1, Me.Top, 3 * Me.Width / 2 - 3, Me.Height, SWP_SHOWWINDOW)
                    End If
                Next
            Loop
        Catch ex As Exception
            Throw ex
        Finally
            ' Focus returns to the main window and both temp files are deleted even when launching
            ' fails; deletion errors are ignored.
            Activate()
            Try
                System.IO.File.Delete(tmpHTmlFileName)
            Catch ex As Exception
            End Try
            Try
                System.IO.File.Delete(tmpFileName)
            Catch ex As Exception
            End Try
        End Try

    End Sub
    Private Sub cboLayout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLayout.SelectedIndexChanged
        changeLayouts()
        ' inLoad is cleared only after the first layout change has run.
        inLoad = False
    End Sub
    Private Sub MMViewSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMBrowserView.Click, MMInfoView.Click, MMDocView.Click, MMRuleView.Click
        ' Menu text is turned into a combo item by trimming, removing the "&" accelerator and
        ' adding the leading space, e.g. "&Rule View" becomes " Rule View"; setting SelectedItem
        ' then runs changeLayouts.
        cboLayout.SelectedItem = " " & CStr(sender.text.trim).Replace("&", "")
    End Sub
    Private Sub DrawingSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawingToolStripMenuItem.Click
        cboLayout.SelectedItem = " " & CStr(sender.text.trim).Replace("&", "")
    End Sub
    Private Sub MMUpdateCustText_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextCust.UpdateTextCust(globalAppDir, "MsgUpgrade.txt")
    End Sub

    Public Sub populateGlobalVariablesWithSourceAttributes(ByVal tPKM As PKM)
        For Each node As KMReference In tPKM.GlobalReferenceList
            Dim tGlobalVar = New KMGlobalVar(node, Me)
            Dim filepath As Object = tGlobalVar.SourceFilePath
            ' A source path of "." means the variable comes from this same model, so its root
            ' entity is searched instead of another file.
            If filepath = "." Then
                ' 082205 page 2 new: Fixed on re-load reference
                ' seems like validating the directly linked name would confuse things here ...
                node.DirectSourceAttribute = GUIModules.FindAttributeFromUID(tPKM.RootEntity, tGlobalVar.SourceUID)
            Else
                ' 090413 page 1: direct source not found in first instance open. Look for file anyway.
                Dim referencedPkmx As String = tPKM.referencedPKModels
                ' referencedPKModels is a "|"-separated list and the path is appended only if it
                ' is not already a substring of it.
                Dim idxOfFilepath = referencedPkmx.IndexOf(filepath)
                If idxOfFilepath < 0 Then
                    tPKM.referencedPKModels = referencedPkmx & "|" & filepath
                End If
                ' Open models are checked before the closed-model cache or the disk, so an open
                ' copy is always preferred.
                Dim tempPkm = findOpenedPKM(filepath)
                ' 090413 moved open if exists before attempting to read from disk.
                If tempPkm Is Nothing Then
                    tempPkm = findClosedPKM(filepath)
                    If tempPkm Is Nothing Then
                        ' 022612 P 1: flag here if not found.
                        node.DirectSourceAttribute = Nothing
                        ' end switch
                    Else
                        node.DirectSourceAttribute = _
                            GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tGlobalVar.SourceUID)
                    End If
                Else

                    'The attribute is found in a disconnected Pkm
                    node.DirectSourceAttribute = _
                        GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tGlobalVar.SourceUID)
                End If
            End If
        Next
    End Sub

    Private Sub populateLocalVariablesWithSourceAttributes( _
        ByVal StartEnt As KMEntity, _
        ByVal model As PKM)
        For Each AttNode As kmentattribute In StartEnt.AttributeList
            For Each node As KMReference In AttNode.LocalReferenceList
                Dim tLocalVar = New KMLocalVar(node, Me)
                Dim filepath As Object = tLocalVar.SourceFilePath
                If filepath = "." Then
                    ' 082205 page 2 new: Fixed on re-load reference
                    ' seems like validating the directly linked name would confuse things here ...
                    node.DirectSourceAttribute = GUIModules.FindAttributeFromUID(model.RootEntity, tLocalVar.SourceUID)
                Else
                    ' 090413 page 1: direct source not found in first instance open. Look for file anyway.
                    Dim referencedPkmx As String = model.referencedPKModels
                    Dim idxOfFilepath = referencedPkmx.IndexOf(filepath)
                    If idxOfFilepath < 0 Then
                        model.referencedPKModels = referencedPkmx & "|" & filepath
                    End If

                    Dim tempPkm = findOpenedPKM(filepath)
                    If tempPkm Is Nothing Then
                        tempPkm = findClosedPKM(filepath)
                        If tempPkm Is Nothing Then
                            ' 022612 P 1: flag here if not found.
                            node.DirectSourceAttribute = Nothing
                            ' end switch
                        Else
                            node.DirectSourceAttribute = _
                                GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tLocalVar.SourceUID)
                        End If
                    Else
                        node.DirectSourceAttribute = _
                            GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tLocalVar.SourceUID)
                    End If
                End If
            Next
        Next
        ' The first loop covers StartEnt's own attributes; this one covers each direct
        ' sub-entity's attributes before recursing into that sub-entity.
        For Each ent As KMEntity In StartEnt.SubEntityList
            For Each AttNode As KMEntAttribute In ent.AttributeList
                For Each node As KMReference In AttNode.LocalReferenceList
                    Dim tLocalVar = New KMLocalVar(node, Me)
                    Dim filepath As Object = tLocalVar.SourceFilePath
                    If filepath = "." Then
                        ' 082205 page 2 new: Fixed on re-load reference
                        ' seems like validating the directly linked name would confuse things here ...
                        node.DirectSourceAttribute = GUIModules.FindAttributeFromUID(model.RootEntity, tLocalVar.SourceUID)
                    Else
                        Dim tempPkm = findOpenedPKM(filepath)
                        If tempPkm Is Nothing Then
                            tempPkm = findClosedPKM(filepath)
                            If tempPkm Is Nothing Then
                                ' 022612 P 1: flag here if not found.
                                node.DirectSourceAttribute = Nothing
                                ' end switch
                            Else

                                node.DirectSourceAttribute = _
                                    GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tLocalVar.SourceUID)
                            End If
                        Else

                            'The attribute is found in a disconnected PKM
                            node.DirectSourceAttribute = _
                                GUIModules.FindAttributeFromUID(tempPkm.RootEntity, tLocalVar.SourceUID)
                        End If
                    End If
                Next
            Next
            populateLocalVariablesWithSourceAttributes(ent, model)
        Next
    End Sub

    Private Function findClosedPKM(ByVal path As String) As pkm
        ' for any path in the source .PKM file, within the LV and GV sections,
        ' if the path is not present in any other open application, then we 
        ' need to load that path into memory and add it to the PKM list.
        ' typically, this command would be called when either an App was invoked
        ' by a .PKM file, or by the reference file system in the case of a
        ' reference file field change.
        For Each model As pkm In closedPKMList
            ' Cached models are matched by an exact, case-sensitive comparison of the path with
            ' the third property's value, so the same file spelled differently is loaded a second
            ' time.
            If path.Equals(model.PropertyList(2).Value) Then Return model
        Next
        'this model was not in the open PKM list so we will load it in,
        ' but it should still be invisible.
        If File.Exists(path) Then
            ' 081609 page2: added custom version to pkm.getmemoryfromfile to return.
            Dim model = New pkm(path, False)
            ' A model read from disk is added to closedPKMList before its own local and global
            ' references are resolved, so a lookup made during that resolution finds it in the list.
            closedPKMList.Add(model)
            populateLocalVariablesWithSourceAttributes(model.RootEntity, model)
            populateGlobalVariablesWithSourceAttributes(model)
            ' this seems to be the first time the model is scanned for invalid GV or LVs.
            ' since there is no need to set the model as being "dirty", just set the value of the
            ' references to nothing if the file no longer contains the attribute.
            Return model
        Else
            ' Returns Nothing when the file is missing, and the caller then clears the reference's
            ' DirectSourceAttribute.
            Return Nothing
        End If
    End Function


    Public Shared Function translateDriveLetter(ByVal refFileName As String) As String
        ' 060505: translate Drive letter to UNC name if it is mapped by the network to a server space.
        Dim drive As String
        Dim unc As String = New String(" "c, 260)
        Dim length As Integer = 260
        Dim index As Integer = refFileName.IndexOf(":\")
        Dim err As Integer
        ' Only paths of the form "X:\..." with the drive colon at index 1 are translated; relative
        ' and UNC paths, and any nonzero WNetGetConnection result, return the input unchanged.
        If index = 1 Then
            drive = refFileName.Substring(0, 2)
            Dim pathAfterDrive = refFileName.Substring(2)
            err = WNetGetConnection(drive, unc, length)
            If err = 0 Then
                unc = unc.TrimEnd()
                length = unc.Length
                ' Trailing padding from the 260-character buffer is trimmed and one more character
                ' is dropped before the rest of the path is appended, e.g. "Z:\docs\a.pkm" with Z:
                ' mapped to "\\srv\share" gives "\\srv\share\docs\a.pkm".
                Return unc.Substring(0, length - 1) & pathAfterDrive
            End If
        End If
        Return refFileName
    End Function

#End Region



    Private Sub MMExample1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMExample1.Click
        Dim newModelPath As String
        Try
            ' Only episTree and episTreeU have an example path; for the other types newModelPath
            ' stays Nothing when OpenPKM is called.
            Select Case AppType
                Case ApplicationType.brilaNo
                    newModelPath = System.AppDomain.CurrentDomain.BaseDirectory & "Examples\HR\HR Knowledge Tree.kmm"
                Case ApplicationType.evmeTra
                    newModelPath = System.AppDomain.CurrentDomain.BaseDirectory & "Examples\Global Warming\globalWarming.kmm"
                Case ApplicationType.brilaNoPro
                Case ApplicationType.brilaNoDesign
                Case ApplicationType.brilaNoDrawing
            End Select

            OpenPKM(newModelPath)

            MarkSaved()
        Catch ex As Exception
            ' Any failure is reported as "not found"; frmTopOff and frmTopOn are paired around the
            ' message box.
            MainForm.frmTopOff()
            Dim msgTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox("File " & newModelPath & " not found.", _
                    MsgBoxStyle.Exclamation, msgTitle)
            MainForm.frmTopOn()
        End Try
    End Sub


End Class
#End If

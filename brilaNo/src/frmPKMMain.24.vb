' Handles document-level work for the main form: unbundling a packaged file, walking the entity
' tree to gather reference files and format table names, importing external XML through an
' embedded XSL stylesheet, opening files (with a copy-and-rename path for locked ones) and
' creating new documents. Most methods act on the form's shared state, mainly CurrentPKM,
' CurrentEntity, the tree views and the recent-file fields, rather than on their parameters.
' UnBundlePkm depends on a fixed order: it saves the rewritten XML, opens that file, and only then
' rebuilds reference-file links on the newly current document.
#Region " Option and Imports Statements "

Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Resources
Imports ElbeVik
Imports ValueFormatLib

#End Region

Partial Public Class frmPKMMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caption for the rename input box that addDocFromFile shows when a file cannot be opened
    ''' directly.
    ''' </summary>
    Public Const MessageTitle As String = "brilaNo"

	''' <summary>
	''' Rewrites every relative Reference-File Path, for example ".\img\a.png" with ReplacePath
	''' "C:\out" becoming "C:\out/img\a.png", then saves under InputPath with its last character
	''' replaced by "m" and opens that file.
	''' </summary>
	Sub UnBundlePkm(ByVal InputPath As String, ByVal ReplacePath As String)
        Dim xmlDoc As New XmlDocument
        Dim xmlnodes As XmlNodeList
        Dim elem As XmlNode
        Dim refpath As XmlNode
        Dim newFileName As String

        ' With no resolver, external DTDs and entities are not fetched while the file loads.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(InputPath)

        xmlnodes = xmlDoc.SelectNodes("//Reference-File")

        For Each elem In xmlnodes
            refpath = elem.SelectSingleNode("Path")
            If refpath.InnerText.StartsWith(".\") Then
                refpath.InnerText = ReplacePath & "/" & refpath.InnerText.Substring(2, refpath.InnerText.Length - 2)
            End If
        Next
        ' Only the final character changes, so "doc.abc" is saved as "doc.abm"; an input already
        ' ending in "m" overwrites itself.
        newFileName = InputPath.Substring(0, InputPath.Length - 1) & "m"
        xmlDoc.Save(newFileName)
        OpenPKM(newFileName)
        ' Lets pending window messages from OpenPKM run before the links on the now-current
        ' document are rebuilt.
        System.Windows.Forms.Application.DoEvents()
        ' need to update ipLinks for links to reference files in open PKM
        ResetRefFileLinks(CurrentPKM)
        ' The result came from a rewrite and has not been saved as the user's document, so it is
        ' flagged modified and its pr_URI is cleared.
        MarkModified()
        CurrentPKM.pr_URI = Nothing

	End Sub

    ''' <summary>
    ''' Gathers every reference file under the root entity, marks each link as unset with "-1", and
    ''' lets AddFileLink register it again with its current path.
    ''' </summary>
    Private Sub ResetRefFileLinks(ByVal cpkm As PKM)
        Dim rList As New KMReferenceFileList
		Dim refF As KMReferenceFile
        GetAllRefFiles(cpkm.RootEntity, rList)
        For Each refF In rList
            refF.ipLink = "-1"
            AddFileLink(refF)
		Next
	End Sub

    ''' <summary>
    ''' Depth-first and late-bound on Object: first the node's own reference files, then each
    ''' attribute, then each sub-entity. For an attribute, reading AttributeList throws, and the
    ''' filter swallows that so the walk stops after the attribute's files. The same exception from
    ''' an entity is not caught and propagates.
    ''' </summary>
    Private Shared Sub GetAllRefFiles(ByVal StartObj As Object, ByVal Rlist As KMReferenceFileList)
		Try
            ' this bad boy gets all the references files for an entity and adds them to Rlist
			Dim refF As KMReferenceFile
			For Each refF In StartObj.ReferenceFileList
				Rlist.Add(refF)
			Next


			Dim cAtt As KMEntAttribute
			For Each cAtt In StartObj.AttributeList
				GetAllRefFiles(cAtt, Rlist)
			Next

			Dim subEnt As KMEntity
			For Each subEnt In StartObj.SubEntityList
				GetAllRefFiles(subEnt, Rlist)
			Next
		Catch When StartObj.GetType Is GetType(KMEntAttribute)
            'there may be errors because only KMEntAttributes and KMEntities have reference file lists
            ' and ONLY KMEntities have AttributeLists,
            ' so the error is only caught when StartObj is a KMEntAttribute
		End Try
	End Sub

    ''' <summary>
    ''' Returns each distinct table name found in any attribute's value format, keyed by the name
    ''' itself.
    ''' </summary>
    Private Function ModelFormats(ByVal cPkm As PKM) As Collection
        ' look for all the formats in the current pkm and set the templates
        Dim cCol As New Collection
        CollectFormats(cPkm.RootEntity, cCol)
        Return cCol
    End Function
    ''' <summary>
    ''' Declared as a Function but returns nothing useful; callers rely only on the names it adds to
    ''' tCol. The Contains check on the key stops duplicate-key errors from Add, and comparing to
    ''' Nothing also skips empty table names, because VB treats Nothing and "" as equal for strings.
    ''' </summary>
    Private Function CollectFormats(ByVal pEnt As KMEntity, ByVal tCol As Collection)
        Dim tFormat As FormatStructure
        Dim cAtt As KMEntAttribute
        For Each cAtt In pEnt.AttributeList
            tFormat = New FormatStructure(cAtt.ValueFormat)
            If tFormat.Table <> Nothing AndAlso tCol.Contains(tFormat.Table) = False Then
                tCol.Add(tFormat.Table, tFormat.Table)
            End If
        Next

        Dim cEnt As KMEntity
        For Each cEnt In pEnt.SubEntityList
            CollectFormats(cEnt, tCol)
        Next
    End Function

    ''' <summary>
    ''' Existing templates are released before the list is replaced, and one fresh template is then
    ''' appended for each table name ModelFormats finds, so any template whose table is no longer
    ''' used disappears.
    ''' </summary>
    Public Sub StoreTemplates()
        Dim aTemplate As KMFormatTemplate
        For Each aTemplate In CurrentPKM.FormatTemplateList
            aTemplate.Release()
        Next
        Dim frmt As String
        CurrentPKM.FormatTemplateList = New KMFormatTemplateList
        For Each frmt In ModelFormats(CurrentPKM)
            CurrentPKM.AppendFormatTemplate.Name = frmt
        Next

    End Sub

    ''' <summary> Opens a selected PKM File.</summary>
    ''' <param name="FileName">The FileName to open</param>
    Sub OpenSelectedFile(ByVal FileName As String)
        ' A missing file only beeps and is dropped from the recent-files menu; no message is shown.
        If System.IO.File.Exists(FileName) Then
            OpenPKM(FileName)
        Else
            Beep()
            ' Any of the four recent slots that holds the missing path is cleared before the menu
            ' is rebuilt.
            If FileName = sRecentFile1 Then sRecentFile1 = ""
            If FileName = sRecentFile2 Then sRecentFile2 = ""
            If FileName = sRecentFile3 Then sRecentFile3 = ""
            If FileName = sRecentFile4 Then sRecentFile4 = ""
            SetRecentFilesMenu()
        End If
    End Sub
    ''' <summary>
    ''' Reads a user-chosen XML file, strips processing instructions, transforms it with the
    ''' stylesheet stored in resources, and inserts the result either as the new root (for an
    ''' untouched new document) or as a child of the selected entity.
    ''' </summary>
    Private Sub doImportXML(ByVal isLeafEntities As Boolean)
        Dim OpenResult As System.Windows.Forms.DialogResult
        Dim oExc As Exception
        Dim ErrString As String = TextCust.GetMessageText("frmPKMMain.MMImport_Click_1.1")

        ' The localized label is placed before the pattern, giving a filter such as "XML
        ' files(*.xml)|*.xml".
        OpenFileDialog1.Filter = ErrString & "(*.xml)|*.xml"

        ' The form's topmost state is switched off around the modal dialog and restored
        ' afterwards, here and around each message box below.
        frmTopOff()
        OpenResult = OpenFileDialog1.ShowDialog()
        frmTopOn()
        If OpenResult <> System.Windows.Forms.DialogResult.Cancel Then
            Try
                ' read in the xml file
                '1.  Strip out bad characters = and ' risky
                '2. Remove <? and ?> these are for schema validation - not import
                'return a transformed xml
                Dim openStream As New System.IO.StreamReader(OpenFileDialog1.FileName)
                Dim myXML As String = openStream.ReadToEnd()
                openStream.Close()

                Dim stripBrack As Boolean = True
                ' Removes "<?...?>" spans one at a time until no "<?" or no "?>" remains. For
                ' example, "<?xml version="1.0"?><a/>" becomes "<a/>". Replace drops every
                ' identical copy of the span at once.
                While stripBrack
                    Dim firstBrack As Integer = myXML.IndexOf("<?")
                    If firstBrack > -1 Then
                        stripBrack = True
                        Dim lastBrack As Integer = myXML.IndexOf("?>")
                        If lastBrack > -1 Then
                            Dim t As String = myXML.Substring(firstBrack, (lastBrack - firstBrack) + 2)
                            myXML = myXML.Replace(t, "")
                        Else
                            stripBrack = False
                        End If
                    Else
                        stripBrack = False
                    End If

                End While


                ' The import stylesheet is a string resource. It is written to a temporary file so
                ' XslTransform can load it, and the file is deleted right after loading.
                Dim rm As New ResourceManager("brilaNo.pkmresources", Me.GetType.Assembly)
                Dim xslString As String = CType(rm.GetObject("importxsl"), String)

                Dim fn As String = localAppDir & "\temp.xsl"
                ' CreateNew fails if the file exists, so any leftover copy is removed first;
                ' File.Delete does nothing when the file is missing.
                File.Delete(fn)
                Dim VfileStream As New FileStream(fn, FileMode.CreateNew, FileAccess.Write, FileShare.ReadWrite)
                Dim Vwriter As New StreamWriter(VfileStream)
                Vwriter.Write(xslString.ToString())
                Vwriter.Flush()
                Vwriter.Close()

                '   ' Load the XSL using using an XPath-based XSLTransform object.
                Dim XslTrans As New XslTransform()
                XslTrans.Load(fn)
                System.IO.File.Delete(fn)

                ' The stripped text is parsed from memory with no resolver, so references in the
                ' imported XML are not fetched.
                Dim importReader As New XmlTextReader(New StringReader(myXML))
                importReader.XmlResolver = Nothing
                Dim doc As XPathDocument = New XPathDocument(importReader)

                ''  Load the XSL using using an XPath-based XSLTransform object.
                Dim args As New XsltArgumentList()

                ' The parameter is passed only when true; otherwise the stylesheet's own default
                ' applies.
                If isLeafEntities Then
                    args.AddParam("isLeafEntities", String.Empty, "true")
                End If

                Dim resolver As New XmlUrlResolver

                Dim SW As New StringWriter

                'Transform the document into the entity XML.

                XslTrans.Transform(doc, args, SW, resolver)

                ' Three cases: a new document replaces its root with the import; an existing
                ' document with nothing selected first selects the root tree node and sets
                ' reDisplayDV; an existing document with a selection goes straight to the append
                ' block below.
                Dim isNew As Boolean = isNewPKM()
                Dim reDisplayDV As Boolean = False

                If TreeViewDataView.SelectedNode Is Nothing = True Or isNew Then

                    If isNew Then
                        'need to copy entity to root entity
                        Dim newNode As System.Xml.XmlElement = PKM.CreateEntityNodeForimport(CurrentPKM.RootEntity.pr_SourceNode, SW.ToString)
                        CurrentCopiedEntity = New KMEntity(CurrentPKM.RootEntity, newNode, CurrentPKM)
                        'resolve all uids
                        CurrentCopiedEntity.RegenerateUIDsForImport()
                        CurrentPKM.RootEntity = CurrentCopiedEntity.Copy()

                        'also needs to be done for the pkm
                        Dim sourceRoot As System.Xml.XmlElement = CurrentPKM.pr_SourceNode
                        Dim ksource As XmlElement = DirectCast(sourceRoot.SelectSingleNode("KM-Entity"), XmlElement)
                        sourceRoot.RemoveChild(ksource)
                        sourceRoot.AppendChild(CurrentPKM.RootEntity.pr_SourceNode)

                        CurrentPKM.RootEntity.UID = "0"

                        displayDataView()
                        MarkModified()
                    Else
                        CurrentEntity = CurrentPKM.RootEntity
                        Dim tentity As KMEntity = CurrentPKM.RootEntity
                        ' After the root node is selected, reDisplayDV lets the next block append
                        ' the import under the root.
                        Dim tss As System.Windows.Forms.TreeNode = GUIModules.FindTNodeFromEntity(CurrentTree.Nodes(0), tentity)
                        TreeViewDataView.SelectedNode = tss
                        reDisplayDV = True


                    End If


                End If


                ' Not applies to the whole Is test. The block runs for an existing document with a
                ' selection, or after the root was just selected above. After the new-document
                ' branch, isNew is true and reDisplayDV is false, so nothing is appended twice.
                If Not TreeViewDataView.SelectedNode Is Nothing And (isNew = False Or reDisplayDV = True) Then
                    Dim newNode As System.Xml.XmlElement = PKM.CreateEntityNodeForimport(CurrentEntity.pr_SourceNode, SW.ToString)
                    CurrentCopiedEntity = New KMEntity(CurrentEntity, newNode, CurrentPKM)
                    'resolve all uids
                    CurrentCopiedEntity.RegenerateUIDsForImport()
                    Dim nod2 As System.Windows.Forms.TreeNode = TreeViewDataView.SelectedNode.Nodes.Add(CurrentCopiedEntity.Name)
                    ' The tree node's Tag holds the value AppendSubEntity returns for the copy's
                    ' XML, added under the current entity.
                    nod2.Tag = CurrentEntity.AppendSubEntity(CurrentCopiedEntity.Copy.pr_SourceNode.InnerXml, CurrentCopiedEntity.UID, CurrentCopiedEntity.Expanded, Nothing)
                    displayDataView()
                    MarkModified()
                End If

            Catch oExc
                frmTopOff()
                ErrString = TextCust.GetMessageText("frmPKMMain.MMImport_Click_1.2")
                Dim msgHdr As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(ErrString, , msgHdr)
                frmTopOn()
            End Try
        End If

    End Sub



    ' This method definitely should be moved out of mainfrm.vb
    Friend Sub addDocFromFile(ByVal doc As String)
        ' Counts positions in PKMList and is used as the tab index when an open document is
        ' selected.
        Dim formIdx As Integer = 0

        ' A lone untouched new document is removed before another file is loaded into its place.
        If TabControl1.TabPages.Count = 1 AndAlso isNewPKM() Then
            inMMOpen = True
            ' UPdate to remove our current new document (.pkm) from the Db
            RemovePKM()
        End If

        Dim pk As PKM

        ' handle if PKM File is already open.
        For Each pk In PKMList
            ' Each open PKM is compared with the docName field. Answering Yes selects that PKM's
            ' tab and removes it, so the file is reloaded; answering No abandons the open.
            If pk.PropertyList.Length > 1 AndAlso docName = pk.PropertyList(2).Value Then
                Dim msgBodyTextResult As MsgBoxResult

                frmTopOff()

                Dim bodyText As String = TextCust.GetMessageText("frmPKMMain.addDocFromFile.1")
                Dim msgHdr As String = TextCust.GetMessageText("MessageHeader")

                msgBodyTextResult = MsgBox((pk.PropertyList(1).Value & bodyText), MsgBoxStyle.YesNo, msgHdr)

                frmTopOn()

                If msgBodyTextResult = MsgBoxResult.Yes Then
                    TabControl1.Focus()
                    TabControl1.SelectedTab = TabControl1.TabPages(formIdx)

                    RemovePKM()

                Else
                    Exit Sub
                End If
            End If

            formIdx = formIdx + 1
        Next

        ' When the file cannot be used as it is, the user is asked for a new name in the same
        ' folder. The loop repeats until the answer is empty, which cancels, or names a path that
        ' does not exist.
        If isFileFree(doc) Then
            LoadPKMDocument(doc, False)
            RearrangeFileList(doc)
        Else
            My.Application.HideSplashScreen()

            Dim nfn As String, s As String

            Do While True
                Dim dialog2 As New EpisTreeInputBox
                Dim fileName As String = Path.GetFileName(doc)
                nfn = dialog2.GetInput(doc + " is already in use or is read-only." + ControlChars.NewLine + _
                                      ControlChars.NewLine + _
                                      "You can make a copy of this file with a new name " + _
                                      "in the same folder and open it.", _
                                      brilaNo.frmPKMMain.MessageTitle, fileName)
                If nfn = "" Then Exit Sub
                ' Every occurrence of the bare name in the full path is replaced, so "C:\a\x.pkm"
                ' with "y.pkm" gives "C:\a\y.pkm".
                s = doc.Replace(fileName, nfn)
                If Not s.ToUpper.Equals(fileName.ToUpper) AndAlso Not File.Exists(s) Then
                    Exit Do
                Else
                    MsgBox("File already exists: " + s + ControlChars.NewLine + "Please select another filename.", MsgBoxStyle.Exclamation)
                End If
            Loop

            My.Application.ShowSplashScreen()
            ' The copy has its attributes reset to Normal, which clears a copied read-only flag,
            ' before it is opened and added to the recent files.
            File.Copy(doc, s)
            File.SetAttributes(s, FileAttributes.Normal)
            LoadPKMDocument(s, False)
            RearrangeFileList(s)
        End If

        loadPanelsFlag = False

        ' A freshly loaded document starts in the unmodified state.
        MarkSaved()
    End Sub

    ''' <summary>
    ''' Each path goes through translateDriveLetter. When it changes, the new path is stored and the
    ''' link is reset to "-1" so it is rebuilt. Returns True if at least one path changed, and False
    ''' for an empty list.
    ''' </summary>
    Public Shared Function ResolveMappedFiles(ByVal rList As KMReferenceFileList) As Boolean
        Dim rf As KMReferenceFile
        Dim tempPath As String
        Dim resolvedPath As String
        Dim fileChanged As Boolean

        For Each rf In rList
            tempPath = rf.Path
            resolvedPath = translateDriveLetter(tempPath)
            If tempPath <> resolvedPath Then
                rf.Path = resolvedPath
                rf.ipLink = "-1"
                fileChanged = True
            End If
        Next
        Return fileChanged

    End Function

	Private Sub [New](ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMNew.Click, NewToolStripButton.Click
		DisableMenus()
        ' display it

        If Not CurrentTree Is Nothing Then
            If Not CurrentTree.SelectedNode Is Nothing Then
                CurrentTree.SelectedNode.BackColor = SystemColors.Window
                CurrentTree.SelectedNode.ForeColor = SystemColors.WindowText
            End If
        End If

        Dim title As String
        Dim newname As Object
        title = "Knowledge Tree"

        ' For the design and drawing app types, the current tab's camera data is saved through a
        ' late-bound call. Any failure is ignored so a new document can still be created.
        Try
            If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                If TabControl1.SelectedIndex > -1 Then
                    CObj(Me).HandleDxfSaveCameraData()
                End If
            End If
        Catch ex As Exception

        End Try


        ' Each new document gets a name from the DXF file being opened, or "KMM" plus the running
        ' count, so the third new document is "KMM3". The tab's text and Name are set to that same
        ' name.
        CurrentPKM = New PKM(title, "0")

        PKMCount = PKMCount + 1

        If dxfFileOpening Then
            newname = dxfFileName
            dxfFileOpening = False
        Else
            newname = "KMM" + CStr(PKMCount)
        End If
        InitializeProperties(Nothing, CType(newname, String), CType(newname, String), 1)
        StartPKM(CType(newname, String))
        TabControl1.SelectedTab.Text = CType(newname, String)
        setTabContextMenu()

        TabControl1.SelectedTab.Name = CType(newname, String)

        ' The blank document starts unmodified, so closing it right away does not prompt to save.
        MarkSaved()

        RaiseEvent ActivateGS()

        ' turn the save button on.	
        MMSave.Enabled = True
        MMSaveAs.Enabled = True
        MMSaveAll.Enabled = True
        MMClose.Enabled = True
        MMImport.Enabled = True
        MMSearch.Enabled = True
        SearchToolStripButton.Enabled = True
        MMAlertManager.Enabled = True
        ' Alert insertion stays disabled even though the rest of the document menus are enabled
        ' here.
        CMInsertAlerts.Enabled = False
        MMEdit.Enabled = True
        MMinsert.Enabled = True
        MMView.Enabled = True
        MMReports.Enabled = True
        MMDefineGlobalVariable.Enabled = True
        MMViewXML.Enabled = True
        If Not cboLayout Is Nothing Then cboLayout.Enabled = True


        If Not frmRefFile Is Nothing Then
            frmRefFile.btnBrowseFile.Enabled = True
            frmRefFile.btnBrowseWeb.Enabled = True
        End If


        If Not CurrentTreeDV Is Nothing Then
            If CurrentTreeDV.Nodes.Count <> 0 Then
                ' Clearing the selection first makes the assignment of the first node a real
                ' change, so the tree's selection handling runs even if that node was already
                ' selected.
                CurrentTreeDV.SelectedNode = Nothing
                CurrentTreeDV.SelectedNode = CurrentTreeDV.Nodes(0)
                CurrentTreeDV.Focus()
            End If
        End If

        ' When the globals view is active, the switch is run again so it reflects the new
        ' document.
        If Not CurrentTreeDV Is Nothing AndAlso CurrentTreeDV.Name = "DVGlobals" Then
            MainForm.performGlobalsSwitch()
        End If

        'Make the App's working set as small as possible to 
        'free up physical memory when the app is minimized. This is not needed
        'for Vista.
        If Not osInfo.OsName.ToString.Contains("Vista") Then
            Try
                System.Diagnostics.Process.GetCurrentProcess().MinWorkingSet = CType(1, IntPtr)
            Catch ex1 As Exception
                ' ignore if the trimming of the process working set fails.
            End Try
        End If

    End Sub


End Class

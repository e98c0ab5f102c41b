' Sets up default settings for a model and opens model, bundle, drawing and image files into the
' main form. InitializeProperties builds an ordered list of default settings and appends a chosen
' range of them to a model. BrowseOpenFile shows the open dialog and routes the chosen file by its
' extension: drawings and images go to a late-bound drawing loader, bundles are unpacked, and all
' other files go to OpenPKM. OpenPKM turns away duplicate, missing and non-.kmm files, then loads
' or copies the file and refreshes views and reference paths. findOpenedPKM and isNewPKM read the
' shared model list and current model, and they depend on fixed positions in each model's property
' list.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Web.Mail
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing
Imports ReportBuilder
Imports ValueFormatLib

Imports C1.Win.C1FlexGrid

Imports RichTextBoxLinks
Imports System.Drawing.Drawing2D
Imports ElbeVik
Imports System.Xml.Serialization
Imports System.Web
Imports episTree.frmRemoveEntityFromModel
Imports System.Management
Imports FontInfo


Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    Private b As Progress

    ''' <summary>
    ''' Builds the full default settings list in a fixed order and appends a slice of it to a model.
    ''' Items go into a VB Collection with no keys, so only their position identifies them.
    ''' Inserting an entry in the middle shifts every later position that startProperty and
    ''' NUMBEROFPROPRTIES point to.
    ''' </summary>
    Private Sub InitializeProperties(ByVal activePKM As PKM, ByVal fName As String, ByVal fullPath As String, ByVal startProperty As Integer)
        Dim propertyCounter As Integer
        Dim myPKMPropList As New Collection

        'lots of hard-coded numbers here.  n6/29/05 later
        If activePKM Is Nothing Then
            ' If no model is passed, the current model is seeded instead.
            activePKM = CurrentPKM
        End If

        'First, append dynamic KM properites
        myPKMPropList.Add(New PKMProperty("Filename", fName), Nothing, Nothing, Nothing)
        ' Filename, Fullpath and SaveStatus take positions 1, 2 and 3 of this one-based
        ' Collection. findOpenedPKM reads Item(2) of a model's property list as a path, and
        ' isNewPKM and OpenPKM read Item(3) as a status. Both match this order when the properties
        ' are appended from position 1.
        myPKMPropList.Add(New PKMProperty("Fullpath", fullPath), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("SaveStatus", "Saved"), Nothing, Nothing, Nothing)

        ' Checkbox states are stored as the strings "True" and "False", not as Booleans.
        myPKMPropList.Add(New PKMProperty("cbxLIAllItems", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLIEntities", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLIAttributes", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLIRefFiles", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLIGlobalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLILocalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLTSelectAll", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLTAttDesc", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLTComments", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxLTDervExps", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxGTEntities", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxGTAttributes", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxGTAttributes", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTAllEntsAtts", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTCurrentEntity", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTCurrentAttribute", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTSelectAll", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTAttDesc", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTComments", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTDervExps", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTGlobalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTLocalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTRefFilePaths", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTAllEntsAtts", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTCurrentEntity", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTCurrentAttribute", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTSelectAll", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTAttDesc", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTComments", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTDervExps", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTGlobalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxFTLocalVars", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRTRefFilePaths", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRFAllRefFiles", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxRFSelRefFiles", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFSelectAllTypes", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFdoc", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFxls", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFtxt", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFhtm", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFpdf", "True"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("cbxSRFother", "False"), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("txtSRFother", ""), Nothing, Nothing, Nothing)
        ' The knowledge-model name boxes start out holding the full path passed in, not the bare
        ' file name.
        myPKMPropList.Add(New PKMProperty("txtLIKMName", fullPath), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("txtLTKMName", fullPath), Nothing, Nothing, Nothing)
        myPKMPropList.Add(New PKMProperty("txtRFKMName", fullPath), Nothing, Nothing, Nothing)

        '4/22/14
        myPKMPropList.Add(New PKMProperty("txtCompanyName", "Company Name"))
        ' BaseDirectory is joined directly to "logo.jpg", so the result depends on that path
        ' ending in a separator. The report output path is built under the user's MyDocuments
        ' folder.
        myPKMPropList.Add(New PKMProperty("txtGOLogoFilename", System.AppDomain.CurrentDomain.BaseDirectory & "logo.jpg"))
        myPKMPropList.Add(New PKMProperty("txtGOOutputFilename", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\episTree\Reports\report.html"))
        myPKMPropList.Add(New PKMProperty("cbxGOShowGridLines", True))
        myPKMPropList.Add(New PKMProperty("rbnGOhtmlFormat", "True"))
        myPKMPropList.Add(New PKMProperty("rbnGOdocFormat", "False"))
        myPKMPropList.Add(New PKMProperty("rbnGOpdfFormat", "False"))
        myPKMPropList.Add(New PKMProperty("rbnGOAllItems", "True"))
        myPKMPropList.Add(New PKMProperty("rbnGOCurrentBranch", "False"))
        myPKMPropList.Add(New PKMProperty("rbnGOCurrentEntity", "False"))

        ' Each font setting is made from a comma-separated spec of family, size, colour and
        ' styles, and is stored as FullString text. The single FontItem variable is reassigned for
        ' every pair of alignment and font entries.
        Dim f As New FontItem("Tahoma, 14, Black, FontBold, FontItalics")
        myPKMPropList.Add(New PKMProperty("pnlCNAlignBtns", "Center"))
        myPKMPropList.Add(New PKMProperty("CompanyNameFont", f.FullString))
        f = New FontItem("Tahoma, 12, Black, FontBold")
        myPKMPropList.Add(New PKMProperty("pnlRTAlignBtns", "Center"))
        myPKMPropList.Add(New PKMProperty("ReportTitleFont", f.FullString))
        f = New FontItem("Tahoma, 11, Black, Regular")
        myPKMPropList.Add(New PKMProperty("pnlRBAlignBtns", "Left"))
        myPKMPropList.Add(New PKMProperty("ReportBodyFont", f.FullString))
        f = New FontItem("Tahoma, 8, Black, Regular")
        myPKMPropList.Add(New PKMProperty("pnlCTAlignBtns", "Left"))
        myPKMPropList.Add(New PKMProperty("CellTitleFont", f.FullString))
        f = New FontItem("Tahoma, 8, Black, Regular")
        myPKMPropList.Add(New PKMProperty("pnlKMNAlignBtns", "Left"))
        myPKMPropList.Add(New PKMProperty("KnowledgeModelNameFont", f.FullString))
        f = New FontItem("Tahoma, 10, Black, Regular")
        myPKMPropList.Add(New PKMProperty("pnlPNAlignBtns", "Right"))
        myPKMPropList.Add(New PKMProperty("PageNumberFont", f.FullString))

        ' Each report section follows the same pattern: an OnOff flag that starts at "False", a
        ' title text, and column checkboxes that start at "True".
        myPKMPropList.Add(New PKMProperty("cbxETOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPETTitle", "Entity Tree Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPETPartNumber", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPETLevel", "True"))

        myPKMPropList.Add(New PKMProperty("cbxASOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPASTitle", "Attribute Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPASParentName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttributeName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttributeValue", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttributeDesc", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttRefFiles", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttributeComments", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASAttLocalVars", "True"))

        myPKMPropList.Add(New PKMProperty("cbxADSOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPADSTitle", "Rule Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSParentName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttributeName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttributeValue", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttributeDesc", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttRefFiles", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttributeComments", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSAttLocalVars", "True"))

        myPKMPropList.Add(New PKMProperty("cbxRPADSDExpNumber", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSDExp", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSDExpRefFiles", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPADSDExpComments", "True"))

        myPKMPropList.Add(New PKMProperty("cbxGVSOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPGVSTitle", "Global Variable Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPGVGlobalName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPGVSourceEntity", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPGVSourceAttribute", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPGVSourceModel", "True"))

        myPKMPropList.Add(New PKMProperty("cbxLVSOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPLVSTitle", "Local Variable Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPLVLocalName", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPLVSourceEntity", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPLVSourceAttribute", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPLVSourceModel", "True"))

        myPKMPropList.Add(New PKMProperty("cbxRFSOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtRPRFSTitle", "Reference File Summary"))
        myPKMPropList.Add(New PKMProperty("cbxRPRFSParentItem", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPRFSRefFilename", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPRFSAlias", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPRFSFullPath", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPRFSNotes", "True"))

        ' This window setting is stored as one text pair, "0,0", not as two numbers.
        myPKMPropList.Add(New PKMProperty("frmFindVariables", "0,0"))

        ' mar 2009 removed from properties: 
        myPKMPropList.Add(New PKMProperty("pnlLogoAlignBtns", "Center"))
        ' The panel-content settings hold form names as text; an empty string leaves that panel
        ' without a named form.
        myPKMPropList.Add(New PKMProperty("pnlTopRightUpperContents", ""))
        myPKMPropList.Add(New PKMProperty("pnlTopRightMidContents", "frmComments"))
        myPKMPropList.Add(New PKMProperty("pnlTopRightLowerContents", "frmRefFile"))
        myPKMPropList.Add(New PKMProperty("pnlBottomLeftContents", ""))
        myPKMPropList.Add(New PKMProperty("pnlBottomMidContents", ""))
        myPKMPropList.Add(New PKMProperty("pnlBottomRightContents", ""))

        ' day Sept 8, 2011

        myPKMPropList.Add(New PKMProperty("cbxENSUMOnOff", "False"))
        myPKMPropList.Add(New PKMProperty("txtENSUMTitle", "Entity Summary"))
        myPKMPropList.Add(New PKMProperty("cbxENSUMRefFiles", "True"))
        myPKMPropList.Add(New PKMProperty("cbxENSUMComments", "True"))
        myPKMPropList.Add(New PKMProperty("cbxENSUMAttributes", "True"))

        myPKMPropList.Add(New PKMProperty("cbxMarkedOnly", "False"))

        ' Splitter positions and panel heights are kept as numeric text such as "100" or "0".
        myPKMPropList.Add(New PKMProperty("frmAlertMgrSplitterPos", "100"))
        ' removed  -pnlRBMidContents, pnlRBBottomContents

        'november 2011
        myPKMPropList.Add(New PKMProperty("frmPKMainVerticalSplitterPos", "0"))
        myPKMPropList.Add(New PKMProperty("bottomPanelHeight", "0"))
        myPKMPropList.Add(New PKMProperty("cbxEntities", "True"))
        myPKMPropList.Add(New PKMProperty("cbxAttributes", "True"))
        myPKMPropList.Add(New PKMProperty("cbxLocals", "True"))
        myPKMPropList.Add(New PKMProperty("cbxEntityNumber", "True"))
        myPKMPropList.Add(New PKMProperty("cbxRPASParentNumber", "True"))
        myPKMPropList.Add(New PKMProperty("RemovableDiskDriveID", ""))

        ' Appends positions startProperty through NUMBEROFPROPRTIES. With startProperty = 4, the
        ' Filename, Fullpath and SaveStatus entries are skipped and only the settings are
        ' appended. A bound above the list's Count makes Item throw, and a start above the bound
        ' appends nothing.
        For propertyCounter = startProperty To NUMBEROFPROPRTIES
            Dim kp As PKMProperty = CType(myPKMPropList.Item(propertyCounter), PKMProperty)
            activePKM.AppendProperty(kp.PropertyName, kp.PropertyValue, Nothing)

        Next
    End Sub

    'this one is for direction users to start at when they want to open a file.  7/7/04         
    ' prcoOpenMenu click and prcoOpenToolstrip click handler
    Private Sub Open(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click, MMOpen.Click
        ' The toolbar button and the menu item share this handler; both go through BrowseOpenFile.
        BrowseOpenFile()
    End Sub

    'need so sub-procedure with no arguments can be executed from custom menu options
    Public Sub BrowseOpenFile()
        ' The wait cursor is set before the Try block. The cancel path and the normal end restore
        ' the arrow cursor, but the Exit Sub calls in the drawing and bundle branches leave before
        ' the restore at the bottom.
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The filter is rebuilt on every call, so the extra drawing entries are never added
            ' twice.
            OpenFileDialog1.Filter = "episTree files (*.kmm)|*.kmm|episTree bundle files (*.kmb)|*.kmb"
            ' Only the design and drawing application types offer dxf and graphics files in the
            ' dialog.
            If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                OpenFileDialog1.Filter &= "|AutoCad dxf files (*.dxf)|*.dxf"
                OpenFileDialog1.Filter &= "|Graphics files(*.jpg, *.gif, *.bmp, *.png, *.tif)|*.jpg;*.gif; *.bmp; *.png; *.tif"
            End If

            frmTopOff()
            ' While the document view is shown, its checks and updates are suspended and its page
            ' index is remembered. This lets the view return to the same page after the new file
            ' loads.
            If MMViewDocument.Checked = True Then
                formView.iconicCheckEnabled = False
                formView.isDocumentUpdateEnabled = False

                savedPageIndex = formView.myPageIndex
                isSavedPageindex = True
                isCanceledFileOpen = False
            End If
            Dim dr As DialogResult = OpenFileDialog1.ShowDialog
            frmTopOn()
            ' On cancel, the document view is told the open was cancelled and its iconic check is
            ' turned back on. Document updates stay as they were, because the Exit Sub skips the
            ' re-enable after the Try block.
            If dr = Global.System.Windows.Forms.DialogResult.Cancel Then
                If MMViewDocument.Checked = True Then
                    isCanceledFileOpen = True
                    isSavedPageindex = False
                    formView.iconicCheckEnabled = True
                End If
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            ' The empty branches are deliberate. A name ending in DXF, JPG, GIF, TIF, PNG or BMP
            ' falls through to the drawing path, and any other ending jumps to notDxfEtc. For
            ' example, "plan.Png" becomes "PLAN.PNG" and stays on the drawing path, while
            ' "model.kmm" jumps ahead.
            If Not OpenFileDialog1.FileName.ToUpper.EndsWith(".DXF") Then
                If OpenFileDialog1.FileName.ToUpper.EndsWith(".JPG") Then
                ElseIf OpenFileDialog1.FileName.ToUpper.EndsWith(".GIF") Then
                ElseIf OpenFileDialog1.FileName.ToUpper.EndsWith(".TIF") Then
                ElseIf OpenFileDialog1.FileName.ToUpper.EndsWith(".PNG") Then
                ElseIf OpenFileDialog1.FileName.ToUpper.EndsWith(".BMP") Then
                Else
                    GoTo notDxfEtc
                End If
            End If

            ' Application types other than design and drawing fall through to notDxfEtc even for
            ' drawing files. There a .dxf or image name reaches OpenPKM and is turned away by its
            ' .kmm extension check.
            If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                'check first
                If TabControl1.TabPages.Count = 1 AndAlso TabControl1.TabPages(0).Text = "KMM1" AndAlso CurrentPKM.PropertyList.Item(3).Value <> "Save" Then
                    If isNewPKM() Then
                        '012706
                        inMMOpen = True
                        isRemovingFirstPKM = True
                        RemovePKM()
                        isRemovingFirstPKM = False
                    End If
                End If
                ' Storing the form in an Object variable makes the OpenDxf call late-bound, so the
                ' member is looked up only at run time. A failure there, like any other here,
                ' lands in the Catch below.
                Dim dxfHost As Object = Me
                dxfHost.OpenDxf(OpenFileDialog1.FileName)
                Exit Sub
            End If

notDxfEtc:
            ' Bundle files are handed to UnBundlePkm and never reach OpenPKM.
            If OpenFileDialog1.FileName.ToUpper.EndsWith(".KMB") Then
                UnBundlePkm(OpenFileDialog1.FileName)
                Exit Sub
            End If
            If MMViewDocument.Checked = True Then
                isCanceledFileOpen = False
                isSavedPageindex = False
            End If
            ' Both references are taken before OpenPKM runs, because OpenPKM can remove the open
            ' copy and change the current model.
            Dim priorPKM As PKM = CurrentPKM
            Dim openedBefore As PKM = findOpenedPKM(OpenFileDialog1.FileName)
            OpenPKM(OpenFileDialog1.FileName)
            ' SetNewPathforFiles runs whatever OpenPKM did, including when OpenPKM returned early.
            SetNewPathforFiles(OpenFileDialog1.FileName)
            ' OpenPKM reports no result, so a load is recognised by a new current model that is
            ' not the copy that was already open.
            If CurrentPKM IsNot priorPKM AndAlso CurrentPKM IsNot openedBefore Then
                MarkSaved()
            End If
        Catch ex As Exception
            ' Any exception from the dialog, the drawing loader, unbundling or opening ends up
            ' here as one generic message.
            frmTopOff()
            MsgBox(TextCust.GetMessageText("frmPKMMain.MMOpen_Click.1"), MsgBoxStyle.OkOnly, TextCust.GetMessageText("MessageHeader"))
            frmTopOn()
        End Try
        ' Document updates are turned back on only on paths that reach the end of the routine.
        If MMViewDocument.Checked = True Then
            formView.isDocumentUpdateEnabled = True
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub SaveAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAllToolStripButton.Click, MMSaveAll.Click
        ' The grid editing is finished first, so an edit still in progress is ended before
        ' SaveAllModels runs.
        CurrentTreeDV.finishGridEditing()
        SaveAllModels()
    End Sub


    ''' <summary>
    ''' Searches the open models in list order and returns the first one whose Item(2) property
    ''' equals the path, or Nothing if none does. Models with one property or fewer are skipped so
    ''' Item(2) is never read on them. The comparison is exact and case-sensitive, so "C:\a.kmm"
    ''' does not match "c:\A.kmm".
    ''' </summary>
    Public Function findOpenedPKM(ByVal filePath As String) As PKM
        For Each openedPKM As PKM In PKMList
            If openedPKM.PropertyList.Length > 1 Then
                If filePath = openedPKM.PropertyList.Item(2).Value Then
                    Return openedPKM
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True only when the current model's status is not "Save" and it has no global
    ''' references and no root attributes, sub-entities, reference files or comments. Because And is
    ''' used rather than AndAlso, every list is read even after one test has already failed.
    ''' </summary>
    Public Function isNewPKM() As Boolean
        If CurrentPKM.PropertyList.Item(3).Value <> "Save" And CurrentPKM.GlobalReferenceList.Length = 0 And _
            CurrentPKM.RootEntity.AttributeList.Length = 0 And CurrentPKM.RootEntity.SubEntityList.Length = 0 And _
            CurrentPKM.RootEntity.ReferenceFileList.Length = 0 And CurrentPKM.RootEntity.CommentList.Length = 0 Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Opens a .kmm file as a new tab. First it checks the already-open models, where it either
    ''' replaces the open one or switches to it and stops. Next it validates that the file exists
    ''' and has the right extension. Then it loads the file directly if it is free, or offers to
    ''' open a copy. The steps after loading run whenever the routine gets past validation.
    ''' </summary>
    Public Sub OpenPKM(ByVal filePath As String)
        Dim i As Integer = 0

        ' The counter i is used as the tab index of each model, so this code depends on PKMList
        ' and TabControl1.TabPages being kept in the same order.
        For Each openedPKM As PKM In PKMList
            If openedPKM.PropertyList.Length > 1 Then
                If filePath = openedPKM.PropertyList.Item(2).Value Then
                    frmTopOff()
                    Dim msgtxt As String = "The requested file " & filePath & " is already open." & vbNewLine
                    msgtxt &= "Do you want to replace it with the version from the last saved file?" & vbNewLine
                    msgtxt &= "If you select yes, you will lose all current changes made to this file."

                    Dim isReplace As MsgBoxResult = MsgBox(msgtxt, MsgBoxStyle.YesNo, TextCust.GetMessageText("MessageHeader"))
                    frmTopOn()
                    If isReplace = MsgBoxResult.Yes Then
                        'now remove file from tabs, remove components, then read in again.
                        'indirectly modified by resetting tabcontrol1.selectedindex event
                        'it is officially saved as no change at this point in the computer

                        TabControl1.Focus()
                        ' Selecting the tab makes that model current, so the status change and
                        ' RemovePKM below act on the matching model and not on whichever tab was
                        ' active before.
                        TabControl1.SelectedTab = TabControl1.TabPages.Item(i)
                        CurrentPKM.PropertyList.Item(3).Value = "Saved"

                        RemovePKM()
                    Else
                        ' This prevents operation from continuing even though file is already open.
                        ' Otherwise we would have two versions of the same file OPEN!!!
                        TabControl1.Focus()
                        ' Declining the replace switches to the copy that is already open and
                        ' leaves, so the file is never loaded twice.
                        TabControl1.SelectedTab = TabControl1.TabPages.Item(i)

                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If
            End If
            ' The counter goes up for every model, including ones skipped by the length test, so
            ' it stays in step with the tab positions.
            i += 1
        Next

        ' BEGIN new code to prevent crash if you try to open a file that doesn not exist.

        Dim myFile As New System.IO.FileInfo(filePath)
        ' A missing file is reported with its path between the two message texts, and nothing is
        ' loaded.
        If myFile.Exists = False Then
            Dim txt1 As String = TextCust.GetMessageText("frmPKMMain.ValidateAndLoadPKMDocument.3a")
            Dim txt2 As String = TextCust.GetMessageText("frmPKMMain.ValidateAndLoadPKMDocument.3b")
            Dim prevTitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(txt1 & vbNewLine & vbNewLine & filePath & vbNewLine & vbNewLine & txt2, MsgBoxStyle.OkOnly, prevTitle)
            Exit Sub
        End If
        'New code to file with extensions other than ".kmm"
        If Not String.Equals(myFile.Extension, ".kmm", StringComparison.OrdinalIgnoreCase) Then
            ' The extension test ignores case, so ".KMM" passes while ".kmb" or ".dxf" are turned
            ' away.
            MsgBox("File selection error: " & myFile.Name & " does not appear to be an episTree file." & vbCrLf & "Select a file with the extension " & Chr(34) & ".kmm" & Chr(34) & " when performing Open.")
            Exit Sub
        End If

        ' END new code 
        'first check that document being opened for read-only is not already opened read/write
        'by another instance of the application.  code added here to prevent this 111406
        'File will be fully locked when Convert to v4 is implemented.
        If isFileFree(filePath) Then
            ' The same removal of an empty starting tab as in BrowseOpenFile, done here so that
            ' callers other than the dialog get it too.
            If TabControl1.TabPages.Count = 1 AndAlso TabControl1.TabPages(0).Text = "KMM1" AndAlso CurrentPKM.PropertyList.Item(3).Value <> "Save" Then
                If isNewPKM() Then
                    '012706
                    inMMOpen = True
                    isRemovingFirstPKM = True
                    RemovePKM()
                    isRemovingFirstPKM = False
                End If
            End If
            LoadPKMDocument(filePath, False)

            Try
                If AppType = ApplicationType.brilaNoDesign OrElse AppType = ApplicationType.brilaNoDrawing Then
                    If TabControl1.SelectedIndex = 0 AndAlso TabControl1.TabCount = 1 Then
                        ' HandleDxfTab is called late-bound and only when the loaded model is the
                        ' first and only tab. Any exception it throws is dropped so the load
                        ' itself still succeeds.
                        CObj(Me).HandleDxfTab()
                    End If
                End If
            Catch ex As Exception
                'work fast and sloppy   donot throw an error miging or corrupt files
            End Try
        Else
            frmTopOff()
            ' Setting TopMost and clearing it again brings the form to the front before the
            ' question is shown.
            TopMost = True
            TopMost = False
            Me.Focus()
            Dim msg As String = filePath & " is already in use or is read-only. Do you want to open a copy of this document?" ' 030106
            Dim prevTitle As String = TextCust.GetMessageText("MessageHeader")
            Dim MsgBoxResult3 As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo, prevTitle)
            If MsgBoxResult3 = MsgBoxResult.Yes Then
                ' In the copy branch, an empty starting model is removed only when it is the sole
                ' tab. No tab name or status check is made here.
                If TabControl1.TabPages.Count = 1 AndAlso isNewPKM() Then
                    inMMOpen = True
                    RemovePKM()
                End If
                startCopyPKM(filePath)
            End If
            frmTopOn()
        End If
        ' AppType is compared as a number here, so every application type whose value is above 1
        ' except evmeTra updates its domain attribute values.
        If AppType > 1 AndAlso AppType <> ApplicationType.evmeTra Then 'layerb
            updateDomainAttributeValues(filePath)
        End If

        ' These steps run after a load, after a copy, and also after the copy is declined, so they
        ' act on whatever model is current at that point.
        RaiseEvent ActivateGS()
        refocusTreeRootEntity()

        ' If the globals view is the active tree view, switching away from it makes sure a model
        ' tree view becomes current.
        If CurrentTreeDV.Name = "DVGlobals" Then ' create currentTreeDv
            MainForm.performGlobalsSwitch()
        End If

        loadPanelsFlag = False


        ' Reference paths are checked only when the file was saved by a different application
        ' version. If any path is changed, the model is marked modified so that saving keeps the
        ' new paths.
        If Not (CurrentPKM.AppVersion = My.Application.Info.Version) Then
            Dim fileList As New KMReferenceFileList
            GetAllRefFiles(CurrentPKM.RootEntity, fileList)
            If ResolveMappedFiles(fileList) = True Then
                MsgBox("Reference file paths have been modified.  Save the knowledge base to retain these modifications", MsgBoxStyle.Information)
                MarkModified()
            End If
        End If
        If Not osInfo.OsName.ToString.Contains("Vista") Then
            Try
                ' The process's minimum working set is lowered after a load. This is skipped when
                ' the OS name contains "Vista", and any exception from the setting is ignored.
                System.Diagnostics.Process.GetCurrentProcess.MinWorkingSet = New System.IntPtr(1)

            Catch ex As Exception
                ' ignore exception to avoid system issues
            End Try
        End If

    End Sub
End Class

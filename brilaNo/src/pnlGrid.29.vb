' Handles drops onto the panel's grid and sends each payload down one of four paths. Mail items
' dropped while an entity or attribute node is selected are stored in fields, and a timer handles
' them after the drop event returns. A drag that started in this grid reorders reference files or
' comments: the selection is copied, removed and re-appended before the row it was dragged onto.
' Dropped files, URLs and text become a list of paths plus a title, which are either appended at
' once or handed to the explorer timer. XML from another grid is attached to the object in the
' dragged-on row. Fields such as currentObject, draggedInRow, InDragMode, droppedRow and the
' timers tie this handler to drag tracking and timer code elsewhere in the class.
Imports System.Runtime.InteropServices
Imports System.Text

Imports ElbeVik

Imports Keyoti.RapidSpell
Partial Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Standard Win32 shell file-info flag that asks for a file's icon.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100

    ''' <summary>
    ''' Runs once per drop on flexGrid and picks a path by the current tree selection, the data
    ''' formats present and whether this grid started the drag.
    ''' </summary>
    Private Sub flexGrid_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles flexGrid.DragDrop
        Dim fileNames() As String
        Dim fileNamesFromClip
        Dim selectionPathFromOutlook As String
        Dim ScreenCol As Collection
        Dim r As Integer
        Dim TitleFromClipboard As String = ""
        Dim CurrectRefFile As KMReferenceFile

        Dim CopiedItem As KMReferenceFile
        Dim CopiedComment As KMComment

        Try
            ' Text form of the payload, or Nothing if there is none; it is used for the URL tests
            ' below and is shown in the failure message.
            Dim str As Object = e.Data.GetData(GetType(String))
            ' Read outside the inner Try blocks, so a missing tree selection or tag escapes the
            ' handler; the outer Finally still reactivates the main form.
            Dim parentObject As Object = frmPKMMain.CurrentTreeDV.SelectedNode.Tag.KMObject
            Dim newAttSet As Boolean = False
            Dim CorrectObj As KMComment
            Dim ExplorerFile As Boolean = False

            ' Kept in a class field so the tree object is still available after this handler
            ' returns.
            currentObject = parentObject

            ' GetType Is matches only these exact types, not subclasses, and both type tests run
            ' because Or does not short-circuit.
            If (parentObject.GetType Is GetType(KMEntity) Or parentObject.GetType Is GetType(KMEntAttribute)) AndAlso _
               (BrilaNoMailManager.OutlookDataPresent(e.Data) OrElse _
                BrilaNoMailManager.OutlookExpressDataPresent(e.Data) OrElse _
                BrilaNoMailManager.WebmailDataPresent(e.Data)) Then
                e.Effect = DragDropEffects.Copy
                Try
                    ' Each mail format keeps the data object and a tag string for the timer, then
                    ' exits at once, so the mail is processed on the timer tick 200 ms later, not
                    ' inside the drop event.
                    If BrilaNoMailManager.OutlookDataPresent(e.Data) Then
                        currentDataType = "present"
                        currentOutlookData = e.Data
                        tmrHandleDropFromOutlook.Interval = 200
                        tmrHandleDropFromOutlook.Start()
                        Exit Sub
                    ElseIf BrilaNoMailManager.OutlookExpressDataPresent(e.Data) Then
                        currentDataType = "express"
                        currentOutlookData = e.Data
                        tmrHandleDropFromOutlook.Interval = 200
                        tmrHandleDropFromOutlook.Start()
                        Exit Sub
                    ElseIf BrilaNoMailManager.WebmailDataPresent(e.Data) Then
                        currentDataType = "webmail"
                        currentOutlookData = e.Data
                        tmrHandleDropFromOutlook.Interval = 200
                        tmrHandleDropFromOutlook.Start()
                        Exit Sub
                    End If
                Catch ex As System.Exception
                    BrilaNoMailManager.DisplayOutlookAccessMessage()
                    Exit Sub
                End Try

                ' Reached only when none of the three presence checks succeeds on this second
                ' test; it refreshes the tree selection and the reference file form.
                frmPKMMain.CurrentTreeDV.reselectNode()
                Try
                    frmPKMMain.frmRefFile.DisplayPKMData()
                Catch ex As System.Exception
                End Try
                Me.Focus()

            Else
                Try
                    ' InDragMode marks a drag that began in this grid, which is handled as an
                    ' internal move rather than a drop from outside.
                    If Me.InDragMode Then


                        ' Continues only for a different positive row, row -1 or a column past 1.
                        ' For example, Row 3 with draggedInRow 3 and draggedInCol 1 fails every
                        ' test and exits at the Else without changes.
                        If ((Me.draggedInRow <> Me.flexGrid.Row) And _
                             Me.draggedInRow > 0) Or _
                             Me.draggedInRow = -1 Or _
                             Me.draggedInCol > 1 Then
                            ' When both row and column are positive, the dragged-on row's cells
                            ' from column 1 onward are saved in cells, and RestoreRow keeps
                            ' draggedInRow below so the row can be written back.
                            If Me.draggedInCol > 0 And Me.draggedInRow > 0 Then ' they are using the grid!
                                Dim r2 As Integer
                                For r2 = 1 To Me.flexGrid.Cols.Count - 1
                                    Me.cells(r2) = Me.flexGrid.Item(Me.draggedInRow, r2)
                                Next

                                Me.RestoreRow = True
                                clearAllDragSelections()
                            Else

                                ' The reorder depends on the grid type; only reference file and
                                ' comment grids support it.
                                Select Case Me.tKMGT
                                    Case KMGridType.KMRefFileGrid
                                        ' Row -1 leaves the anchor as Nothing; any other row uses
                                        ' the item at that row, taken before any removal so the
                                        ' reference stays valid after the indexes shift.
                                        If Me.draggedInRow = -1 Then
                                            CurrectRefFile = Nothing
                                        Else
                                            CurrectRefFile = frmPKMMain.CurrentRefFileList(Me.draggedInRow)
                                        End If
                                        ' The appended items come from CopiedRefFileList, which is
                                        ' reset just before the copy call, so earlier copies are
                                        ' not re-inserted.
                                        tMainForm.MMCopy.PerformClick()
                                        CopiedRefFileList = New KMReferenceFileList
                                        Me.CopyPKMRefrenceFileData(False)
                                        ' Removes from RowSel down to Row so the later rows go
                                        ' first and the earlier indexes stay valid; RowSel 5 and
                                        ' Row 3 remove rows 5, 4, 3, and a RowSel below Row
                                        ' removes nothing.
                                        For r = flexGrid.RowSel To flexGrid.Row Step -1
                                            frmPKMMain.CurrentRefFileListParent.RemoveReferenceFile(frmPKMMain.CurrentRefFileList(r))
                                        Next
                                        For Each CopiedItem In CopiedRefFileList
                                            ' Each copied item is re-inserted with the anchor
                                            ' captured before the removal.
                                            frmPKMMain.CurrentRefFileListParent.AppendReferenceFile(CopiedItem, CurrectRefFile, "")
                                        Next
                                        Me.DisplayPKMData()
                                    Case KMGridType.KMCommentGrid
                                        ' Same reorder for comments: capture the anchor, copy into
                                        ' a fresh list, remove bottom-up, then append.
                                        If Me.draggedInRow = -1 Then
                                            CorrectObj = Nothing
                                        Else
                                            CorrectObj = frmPKMMain.CurrentCommentList(Me.draggedInRow)
                                        End If
                                        tMainForm.MMCopy.PerformClick()
                                        CopiedCommentList = New KMCommentList
                                        Me.CopyPKMCommentData(False)
                                        For r = flexGrid.RowSel To flexGrid.Row Step -1
                                            frmPKMMain.CurrentCommentListParent.RemoveComment(frmPKMMain.CurrentCommentList(r))
                                        Next
                                        For Each CopiedComment In CopiedCommentList
                                            frmPKMMain.CurrentRefFileListParent.AppendComment(CopiedComment, CorrectObj)
                                        Next
                                        Me.DisplayPKMData()

                                    Case Else
                                        ' Any other grid type only warns and falls through to the
                                        ' reset steps.
                                        WarnOf("DragTarget_Dragdrop.3:Invalid internal drag  on grid " & Me.tKMGT.ToString)
                                End Select

                            End If
                        Else
                            Exit Sub
                        End If

                        ' After an internal move the drop reports no effect, a form refresh is
                        ' scheduled after 100 ms, and the drag flags are reset; clickedOnRow is
                        ' set to -3.
                        e.Effect = DragDropEffects.None
                        tmrUpdateForms.Enabled = True
                        tmrUpdateForms.Interval = 100
                        Me.InDragMode = False
                        Me.clickedOnRow = -3
                        If Not Me.RestoreRow Then
                            Me.draggedInRow = 0
                        End If
                        Exit Sub
                    End If

                    ' From here on the drop comes from outside this grid and defaults to a copy.
                    If e.Effect = DragDropEffects.None Then
                        e.Effect = DragDropEffects.Copy
                    End If

                    ' Only the reference file grid treats dropped paths as files to attach
                    ' directly.
                    If tKMGT = KMGridType.KMRefFileGrid Then
                        ExplorerFile = True
                    End If

                    ' The document is marked modified and an undo state is pushed before any
                    ' change is made.
                    tMainForm.MarkModified()
                    tMainForm.saveInUndoStack()



                    Dim n As Integer
                    Dim tmp As Object
                    tmp = e.Data.GetData("HTML Format")
                    If (Not tmp Is Nothing And str Like "htt*://*") Or str Like "ftp://*" Or str Like "file://*" Or str Like "javascript:*" Then
                        tmp = Nothing
                        n = InStr(str, vbCrLf)
                        If n > 0 Then
                            TitleFromClipboard = Mid(str, n + 2)
                        Else
                            n = InStr(str, vbCr)
                            If n > 0 Then
                                TitleFromClipboard = Mid(str, n + 1)
                            Else
                                n = InStr(str, vbLf)
                                If n > 0 Then
                                    TitleFromClipboard = Mid(str, n + 1)
                                End If
                            End If
                        End If
                    End If

                    ' Path branch: no HTML payload, or one cleared above.
                    If tmp Is Nothing Then
                        Dim counter As Integer = 0
                        ' When newAttSet is set, the text is split on CR-LF and the first line is
                        ' skipped.
                        If newAttSet Then
                            fileNamesFromClip = Split(str, vbCrLf)
                            ReDim fileNames(UBound(fileNamesFromClip) - 1)
                            For counter = 0 To UBound(fileNamesFromClip) - 1
                                fileNames(counter) = fileNamesFromClip(counter + 1)
                            Next
                        Else
                            ' FileDrop yields an array of paths; without it, a single path is
                            ' built from the url format or the plain text.
                            tmp = e.Data.GetData("FileDrop")

                            If tmp Is Nothing Then
                                If e.Data.GetDataPresent("url") Then
                                    ' The url format is read as a stream, decoded as UTF-16, and
                                    ' its last character is dropped.
                                    Dim temp_filename As String = Encoding.Unicode.GetString(e.Data.GetData("url").ToArray)
                                    selectionPathFromOutlook = temp_filename.Substring(0, temp_filename.Length - 1)

                                    Try
                                        ' The title format is decoded the same way; any failure
                                        ' leaves the title unchanged.
                                        TitleFromClipboard = Encoding.Unicode.GetString(e.Data.GetData("title").ToArray)
                                        TitleFromClipboard = TitleFromClipboard.Substring(0, TitleFromClipboard.Length - 1)
                                    Catch ex As Exception

                                    End Try
                                Else
                                    selectionPathFromOutlook = e.Data.GetData(GetType(String))
                                End If


                                ReDim fileNames(0)
                                fileNames(0) = selectionPathFromOutlook
                            Else
                                ' Each dropped file path is passed through translateDriveLetter.
                                ReDim fileNames(UBound(tmp))
                                For counter = 0 To UBound(tmp)
                                    fileNames(counter) = frmPKMMain.translateDriveLetter(tmp(counter))
                                Next
                            End If

                            ' An empty first name cancels the drop.
                            If fileNames(0) = "" Then
                                e.Effect = DragDropEffects.None
                                Exit Sub
                            End If

                            Dim histo As Integer = 0
                            For n = 0 To UBound(fileNames)
                                selectionPathFromOutlook = fileNames(n)
                                For counter = 0 To selectionPathFromOutlook.Length - 1
                                    'Check to see if the character is a control character.
                                    If Char.IsControl(selectionPathFromOutlook.Substring(counter, 1)) Then
                                        histo = counter
                                    End If
                                Next
                                If histo > 0 Then
                                    selectionPathFromOutlook = selectionPathFromOutlook.Substring(0, histo)
                                End If

                                ' Decodes only the escapes %20 to %2F, in this order, so "%2520"
                                ' becomes "%20" and is not decoded again.
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%20", " ")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%21", "!")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%22", """")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%23", "#")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%24", "$")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%25", "%")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%26", "&")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%27", "'")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%28", "(")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%29", ")")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2A", "*")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2B", "+")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2C", ",")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2D", "-")
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2E", ".") '<- inelegant/sloopy. perhaps should check for scheme before replacing "."
                                selectionPathFromOutlook = selectionPathFromOutlook.Replace("%2F", "/") '<- inelegant/sloopy. perhaps should check for scheme before replacing "/"
                                If selectionPathFromOutlook.StartsWith("file:///") Then
                                    selectionPathFromOutlook = selectionPathFromOutlook.Replace("file:///", "")
                                    selectionPathFromOutlook = selectionPathFromOutlook.Replace("/", "\")
                                End If

                                fileNames(n) = selectionPathFromOutlook
                            Next
                        End If
                        ' The first name drives the title lookup and the single-file case below.
                        selectionPathFromOutlook = fileNames(0)
                        If TitleFromClipboard = "" Then
                            Try
                                ' Errors from the browser window title lookup are ignored and
                                ' leave the title empty.
                                TitleFromClipboard = TreeViewWithControls.GetTitleFromIeWindow(selectionPathFromOutlook)
                            Catch ex As Exception
                            End Try
                            If TitleFromClipboard = "" Then 'notice -- do not use Else, but an If. TitleFromClipboard may be reset in first 'If'
                                Try
                                    ' Reads 256 ASCII bytes starting at byte 76 of the descriptor,
                                    ' removes ".url" and trims nulls from both ends; errors are
                                    ' ignored.
                                    TitleFromClipboard = Encoding.ASCII.GetString(e.Data.GetData("FileGroupDescriptor").toarray, 76, &H100)
                                    TitleFromClipboard = TitleFromClipboard.Replace(".url", "").Trim(vbNullChar)
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' Several files, or no target row (droppedRow at or below 0), are appended
                        ' at once to the current item with the same title; droppedRow is reset to
                        ' -1 and the explorer timer is started.
                        If ExplorerFile And (UBound(fileNames) > 0 Or droppedRow <= 0) Then
                            Dim rowSel As Integer
                            droppedRow = -1
                            For n = 0 To UBound(fileNames)
                                Select Case frmPKMMain.CurrentItem
                                    Case ItemType.Entity
                                        frmPKMMain.CurrentEntity.AppendReferenceFile(fileNames(n), Nothing, TitleFromClipboard)
                                    Case ItemType.Attribute
                                        frmPKMMain.CurrentAttribute.AppendReferenceFile(fileNames(n), Nothing, TitleFromClipboard)
                                    Case ItemType.Global
                                        frmPKMMain.CurrentVariable.AppendReferenceFile(True, fileNames(n), Nothing, TitleFromClipboard)
                                    Case ItemType.Local
                                        rowSel = frmLocal.flexGrid.RowSel
                                        frmPKMMain.CurrentVariable.AppendReferenceFile(True, fileNames(n), Nothing, TitleFromClipboard)
                                    Case ItemType.AttributeDerivation
                                        rowSel = frmDerivation.flexGrid.RowSel
                                        ' A derivation appends to the expression in the derivation
                                        ' grid's selected row, leaving the optional third argument
                                        ' out.
                                        CurrentDerivation.ExpressionList.Item(rowSel).AppendReferenceFile(True, fileNames(n), , TitleFromClipboard)
                                    Case ItemType.Variable
                                        rowSel = 0
                                        frmPKMMain.CurrentVariable.AppendReferenceFile(True, fileNames(n), Nothing, TitleFromClipboard)
                                End Select
                                ' The tree node image is refreshed after each append.
                                frmPKMMain.CurrentTreeDV.SetSelectedNodeImage()
                            Next
                            tmrHandleDropFromExplorer.Enabled = True
                            tmrHandleDropFromExplorer.Interval = 100
                            Exit Sub
                        End If

                        ' A single file dropped on a row is left in filepathFromExplorer for the
                        ' explorer timer to handle after 100 ms.
                        filepathFromExplorer = selectionPathFromOutlook
                        tmrHandleDropFromExplorer.Enabled = True
                        tmrHandleDropFromExplorer.Interval = 100
                        Exit Sub
                    End If

                    Dim rc As System.Windows.Forms.IDataObject = e.Data

                    Dim sourceName As String
                    Dim exactKMGT As String

                    ' Non-path payloads: the Select below compares exactKMGT with grid type names,
                    ' and the XML carries the items to attach.
                    GUIModules.GetFromDataObject(rc, sourceName, exactKMGT, ScreenCol)
                    rc = e.Data
                    Dim dropXmlDocument As System.Xml.XmlDocument = GUIModules.GetXMLFromDataObject(rc)
                    ' A payload without XML ends the drop with no change.
                    If dropXmlDocument Is Nothing Then Exit Sub

                    e.Effect = DragDropEffects.Copy

                    Select Case exactKMGT
                        Case "KMRefFileGrid", "KMCommentGrid"
                            ' Reference files and comments from another grid need a target row of
                            ' 1 or more.
                            If Me.draggedInRow < 1 Then Exit Sub
                            Try
                                ' The object at the dragged-on row is chosen by this grid's type;
                                ' other grids warn, cancel the effect and schedule a refresh.
                                Select Case Me.tKMGT
                                    Case KMGridType.KMAttGrid
                                        parentObject = frmPKMMain.CurrentEntity.AttributeList(Me.draggedInRow)
                                    Case KMGridType.KMDerivationGrid
                                        parentObject = CurrentDerivation.ExpressionList.Item(Me.draggedInRow)
                                    Case KMGridType.KMGlobalGrid
                                        Dim newRefFileList As KMReferenceList
                                        newRefFileList = frmPKMMain.CurrentPKM.GlobalReferenceList
                                        parentObject = newRefFileList(Me.draggedInRow)
                                    Case KMGridType.KMLocalGrid
                                        Dim newRefFileList As KMReferenceList
                                        newRefFileList = frmPKMMain.CurrentAttribute.LocalReferenceList
                                        parentObject = newRefFileList(Me.draggedInRow)
                                    Case Else
                                        WarnOf("Invalid target for Reference File Drop")
                                        e.Effect = DragDropEffects.None
                                        tmrUpdateForms.Enabled = True
                                        tmrUpdateForms.Interval = 100
                                        Exit Sub
                                End Select
                            Catch ex As Exception
                                WarnOf("DragTarget_Dragdrop.1:" & vbCrLf & ex.ToString)
                                Exit Sub
                            End Try

                            Try
                                Select Case exactKMGT
                                    Case "KMRefFileGrid"
                                        ' Each child of the second child node under the document's
                                        ' first node is appended by its inner XML.
                                        For Each xmlNode As System.Xml.XmlNode In dropXmlDocument.FirstChild.ChildNodes(1).ChildNodes
                                            parentObject.AppendReferenceFile(True, xmlNode.InnerXml)
                                        Next
                                        frmPKMMain.CurrentGridType = KMGridType.KMRefFileGrid
                                    Case "KMCommentGrid"
                                        For Each xmlNode As System.Xml.XmlNode In dropXmlDocument.FirstChild.ChildNodes(1).ChildNodes
                                            parentObject.AppendComment(True, xmlNode.InnerXml)
                                        Next
                                        frmPKMMain.CurrentGridType = KMGridType.KMCommentGrid
                                End Select

                            Catch ex As Exception
                                WarnOf("DragTarget_Dragdrop.1:" & vbCrLf & ex.ToString)
                                Exit Sub
                            End Try
                            ' After the items are attached, the main form's delete command is
                            ' invoked.
                            Me.InDragMode = False
                            tMainForm.MMDelete.PerformClick()
                        Case Else
                    End Select
                    Me.InDragMode = False
                    Exit Sub
                Catch exC As Exception
                    ' Any failure on the non-mail path shows a message that includes the dropped
                    ' text.
                    MsgBox("We're sorry. episTree does not recognize the item that you are trying to drop. " & vbCrLf & vbCrLf & _
                           "To help us improve episTree, please send the following information to support@vendor.example:" & vbCrLf & vbCrLf & _
                           "----------------------------------------------------------------" & vbCrLf & _
                           "Issue: episTree does not recognize the item being dropped " & vbCrLf & _
                           str & vbCrLf & _
                           "----------------------------------------------------------------", , "Helps us improve episTree")
                Finally
                    ' Runs even after the early exits above, so drag highlights on the companion
                    ' forms never outlive the drop.
                    clearAllDragSelections()
                End Try
            End If

        Catch exE2 As Exception
            Throw exE2
        Finally
            ' The main form is reactivated however the drop ends, including when an exception
            ' escapes.
            tMainForm.Activate()
        End Try

    End Sub

    ''' <summary>
    ''' Calls ClearDragSelection on each companion form that exists and skips any form that is
    ''' Nothing.
    ''' </summary>
    Private Sub clearAllDragSelections()
        If Not frmPKMMain.frmDerivation Is Nothing Then frmPKMMain.frmDerivation.ClearDragSelection()
        If Not frmPKMMain.frmComments Is Nothing Then frmPKMMain.frmComments.ClearDragSelection()
        If Not frmPKMMain.frmRefFile Is Nothing Then frmPKMMain.frmRefFile.ClearDragSelection()
        If Not frmPKMMain.frmLocal Is Nothing Then frmPKMMain.frmLocal.ClearDragSelection()
        If Not frmPKMMain.frmGlobal Is Nothing Then frmPKMMain.frmGlobal.ClearDragSelection()
    End Sub
End Class

' Runs one timer tick after a file is dropped on this grid and stores the dropped path as a
' reference on the item under the dropped row. It branches on tKMGT, the kind of grid. In the
' reference-file grid the path replaces the path of the entry at that row. In the attribute,
' derivation, global-variable and local-variable grids a new reference is appended to that row's
' item; for variables it goes on the item's embedded attribute. Each branch reads droppedRow,
' filepathFromExplorer and the Current* selections and checks the row range. It refuses paths
' containing a tilde and asks before adding duplicates, then translates the drive letter,
' refreshes the reference-file form when the row is the current item, and calls MarkModified.
Imports System.IO
Imports ElbeVik.KMDExp
Imports ElbeVik.KMValueDefinition
Imports ElbeVik.KMReferenceFile
Imports ElbeVik.KMLocationCriterion
Imports ElbeVik.KMEntity

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The handler reads droppedRow, tKMGT and filepathFromExplorer but never sets droppedRow or
    ''' tKMGT. Of the three, only filepathFromExplorer is written here, by the drive-letter
    ''' translation in the reference-file branch.
    ''' </summary>
    Private Sub tmrHandleDropFromExplorer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHandleDropFromExplorer.Tick
        'Need this because it won't allow the drop on the forms...
        tmrHandleDropFromExplorer.Stop()
        Dim msg As String

        ' Or evaluates both flags. If either flag is set, the drop is refused before any grid or
        ' model is touched.
        If tMainForm.isSavedPageindex Or tMainForm.inBrowseButton Then
            msg = "Cannot drag & drop from a File Open dialog."
            Dim default1 As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(msg, MsgBoxStyle.OkOnly, default1)
            Exit Sub
        End If

        ' Every branch checks droppedRow against the length of its own list. These lists are
        ' numbered from 1, the same numbering as the grid rows, so grid row n maps to list entry
        ' n.
        Select Case tKMGT
            'DB 1/27/2006 NOTE: TO FIX PROBLEM WHERE REF FILE GRID MESSES UP, LOOK AT
            '471-503 of flxRefFileGrid.vb.  It seems the messed up refs are entries in the grid with EMPTY reference lists
            '(or empty quasi reference lists).
            Case KMGridType.KMRefFileGrid
                ' The current reference-file list is rebuilt before its length and entries are
                ' read, so the range check and the duplicate scan both see the up-to-date list.
                frmPKMMain.setCurrentRefFileList()

                Dim row As Integer
                ' A drop on row zero or above the first data row does not change any reference. It
                ' only redisplays the data and returns focus to the tree view.
                If droppedRow <= 0 Then
                    DisplayPKMData()
                    frmPKMMain.CurrentTreeDV.Focus()
                    Exit Sub
                End If

                ' numRows is also the upper bound of the highlight loop further down. A drop past
                ' the last entry exits silently.
                Dim numRows As Integer = frmPKMMain.CurrentRefFileList.Length()
                If droppedRow < 1 Or droppedRow > numRows Then
                    Exit Sub
                End If

                Dim locationCriterion As ElbeVik.KMReferenceFile

                ' The entry at droppedRow is the one whose path is replaced further down; its
                ' current values are first written back into the row.
                locationCriterion = frmPKMMain.CurrentRefFileList(droppedRow)

                'Get the name from the reference's path
                Dim bareName As String = GUIModules.getFileName(locationCriterion.Path)

                ' The row's four columns are rewritten from the stored entry: alias, bare file
                ' name, notes and full path. If a check below rejects the drop, the row still
                ' shows the stored values.
                frmRefFile.flexgrid.setdata(droppedRow, 1, locationCriterion.FileAlias)
                frmRefFile.flexgrid.setdata(droppedRow, 2, bareName)
                frmRefFile.flexgrid.setdata(droppedRow, 3, locationCriterion.Notes)
                frmRefFile.flexgrid.setdata(droppedRow, 4, locationCriterion.Path)

                ' A dropped path containing a tilde is taken to be a dragged icon rather than link
                ' text, and it is rejected with a message. This happens before any model change,
                ' so rejecting it leaves the list as it was.
                If filepathFromExplorer.IndexOf("~") > -1 Then
                    ' Setting TopMost to True and then back to False raises the main window above
                    ' other applications' windows, so the message box that follows is not hidden
                    ' behind them.
                    tMainForm.TopMost = True
                    tMainForm.TopMost = False
                    tMainForm.Focus()
                    ' When the form view exists and is not docked, its externalFormCounter is
                    ' reset to zero before the prompt. Every message box in this handler is
                    ' preceded by this step.
                    If Not frmPKMMain.formView Is Nothing Then
                        If Not frmPKMMain.formView.isDocked Then
                            frmPKMMain.formView.externalFormCounter = 0
                        End If
                    End If
                    ' frmTopOff and frmTopOn bracket each prompt. Every exit path after frmTopOff
                    ' calls frmTopOn, so any change to these prompts must keep the two calls
                    ' paired.
                    tMainForm.frmTopOff()
                    Dim msg2 As String
                    msg2 = "It appears that you tried to drag an icon. Please drag the link text instead."
                    Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                    MsgBox(msg2, MsgBoxStyle.OkOnly, default2)
                    tMainForm.DCtabDragFlag = False
                    tMainForm.frmTopOn()
                    Exit Sub
                End If
                Dim strcheck As String
                ' Column 4 of this control's grid holds the row's current path. The user is asked
                ' to confirm only when that cell is non-empty and differs from the dropped path,
                ' ignoring case. For example, "C:\Docs\a.txt" against a drop of "c:\docs\A.TXT"
                ' gives no prompt.
                strcheck = Me.flexGrid.GetData(droppedRow, 4)
                If Not strcheck Is Nothing Then
                    If strcheck <> "" And Not (filepathFromExplorer.ToUpper = strcheck.ToUpper) Then
                        Dim msg2 As String
                        msg2 = "Do you want to replace existing reference?"
                        Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                        tMainForm.TopMost = True
                        tMainForm.TopMost = False
                        tMainForm.Focus()
                        If Not frmPKMMain.formView Is Nothing Then
                            If Not frmPKMMain.formView.isDocked Then
                                frmPKMMain.formView.externalFormCounter = 0
                            End If
                        End If
                        tMainForm.frmTopOff()
                        ' Answering No ends the drop with the stored path kept. DCtabDragFlag is
                        ' cleared on this path.
                        If MsgBox(msg2, MsgBoxStyle.YesNo, default2) = MsgBoxResult.No Then
                            tMainForm.frmTopOn()
                            tMainForm.DCtabDragFlag = False
                            Exit Sub
                        Else
                            tMainForm.frmTopOn()
                        End If
                    End If
                End If
                Dim bDupReferenceExists As Boolean = False
                Dim counter As Integer = 0
                ' counter is the 1-based position of refFile. The entry at the dropped row
                ' is skipped so that the row being replaced is not reported as its own duplicate.
                ' For example, with paths A, B, A and dropped row 3, dropping "a" still matches
                ' entry 1.
                For Each refFile As ElbeVik.KMReferenceFile In frmPKMMain.CurrentRefFileList
                    counter = counter + 1
                    ' Paths are compared in upper case, so entries that differ only in letter case
                    ' count as duplicates. The loop does not stop at the first match, and the flag
                    ' only ever goes from False to True.
                    If (refFile.Path.ToUpper = filepathFromExplorer.ToUpper) And (counter <> droppedRow) Then
                        bDupReferenceExists = True
                    End If
                Next
                ' Answering No to the duplicate prompt also clears inBrowseButton, unlike the
                ' other refusal paths in this branch.
                If bDupReferenceExists Then
                    Dim msg4 As String
                    msg4 = "This reference already exists. " & Chr(13) & Chr(10) & "Do you want to add a duplicate reference?"
                    Dim default4 As String = TextCust.GetMessageText("MessageHeader")
                    tMainForm.TopMost = True
                    tMainForm.TopMost = False
                    tMainForm.Focus()
                    If Not frmPKMMain.formView Is Nothing Then
                        If Not frmPKMMain.formView.isDocked Then
                            frmPKMMain.formView.externalFormCounter = 0
                        End If
                    End If
                    tMainForm.frmTopOff()
                    If MsgBox(msg4, MsgBoxStyle.YesNo, default4) = MsgBoxResult.No Then
                        tMainForm.DCtabDragFlag = False
                        tMainForm.inBrowseButton = False
                        tMainForm.frmTopOn()
                        Exit Sub
                    Else
                        tMainForm.frmTopOn()
                    End If
                End If

                'Need to change if dragging from explorer....
                filepathFromExplorer = frmPKMMain.translateDriveLetter(filepathFromExplorer)
                ' By this point filepathFromExplorer holds the drive-translated path, and that
                ' translated form is what gets stored and shown. The entry's ipLink is set to "-1"
                ' in the same step that its path is replaced.
                frmPKMMain.CurrentRefFileList(droppedRow).ipLink = "-1"
                locationCriterion.Path = filepathFromExplorer

                ' Only the path column and the file-name column are rewritten from the new path.
                ' AutoSizeRow then refits the row height, because the longer path may wrap.
                Me.flexGrid.SetData(droppedRow, 4, filepathFromExplorer, True)
                Me.flexGrid.SetData(droppedRow, 2, GUIModules.getFileName(filepathFromExplorer), True)
                Me.flexGrid.AutoSizeRow(droppedRow)

                ' hdCommand gets a new instance before HighlightRefFile is called for every row
                ' from 1 to numRows. This way every row's highlighting is recomputed after the
                ' change, not only the dropped row.
                hdCommand = New HighlightDisplayCommand()

                For row = 1 To numRows
                    HighlightRefFile(row)
                Next

                frmRefFile.refresh()
                ' The form is refreshed and the document marked modified only on this success
                ' path. Every earlier exit leaves the modified state unchanged.
                tMainForm.MarkModified()
            Case KMGridType.KMAttGrid
                ' The row is checked against the current entity's attribute list, which is
                ' numbered from 1 like the grid.
                If droppedRow < 1 Or droppedRow > (frmPKMMain.CurrentEntity.AttributeList.Length()) Then
                    Exit Sub
                End If

                Dim locationCriterion As ElbeVik.KMEntAttribute
                locationCriterion = frmPKMMain.CurrentEntity.AttributeList(droppedRow)
                If locationCriterion Is Nothing Then Exit Sub

                Dim targetvalue As String
                Dim value As Double
                ' The stored value is shown with "N" formatting only when it both parses as a
                ' Double and contains a decimal point. For example, "1234.5" shows as "1,234.50"
                ' under an en-US culture, while "1234" and "abc" are shown unchanged. A failed
                ' parse is caught and falls back to the raw text.
                Try
                    value = CDbl(locationCriterion.Value)
                    If locationCriterion.Value.IndexOf(".") >= 0 Then
                        targetvalue = value.ToString("N")
                    Else
                        targetvalue = locationCriterion.Value
                    End If
                Catch ex As Exception
                    targetvalue = locationCriterion.Value
                End Try

                Dim targetdesc As String = locationCriterion.Description

                ' Name, formatted value and description are written back into the row before the
                ' tilde check, so the row is refreshed even when the drop is then rejected.
                frmAtt.flexgrid.setdata(droppedRow, 1, locationCriterion.Name)
                frmAtt.flexgrid.setdata(droppedRow, 2, targetvalue)
                frmAtt.flexgrid.setdata(droppedRow, 3, targetdesc)

                frmAtt.flexgrid.refresh()

                If filepathFromExplorer.IndexOf("~") > -1 Then
                    tMainForm.TopMost = True
                    tMainForm.TopMost = False
                    tMainForm.Focus()
                    If Not frmPKMMain.formView Is Nothing Then
                        If Not frmPKMMain.formView.isDocked Then
                            frmPKMMain.formView.externalFormCounter = 0
                        End If
                    End If
                    tMainForm.frmTopOff()
                    Dim msg2 As String
                    msg2 = "It appears that you tried to drag an icon. Please drag the link text instead."
                    Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                    MsgBox(msg2, MsgBoxStyle.OkOnly, default2)
                    tMainForm.DCtabDragFlag = False
                    tMainForm.frmTopOn()
                    Exit Sub
                End If

                ' This restores the grid selection. With no current attribute, the dropped row is
                ' selected at column 0. Otherwise the current attribute's 1-based position is
                ' found by UID and selected at column 1. If no UID matches, the selection is left
                ' as it is.
                If CurrentAttribute Is Nothing Then
                    frmAtt.flexgrid.Select(droppedRow, 0)
                Else
                    Dim attCount As Integer = 0
                    For Each locat As ElbeVik.KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                        attCount = attCount + 1
                        If locat.UID = CurrentAttribute.UID Then
                            frmAtt.flexgrid.Select(attCount, 1)
                            Exit For
                        End If
                    Next
                End If

                Dim bReferenceExists As Boolean = False
                ' Unlike the reference-file grid, no entry is skipped here. Any existing reference
                ' on the attribute whose path matches the dropped path, ignoring case, triggers
                ' the duplicate prompt.
                For Each locat As ElbeVik.KMReferenceFile In locationCriterion.ReferenceFileList
                    If locat.Path.ToUpper = filepathFromExplorer.ToUpper Then
                        bReferenceExists = True
                    End If
                Next
                If bReferenceExists Then
                    Dim msg4 As String
                    msg4 = "This reference already exists for attribute " & locationCriterion.Name & Chr(13) & Chr(10) & "Do you want to add a duplicate reference?"
                    Dim default4 As String = TextCust.GetMessageText("MessageHeader")
                    tMainForm.TopMost = True
                    tMainForm.TopMost = False
                    tMainForm.Focus()
                    If Not frmPKMMain.formView Is Nothing Then
                        If Not frmPKMMain.formView.isDocked Then
                            frmPKMMain.formView.externalFormCounter = 0
                        End If
                    End If
                    tMainForm.frmTopOff()
                    If MsgBox(msg4, MsgBoxStyle.YesNo, default4) = MsgBoxResult.No Then
                        tMainForm.frmTopOn()
                        tMainForm.DCtabDragFlag = False
                        Exit Sub
                    Else
                        tMainForm.frmTopOn()
                    End If
                End If

                ' A blank reference is appended, and the entry at index Length, the last one under
                ' the list's 1-based numbering, is then read back as the new entry so its path can
                ' be set. The stored path is the drive-translated form, not the raw dropped text.
                locationCriterion.AppendReferenceFile("", Nothing, "")

                'Need to change if dragging from explorer....
                Dim newReference As ElbeVik.KMReferenceFile = locationCriterion.ReferenceFileList(locationCriterion.ReferenceFileList.Length())
                newReference.Path = frmPKMMain.translateDriveLetter(filepathFromExplorer)

                ' The reference-file form is updated only if it exists and the attribute dropped
                ' on is the current attribute. Otherwise that form is showing another item's
                ' references, and this change does not affect it.
                If Not (frmPKMMain.frmRefFile Is Nothing) Then
                    If Not CurrentAttribute Is Nothing Then
                        If locationCriterion.UID = CurrentAttribute.UID Then
                            frmPKMMain.frmRefFile.updateAttributeRefFilePaths()
                        End If
                    End If
                End If
                tMainForm.MarkModified()

            ' In this branch the tilde check runs before the row is rewritten. A rejected icon
            ' drag therefore leaves the derivation grid row untouched.
            Case KMGridType.KMDerivationGrid

                If Not CurrentDerivation Is Nothing Then
                    If droppedRow < 1 Or droppedRow > CurrentDerivation.ExpressionList.Length() Then
                        Exit Sub
                    End If

                    If filepathFromExplorer.IndexOf("~") > -1 Then
                        tMainForm.TopMost = True
                        tMainForm.TopMost = False
                        tMainForm.Focus()
                        If Not frmPKMMain.formView Is Nothing Then
                            If Not frmPKMMain.formView.isDocked Then
                                frmPKMMain.formView.externalFormCounter = 0
                            End If
                        End If
                        tMainForm.frmTopOff()
                        Dim msg2 As String
                        msg2 = "It appears that you tried to drag an icon. Please drag the link text instead."
                        Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                        MsgBox(msg2, MsgBoxStyle.OkOnly, default2)
                        tMainForm.DCtabDragFlag = False
                        tMainForm.frmTopOn()
                        Exit Sub
                    End If

                    Dim locationCriterion As ElbeVik.KMDExp
                    locationCriterion = CurrentDerivation.ExpressionList(droppedRow)
                    If Not (locationCriterion Is Nothing) Then

                        ' Only the expression text in column 1 is rewritten. The selection is then
                        ' restored the same way as in the attribute grid: column 0 of the dropped
                        ' row when there is no current expression, otherwise the current
                        ' expression's position found by UID.
                        frmDerivation.flexgrid.setdata(droppedRow, 1, locationCriterion.DExpression)
                        If (CurrentDExpression Is Nothing) Then
                            frmDerivation.flexgrid.Select(droppedRow, 0)
                        Else
                            Dim attCount As Integer = 0
                            For Each exp As ElbeVik.KMDExp In CurrentDerivation.ExpressionList
                                attCount = attCount + 1
                                If exp.UID = CurrentDExpression.uid Then
                                    frmDerivation.flexgrid.Select(attCount, 1)
                                    Exit For
                                End If
                            Next
                        End If

                        Dim bReferenceExists As Boolean = False
                        For Each locat As ElbeVik.KMReferenceFile In locationCriterion.ReferenceFileList
                            If locat.Path.ToUpper = filepathFromExplorer.ToUpper Then
                                bReferenceExists = True
                            End If
                        Next
                        If bReferenceExists Then
                            Dim msg4 As String
                            ' The message names the expression by its row number, because
                            ' expressions are not shown by name here. For example, a drop on row 3
                            ' mentions expression #3.
                            msg4 = "This reference already exists for Derivation" & " expression #" & CStr(droppedRow) & Chr(13) & Chr(10) & "Do you want to add a duplicate reference?"
                            Dim default4 As String = TextCust.GetMessageText("MessageHeader")
                            tMainForm.TopMost = True
                            tMainForm.TopMost = False
                            tMainForm.Focus()
                            If Not frmPKMMain.formView Is Nothing Then
                                If Not frmPKMMain.formView.isDocked Then
                                    frmPKMMain.formView.externalFormCounter = 0
                                End If
                            End If
                            tMainForm.frmTopOff()
                            If MsgBox(msg4, MsgBoxStyle.YesNo, default4) = MsgBoxResult.No Then
                                tMainForm.frmTopOn()
                                tMainForm.DCtabDragFlag = False
                                Exit Sub
                            Else
                                tMainForm.frmTopOn()
                            End If
                        End If

                        ' DCtabDragFlag is cleared on the success path before the new reference is
                        ' appended. The rest of the append follows the attribute branch: add a
                        ' blank entry, then set the path on the last entry.
                        tMainForm.DCtabDragFlag = False
                        locationCriterion.AppendReferenceFile("", Nothing, "")

                        Dim newReference As ElbeVik.KMReferenceFile = locationCriterion.ReferenceFileList(locationCriterion.ReferenceFileList.Length())
                        newReference.Path = frmPKMMain.translateDriveLetter(filepathFromExplorer)

                        If Not (frmPKMMain.frmRefFile Is Nothing) Then
                            If Not (CurrentDExpression Is Nothing) Then
                                If locationCriterion.UID = CurrentDExpression.UID Then
                                    frmPKMMain.frmRefFile.updateDerivationRefFilePaths()
                                End If
                            End If
                        End If
                    End If
                End If
                ' MarkModified is reached whenever no earlier Exit Sub was taken.
                tMainForm.MarkModified()
            Case KMGridType.KMGlobalGrid
                If droppedRow < 1 Or droppedRow > CurrentPKM.GlobalReferenceList.Length() Then
                    Exit Sub
                End If

                Dim list As ElbeVik.KMReferenceList = CurrentPKM.GlobalReferenceList
                Dim locationCriterion As ElbeVik.KMReference
                locationCriterion = list(droppedRow)
                If Not (locationCriterion Is Nothing) Then
                    ' Only references whose UID starts with "G" are handled as global variables.
                    ' The local-variable branch handles exactly the opposite set, so a reference
                    ' is processed by only one of the two.
                    If locationCriterion.UID.StartsWith("G") Then
                        Dim currentGlobal As KMGlobalVar = New KMGlobalVar(locationCriterion, tMainForm)

                        Dim sourceAttributeName As String
                        ' The source attribute name comes from the direct source attribute when
                        ' there is one. Otherwise it comes from the KMGlobalVar wrapper.
                        If Not locationCriterion.DirectSourceAttribute Is Nothing Then
                            sourceAttributeName = locationCriterion.DirectSourceAttribute.Name
                        Else
                            sourceAttributeName = currentGlobal.SourceAttributeName
                        End If

                        ' Columns are name, source attribute, path, value and description. With no
                        ' direct source attribute, the embedded value is shown and the source and
                        ' path columns are blank. A Pathname of ".\" keeps the path column blank
                        ' but shows the source attribute and its value. Any other Pathname is
                        ' shown in full.
                        If locationCriterion.DirectSourceAttribute Is Nothing Then
                            frmGlobal.flexgrid.setdata(droppedRow, 1, currentGlobal.name)
                            frmGlobal.flexgrid.setdata(droppedRow, 2, "")
                            frmGlobal.flexgrid.setdata(droppedRow, 3, "")
                            frmGlobal.flexgrid.setdata(droppedRow, 4, locationCriterion.EmbeddedValue)
                            frmGlobal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))
                        ElseIf currentGlobal.Pathname = ".\" Then
                            frmGlobal.flexgrid.setdata(droppedRow, 1, currentGlobal.name)
                            frmGlobal.flexgrid.setdata(droppedRow, 2, sourceAttributeName)
                            frmGlobal.flexgrid.setdata(droppedRow, 3, "")
                            frmGlobal.flexgrid.setdata(droppedRow, 4, locationCriterion.DirectSourceAttribute.Value)
                            frmGlobal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))
                        Else
                            frmGlobal.flexgrid.setdata(droppedRow, 1, currentGlobal.name)
                            frmGlobal.flexgrid.setdata(droppedRow, 2, sourceAttributeName)
                            frmGlobal.flexgrid.setdata(droppedRow, 3, currentGlobal.Pathname)
                            frmGlobal.flexgrid.setdata(droppedRow, 4, locationCriterion.DirectSourceAttribute.Value)
                            frmGlobal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))
                        End If

                        ' This restores the selection by matching CurrentVariable's UID against
                        ' the global reference list, counting from 1, as in the other grids.
                        If CurrentVariable Is Nothing Then
                            frmGlobal.flexgrid.Select(droppedRow, 0)
                        Else
                            Dim attCount As Integer = 0
                            For Each exp As ElbeVik.KMReference In CurrentPKM.GlobalReferenceList
                                attCount = attCount + 1
                                If exp.UID = CurrentVariable.uid Then
                                    frmGlobal.flexgrid.Select(attCount, 1)
                                    Exit For
                                End If
                            Next
                        End If

                        If filepathFromExplorer.IndexOf("~") > -1 Then
                            tMainForm.TopMost = True
                            tMainForm.TopMost = False
                            tMainForm.Focus()
                            If Not frmPKMMain.formView Is Nothing Then
                                If Not frmPKMMain.formView.isDocked Then
                                    frmPKMMain.formView.externalFormCounter = 0
                                End If
                            End If
                            tMainForm.frmTopOff()
                            Dim msg2 As String
                            msg2 = "It appears that you tried to drag an icon. Please drag the link text instead."
                            Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                            MsgBox(msg2, MsgBoxStyle.OkOnly, default2)
                            tMainForm.DCtabDragFlag = False
                            tMainForm.frmTopOn()
                            Exit Sub
                        End If

                        Dim bReferenceExists As Boolean = False
                        ' For variables, the duplicate check and the append both act on the
                        ' reference's embedded attribute, not on the reference itself.
                        For Each locat As ElbeVik.KMReferenceFile In locationCriterion.EmbAttribute.ReferenceFileList
                            If locat.Path.ToUpper = filepathFromExplorer.ToUpper Then
                                bReferenceExists = True
                            End If
                        Next
                        If bReferenceExists Then
                            tMainForm.TopMost = True
                            tMainForm.TopMost = False
                            tMainForm.Focus()
                            If Not frmPKMMain.formView Is Nothing Then
                                If Not frmPKMMain.formView.isDocked Then
                                    frmPKMMain.formView.externalFormCounter = 0
                                End If
                            End If
                            ' Here frmTopOff runs before the duplicate message is built, but it is
                            ' still paired with frmTopOn on both answers.
                            tMainForm.frmTopOff()
                            Dim msg8 As String
                            msg8 = "This reference already exists for global variable " & locationCriterion.name & Chr(13) & Chr(10) & "Do you want to add a duplicate reference?"
                            Dim default8 As String = TextCust.GetMessageText("MessageHeader")
                            If MsgBox(msg8, MsgBoxStyle.YesNo, default8) = MsgBoxResult.No Then
                                tMainForm.frmTopOn()
                                tMainForm.DCtabDragFlag = False
                                Exit Sub
                            Else
                                tMainForm.frmTopOn()
                            End If
                        End If

                        tMainForm.DCtabDragFlag = False
                        locationCriterion.EmbAttribute.AppendReferenceFile("", Nothing, "")

                        Dim newReference As ElbeVik.KMReferenceFile = locationCriterion.EmbAttribute.ReferenceFileList(locationCriterion.EmbAttribute.ReferenceFileList.Length())
                        ' The path is stored in drive-translated form. The reference-file form is
                        ' refreshed only when this variable is the current variable.
                        newReference.Path = frmPKMMain.translateDriveLetter(filepathFromExplorer)
                        If Not (frmPKMMain.frmRefFile Is Nothing) Then
                            If Not (CurrentVariable Is Nothing) Then
                                If locationCriterion.UID = CurrentVariable.uid Then
                                    frmPKMMain.frmRefFile.updateVariableRefFilePaths()
                                End If
                            End If
                        End If
                    End If
                End If
                tMainForm.MarkModified()
            Case KMGridType.KMLocalGrid
                ' Local variables belong to the current attribute, so without one the branch does
                ' nothing except mark the document modified.
                If Not CurrentAttribute Is Nothing Then
                    If droppedRow < 1 Or droppedRow > CurrentAttribute.LocalReferenceList.Length() Then
                        Exit Sub
                    End If

                    Dim list As ElbeVik.KMReferenceList = CurrentAttribute.LocalReferenceList
                    Dim locationCriterion As ElbeVik.KMReference
                    locationCriterion = list(droppedRow)
                    If Not (locationCriterion Is Nothing) Then
                        ' Only references whose UID does not start with "G" are handled here, the
                        ' complement of the test in the global branch.
                        If Not locationCriterion.UID.StartsWith("G") Then
                            Dim currentLocal As KMLocalVar = New KMLocalVar(locationCriterion, tMainForm)
                            Dim sourceAttributeName As String
                            If Not locationCriterion.DirectSourceAttribute Is Nothing Then
                                sourceAttributeName = locationCriterion.DirectSourceAttribute.Name
                            Else
                                sourceAttributeName = currentLocal.SourceAttributeName
                            End If

                            ' The three display cases match the global branch: embedded value when
                            ' there is no direct source, a blank path for ".\", and otherwise the
                            ' full Pathname. All of them go to the local-variable grid.
                            If locationCriterion.DirectSourceAttribute Is Nothing Then
                                frmLocal.flexgrid.setdata(droppedRow, 1, currentLocal.name)
                                frmLocal.flexgrid.setdata(droppedRow, 2, "")
                                frmLocal.flexgrid.setdata(droppedRow, 3, "")
                                frmLocal.flexgrid.setdata(droppedRow, 4, locationCriterion.EmbeddedValue)
                                frmLocal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))

                            ElseIf currentLocal.Pathname = ".\" Then
                                frmLocal.flexgrid.setdata(droppedRow, 1, currentLocal.name)
                                frmLocal.flexgrid.setdata(droppedRow, 2, sourceAttributeName)
                                frmLocal.flexgrid.setdata(droppedRow, 3, "")
                                frmLocal.flexgrid.setdata(droppedRow, 4, locationCriterion.DirectSourceAttribute.Value)
                                frmLocal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))
                            Else
                                frmLocal.flexgrid.setdata(droppedRow, 1, currentLocal.name)
                                frmLocal.flexgrid.setdata(droppedRow, 2, sourceAttributeName)
                                frmLocal.flexgrid.setdata(droppedRow, 3, currentLocal.Pathname)
                                frmLocal.flexgrid.setdata(droppedRow, 4, locationCriterion.DirectSourceAttribute.Value)
                                frmLocal.flexgrid.setdata(droppedRow, 5, getDescription(locationCriterion.EmbeddedDescription))
                            End If

                            If CurrentVariable Is Nothing Then
                                frmLocal.flexgrid.Select(droppedRow, 0)
                            Else
                                Dim attCount As Integer = 0
                                For Each exp As ElbeVik.KMReference In CurrentAttribute.LocalReferenceList
                                    attCount = attCount + 1
                                    If exp.UID = CurrentVariable.uid Then
                                        frmLocal.flexgrid.Select(attCount, 1)
                                        Exit For
                                    End If
                                Next
                            End If

                            If filepathFromExplorer.IndexOf("~") > -1 Then
                                tMainForm.TopMost = True
                                tMainForm.TopMost = False
                                tMainForm.Focus()
                                If Not frmPKMMain.formView Is Nothing Then
                                    If Not frmPKMMain.formView.isDocked Then
                                        frmPKMMain.formView.externalFormCounter = 0
                                    End If
                                End If
                                tMainForm.frmTopOff()
                                Dim msg2 As String
                                msg2 = "It appears that you tried to drag an icon. Please drag the link text instead."
                                Dim default2 As String = TextCust.GetMessageText("MessageHeader")
                                MsgBox(msg2, MsgBoxStyle.OkOnly, default2)
                                tMainForm.DCtabDragFlag = False
                                tMainForm.frmTopOn()
                                Exit Sub
                            End If

                            ' Any existing path on the embedded attribute that matches the dropped
                            ' path, ignoring case, triggers the prompt. Answering Yes appends a
                            ' second reference with the same path.
                            Dim bDupReferenceExists As Boolean = False
                            'OK, let check the local reference and see if we are duplicating
                            For Each refFile As ElbeVik.KMReferenceFile In locationCriterion.EmbAttribute.ReferenceFileList
                                If refFile.Path.ToUpper = filepathFromExplorer.ToUpper Then
                                    bDupReferenceExists = True
                                End If
                            Next
                            If bDupReferenceExists Then
                                tMainForm.TopMost = True
                                tMainForm.TopMost = False
                                tMainForm.Focus()
                                If Not frmPKMMain.formView Is Nothing Then
                                    If Not frmPKMMain.formView.isDocked Then
                                        frmPKMMain.formView.externalFormCounter = 0
                                    End If
                                End If
                                tMainForm.frmTopOff()
                                Dim msg8 As String
                                msg8 = "This reference already exists for local variable " & locationCriterion.name & Chr(13) & Chr(10) & "Do you want to add a duplicate reference?"
                                Dim default8 As String = TextCust.GetMessageText("MessageHeader")
                                If MsgBox(msg8, MsgBoxStyle.YesNo, default8) = MsgBoxResult.No Then
                                    tMainForm.frmTopOn()
                                    tMainForm.DCtabDragFlag = False
                                    Exit Sub
                                Else
                                    tMainForm.frmTopOn()
                                End If
                            End If
                            tMainForm.DCtabDragFlag = False

                            ' The append follows the same pattern as the other branches: a blank
                            ' entry is added and the last entry is given the translated path.
                            ' updateVariableRefFilePaths is then called only when this local is
                            ' the current variable.
                            locationCriterion.EmbAttribute.AppendReferenceFile("", Nothing, "")

                            Dim newReference As ElbeVik.KMReferenceFile = locationCriterion.EmbAttribute.ReferenceFileList(locationCriterion.EmbAttribute.ReferenceFileList.Length())
                            newReference.Path = frmPKMMain.translateDriveLetter(filepathFromExplorer)
                            If Not (frmPKMMain.frmRefFile Is Nothing) Then
                                If Not (CurrentVariable Is Nothing) Then
                                    If locationCriterion.UID = CurrentVariable.uid Then
                                        frmPKMMain.frmRefFile.updateVariableRefFilePaths()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                tMainForm.MarkModified()
        End Select
    End Sub

End Class

' Handles actions on the grid panel's text box and its browse buttons. Double-clicking a braced
' name in the cell text looks it up. A single-braced {name} is matched against global references,
' and a double-braced {{name}} against the current attribute's local references. promptForVariable
' lets the user pick an existing variable or create a new one. The file browse button sends the
' chosen path through ProcessSelectedFile, which checks CurrentRefFileList for duplicates before
' writing the path and file name into the current grid row. Modal dialogs and message boxes are
' bracketed by tMainForm.frmTopOff before and frmTopOn after.
Imports ElbeVik
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports System.Threading

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Finds the braced span that overlaps the double-clicked selection and opens the matching
    ''' reference dialog, or shows a not-found message. EFound records whether any reference
    ''' matched.
    ''' </summary>
    Private Sub textBox_doubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles currentGridTextBox.DoubleClick
        Dim i As Integer
        Dim EFound, GFound As Boolean
        Dim j, iStart, iEnd As Integer
        Dim findtext As String = currentGridTextBox.SelectedText
        iEnd = findtext.Length
        EFound = False
        Dim Searchtext As String = currentGridTextBox.Text
        Dim ScanLen As Integer = Searchtext.Length
        ' The selection start and length are positions in Searchtext, so they can be compared with
        ' brace positions.
        iStart = currentGridTextBox.SelectionStart
        If findtext Is Nothing Then
            Exit Sub
        End If
        Dim LFound As Boolean = False
        GFound = False
        ' First pass looks for double braces. For each "{{" at i, the first "}}" after it closes
        ' the span. If the selection overlaps i..j, the span is taken; otherwise the inner scan
        ' stops and the next opening is tried. Example: in "a {{x}} b" with "x" selected (start 4,
        ' length 1), i=2 and j=5, and 4+1>=2 and 4<=5 hold. The result is Substring(2,4), which is
        ' "{{x}"; the braces are stripped later anyway.
        For i = 0 To (ScanLen - 3)
            If Searchtext.Substring(i).StartsWith("{{") Then
                For j = (i + 2) To (ScanLen - 2)
                    If Searchtext.Substring(j).StartsWith("}}") Then
                        If (iStart + findtext.Length >= i) And (iStart <= j) Then
                            ' LFound stops a later overlapping span from replacing the first one
                            ' found.
                            If Not LFound Then
                                findtext = Searchtext.Substring(i, j - i + 1)
                                LFound = True
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        ' The single-brace pass runs only when no double-brace span matched. Without that order,
        ' the inner "{x}}" of a double-braced span would also qualify here.
        If Not LFound Then
            For i = 0 To (ScanLen - 3)
                If Searchtext.Substring(i).StartsWith("{") And Not Searchtext.Substring(i).StartsWith("{{") Then
                    For j = (i + 1) To (ScanLen - 1)
                        If Searchtext.Substring(j).StartsWith("}") Then
                            If (iStart + findtext.Length >= i) And (iStart <= j) Then
                                If Not GFound Then
                                    findtext = Searchtext.Substring(i, j - i + 1)
                                    GFound = True
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next
        End If
        If Not (LFound Or GFound) Then
            Exit Sub
        End If

        ' Removes every brace and surrounding space, so "{{x}" and "{x}" both become the bare name
        ' used in the lookups.
        Dim fStripped As String = findtext.Replace("{", "")
        fStripped = fStripped.Replace("}", "")
        fStripped = fStripped.Trim
        ' A single-braced name is looked up in the global list, case-insensitively. Every matching
        ' entry opens its own dialog, with False marking it as global.
        If GFound Then
            Dim tKMReference As KMReference
            For Each tKMReference In CurrentPKM.GlobalReferenceList
                If tKMReference.name.ToUpper = fStripped.ToUpper Then
                    OpenReferenceFormDialog(tKMReference, False)
                    EFound = True
                End If
            Next
            If Not EFound Then
                tMainForm.frmTopOff()
                Dim msg1 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.1a")
                Dim msg2 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.1b")
                Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg1 & findtext & msg2, MsgBoxStyle.Exclamation, msgtitle)
                tMainForm.frmTopOn()
                Return
            End If
        Else
            ' For a double-braced name, a match against an attribute name in CurrentAttList wins.
            ' It only shows a message and returns; no reference dialog opens.
            Dim tKMAttribute As KMEntAttribute
            For Each tKMAttribute In CurrentAttList
                If tKMAttribute.Name.ToUpper = fStripped.ToUpper Then
                    tMainForm.frmTopOff()
                    Dim msg1 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.2a")
                    Dim msg2 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.2b")
                    Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
                    MsgBox(msg1 & findtext & msg2, MsgBoxStyle.Exclamation, msgtitle)
                    tMainForm.frmTopOn()
                    Return
                End If
            Next
            ' With no current attribute there are no local references to search, so the not-found
            ' message below is shown.
            If Not (CurrentAttribute Is Nothing) Then
                Dim tKMReference As KMReference
                For Each tKMReference In CurrentAttribute.LocalReferenceList
                    If tKMReference.name.ToUpper = fStripped.ToUpper Then
                        OpenReferenceFormDialog(tKMReference, True)
                        EFound = True
                    End If
                Next
            End If
            If Not EFound Then
                tMainForm.frmTopOff()
                Dim msg1 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.3a")
                Dim msg2 As String = TextCust.GetMessageText("pnlGrid.textBox_doubleClick.1b")
                Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg1 & findtext & msg2, MsgBoxStyle.Exclamation, msgtitle)
                tMainForm.frmTopOn()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the variable chooser owned by the text box and remembers where the user left it. The
    ''' return value is True on the local path (including cancel and the no-attribute case) and
    ''' False on the global path, so callers can tell which kind was chosen.
    ''' </summary>
    Public Function promptForVariable(ByRef dv As FindVars) As Boolean
        tMainForm.frmTopOff()
        dv.ShowDialog(Me.currentGridTextBox)
        tMainForm.frmTopOn()
        ' Saves the dialog position as "X,Y" in the user properties and persists it at once.
        frmPKMMain.userProp.frmFindVariables = dv.Location.X.ToString & "," & dv.Location.Y.ToString
        tMainForm.saveUserProperties()
        ' An empty selection means nothing was chosen; True is returned with no changes.
        If dv.selectedVar = "" Then
            Return True
        End If
        If dv.isLocal Then
            If frmPKMMain.CurrentAttribute Is Nothing Then
                tMainForm.frmTopOff()
                Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
                Dim msg As String = TextCust.GetMessageText("pnlGrid.textBox_CharacterEntered.1")
                MsgBox(msg, MsgBoxStyle.Exclamation, msgtitle)
                tMainForm.frmTopOn()
                Return True
            End If
            ' A name counts as new unless it starts with "undefined" or matches,
            ' case-insensitively, an attribute of the current entity or a local reference of the
            ' current attribute. The result stays on dv.isnewname for the caller.
            dv.isnewname = True
            If dv.selectedVar.StartsWith("undefined") Then
                dv.isnewname = False
            Else
                For Each tAttrib As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                    If tAttrib.Name.ToUpper = dv.selectedVar.ToUpper Then
                        dv.isnewname = False
                        Exit For
                    End If
                Next
            End If
            If dv.isnewname Then
                If Not (frmPKMMain.CurrentAttribute Is Nothing) Then
                    For Each tKMReference As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                        If tKMReference.name.ToUpper = dv.selectedVar.ToUpper Then
                            dv.isnewname = False
                            Exit For
                        End If
                    Next
                End If
            End If
            If dv.isnewname Then
                ' A single space is treated as no name, so nothing is created.
                If dv.selectedVar = " " Then Return True
                Dim newGuid As Guid = Guid.NewGuid
                ' A local name is "L" plus the chosen name plus a new GUID string. For example,
                ' "rate" becomes "Lrate" followed by the 36-character hyphenated GUID, so repeated
                ' names stay distinct.
                Dim lname As String = "L" & dv.selectedVar & newGuid.ToString
                frmPKMMain.CurrentAttribute.AppendLocalReference(lname, "", False, Nothing)
            End If
            Return True
        Else
            ' Globals follow the same novelty test against the global reference list. They are
            ' created as "G" plus the name, with no GUID appended.
            Dim isnewname As Boolean = True
            If dv.selectedVar.StartsWith("undefined") Then
                isnewname = False
            Else
                For Each tKMReference As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
                    If tKMReference.name.ToUpper = dv.selectedVar.ToUpper Then
                        isnewname = False
                        Exit For
                    End If
                Next
            End If
            If isnewname Then
                If dv.selectedVar = " " Then Return False
                Dim gname As String = "G" & dv.selectedVar
                frmPKMMain.CurrentPKM.AppendGlobalReference(gname, "", False, Nothing)
            End If
            Return False
        End If
    End Function

    Private Sub btnBrowseFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseFile.Click
        ' Browsing applies only to the reference-file grid; any other grid type just sets
        ' isCanceledFileOpen.
        If Me.tKMGT = KMGridType.KMRefFileGrid Then
            ' These flags stay set while the open-file dialog is up. Each exit path clears them
            ' again.
            tMainForm.inBrowseButton = True
            tMainForm.disableKeepDocumentConsoleWindowsTogether = True
            tMainForm.frmTopOff()
            Dim dg As DialogResult = OpenFileDialog1.ShowDialog()
            ' On cancel the flags are restored and the method returns early, skipping the
            ' button-status and column refresh at the end.
            If dg <> System.Windows.Forms.DialogResult.OK Then
                tMainForm.disableKeepDocumentConsoleWindowsTogether = False
                tMainForm.frmTopOn()
                tMainForm.inBrowseButton = False
                Return
            End If
            Dim fname As String = OpenFileDialog1.FileName
            fname = frmPKMMain.translateDriveLetter(fname)
            tMainForm.disableKeepDocumentConsoleWindowsTogether = False
            tMainForm.frmTopOn()
            tMainForm.isCanceledFileOpen = False
            tMainForm.isSavedPageindex = False
            ' The reference-file list is refreshed before ProcessSelectedFile, because its
            ' duplicate check walks CurrentRefFileList.
            frmPKMMain.setCurrentRefFileList()
            ProcessSelectedFile("AddFile", fname)
            ' Only the design and drawing application types set up and start the notes-and-files
            ' timer after a file is added.
            If frmPKMMain.AppType = ApplicationType.brilaNoDesign Or frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
                CObj(tMainForm).tmrGetNotesAndFilesSetup()
                CObj(tMainForm).tmrGetNotesAndFiles.Start()
            End If
            ' A declined duplicate adds no row, and with none selected there is no row to mark.
            If Me.flexGrid.Row > 0 Then HighlightRefFile(Me.flexGrid.Row)
            tMainForm.frmTopOn()
            tMainForm.inBrowseButton = False
        Else
            tMainForm.isCanceledFileOpen = True
            tMainForm.isSavedPageindex = False
        End If
        ' When the document view menu item is checked, document updates and the iconic check are
        ' re-enabled on the view form.
        If tMainForm.MMViewDocument.Checked Then
            frmPKMMain.formView.isDocumentUpdateEnabled = True
            frmPKMMain.formView.iconicCheckEnabled = True
        End If
        tMainForm.frmTopOn()
        tMainForm.inBrowseButton = False
        SetFileBtnStatus()
        ' Scrolls the grid fully left while keeping its vertical position, then fits column 0 to
        ' its contents.
        Me.flexGrid.ScrollPosition = New Point(0, Me.flexGrid.ScrollPosition.Y)
        Me.flexGrid.AutoSizeCol(0)
    End Sub
    ''' <summary>
    ''' Writes fname into the current grid row, either as a new row (AddFile) or over the current
    ''' one (ReplaceFile), after asking about duplicates.
    ''' </summary>
    Private Sub ProcessSelectedFile(ByVal ProcessType As String, ByVal fname As String)
        Dim isdup As Boolean = False
        Dim i As Integer = 0
        For Each tKMRefFile As KMReferenceFile In frmPKMMain.CurrentRefFileList
            i += 1
            ' Paths are compared case-insensitively. For AddFile any equal path is a duplicate.
            ' For ReplaceFile the entry at the row being replaced does not count; i is a 1-based
            ' position matched against flexGrid.Row. For example, replacing row 3 with the path
            ' already in entry 3 is not a duplicate, but matching entry 1 is.
            If (tKMRefFile.Path.ToUpper = fname.ToUpper) AndAlso ((ProcessType = "AddFile") Or
                    ((ProcessType = "ReplaceFile") And
                    Not i = Me.flexGrid.Row)) Then
                isdup = True
            End If
        Next
        If isdup Then
            Dim msg1 As String = "This reference already exists. " & vbNewLine & "Do you want to add a duplicate reference?"
            Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
            ' Setting TopMost on and off and then focusing brings the main form to the front
            ' before the prompt.
            tMainForm.TopMost = True
            tMainForm.TopMost = False
            tMainForm.Focus()
            If Not (frmPKMMain.formView Is Nothing) Then
                ' For an undocked view form, its external-form counter is reset to 0.
                If frmPKMMain.formView.isDocked = False Then
                    frmPKMMain.formView.externalFormCounter = 0
                End If
            End If
            tMainForm.frmTopOff()
            ' Answering No leaves the grid untouched and clears the drag and browse flags.
            If (MsgBox(msg1, MsgBoxStyle.YesNo, msgtitle)) = MsgBoxResult.No Then
                tMainForm.DCtabDragFlag = False
                tMainForm.inBrowseButton = False
                tMainForm.frmTopOn()
                Return
            Else
                tMainForm.frmTopOn()
            End If
        End If
        ' For an add, AddPKMDataAfter runs first, and the cells below go to whatever row is
        ' current afterwards.
        If ProcessType = "AddFile" Then
            AddPKMDataAfter()
        End If
        ' Column 4 gets the full path and column 2 the file name from getFileName. The False
        ' argument is passed to SetData for both cells.
        Me.flexGrid.SetData(Me.flexGrid.Row, 4, fname, False)
        Me.flexGrid.SetData(Me.flexGrid.Row, 2, getFileName(fname), False)
        Me.flexGrid.Col = 4
        ' Undo saving is suppressed only while editing starts on columns 4 and 2, then switched
        ' back on before the focus moves to column 3.
        frmPKMMain.CurrentTreeDV.isSaveUndoDisabled = True
        Me.flexGrid.StartEditing(Me.flexGrid.Row, 4)
        Me.flexGrid.StartEditing(Me.flexGrid.Row, 2)
        Me.flexGrid.Select(Me.flexGrid.Row, 3)
        frmPKMMain.CurrentTreeDV.isSaveUndoDisabled = False
        tMainForm.MarkModified()
    End Sub

    Private Sub btnBrowseWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseWeb.Click
        ' An empty browser path means no browser was found, and only a message is shown.
        Dim sBrowserPath As String = GUIModules.findWebBrowser
        Dim iRetVal As Long
        If sBrowserPath = "" Then
            tMainForm.frmTopOff()
            Dim msg As String = TextCust.GetMessageText("pnlGrid.btnBrowseWeb_Click.2")
            Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(msg, MsgBoxStyle.Exclamation, msgtitle)
            tMainForm.frmTopOn()
        ElseIf Me.cbViewInDocViewer.Checked = False Then
            ' Shell's return value is treated as a failed start when it is 32 or less.
            iRetVal = Shell(sBrowserPath, AppWinStyle.NormalFocus)
            If iRetVal <= 32 Then 'error starting file
                tMainForm.frmTopOff()
                Dim msg As String = TextCust.GetMessageText("pnlGrid.btnBrowseWeb_Click.3")
                Dim msgtitle As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(msg, MsgBoxStyle.Exclamation, msgtitle)
                tMainForm.frmTopOn()
            End If
        Else
            ' If the document view is not already on, clicking its menu item turns it on before
            ' the start page loads into it.
            If Not frmPKMMain.MainForm.MMViewDocument.Checked Then
                frmPKMMain.MainForm.MMViewDocument.PerformClick()
            End If
            ' The start page is Start.htm in the "Document Templates" folder under the
            ' application's base directory.
            frmPKMMain.formView.displayNewDocument(AppDomain.CurrentDomain.BaseDirectory & "Document Templates\Start.htm", True)
            frmPKMMain.formView.Focus()
        End If
        ' Blocks the UI thread for 200 ms on every path before frmTopOn is called.
        System.Threading.Thread.Sleep(200)
        tMainForm.frmTopOn()
    End Sub
End Class

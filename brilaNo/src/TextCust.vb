' Keeps the program's customisable message and control text in two module-wide dictionaries and
' stores them with BinaryFormatter as KMMessageList.dat and KMControlList.dat in the local app
' directory. LoadTextCust seeds any missing local file from the shared directory and deserializes
' it with retries. When the stored data version is older than the running application, it merges
' in the shared files while keeping the user's alternate text. UpdateTextCust applies
' tab-separated add lines to the dictionaries, saves them through SaveTextCust and reapplies text
' to the main form. GetMessageText and GetControlText read the dictionaries, and the Load*Text
' helpers push the results onto controls, so lookups made before LoadTextCust see only the freshly
' constructed dictionaries.
Option Strict Off
Option Explicit On
Imports System.IO
Imports ElbeVik
Imports System.Runtime.Serialization.Formatters.Binary
Imports Keyoti.RapidSpell

Public Module TextCust
#Region "Common Variables"

    ''' <summary>
    ''' Message entries keyed by message name. LoadTextCust replaces this object wholesale,
    ''' Update_MessageList edits it in place, and SaveTextCust writes it back to KMMessageList.dat.
    ''' </summary>
    Public CkMsg As ElbeVik.MessageDictionary = New ElbeVik.MessageDictionary
    ''' <summary>
    ''' Control text entries keyed by strings such as "frmPKMMain.MMFile.Text". LoadTextCust
    ''' replaces this object, Update_ControlList edits it, and SaveTextCust writes it to
    ''' KMControlList.dat.
    ''' </summary>
    Public ControlList As ElbeVik.CtlTextDictionary = New ElbeVik.CtlTextDictionary
    ''' <summary>
    ''' Collects the keys whose text could not be applied, one per line. LoadControlText and
    ''' LoadMenuText append to it, and LoadfrmPKMMainControls resets it to empty at the end of its
    ''' run.
    ''' </summary>
    Private WarningMessage As String = ""
#End Region
#Region "Save Text Serialization"
    ''' <summary>
    ''' Writes both dictionaries to the given folder, or to the main form's local app directory when
    ''' no folder is passed. The message file is written first. If its serialization fails, the
    ''' exception is rethrown and the control file is not written at all.
    ''' </summary>
    Public Sub SaveTextCust(Optional ByVal sPath As String = "")

        If sPath = "" Then
            sPath = frmPKMMain.MainForm.localAppDir
        End If
        Dim SaveFile As String
        Dim MessageStream As FileStream
        Dim ControlListStream As FileStream
        Dim bfWrite As BinaryFormatter

        'Save the Message library to file
        SaveFile = sPath & "\KMMessageList.dat"
        ' FileMode.Create truncates an existing file, so each save fully replaces the earlier
        ' contents rather than appending to them.
        MessageStream = New FileStream(SaveFile, FileMode.Create)
        bfWrite = New BinaryFormatter
        Try
            bfWrite.Serialize(MessageStream, CkMsg)
        Catch ex As Exception
            Console.WriteLine("Failed to serialize CkMsg. Reason: " + ex.Message)
            ' The failure is logged to the console and then rethrown. The Finally block still
            ' closes the stream first, so no handle is left open on the partly written file.
            Throw
        Finally
            MessageStream.Close()
        End Try

        'Save the ControlList library to file
        SaveFile = sPath & "\KMControlList.dat"
        ' The same formatter instance is reused for the second file.
        ControlListStream = New FileStream(SaveFile, FileMode.Create)
        Try
            bfWrite.Serialize(ControlListStream, ControlList)
        Catch ex As Exception
            Console.WriteLine("Failed to serialize ControlList. Reason: " + ex.Message)
            Throw
        Finally
            ControlListStream.Close()
        End Try

    End Sub
#End Region
#Region "Update Text Custmization"
    ''' <summary>
    ''' Adds or refreshes one message entry. For an existing key the alternate text is deliberately
    ''' left untouched, so a user's customised wording survives updates. Only a newly added entry
    ''' takes sAltText. In both branches the suppress flag is reset to False, so any earlier choice
    ''' to suppress the dialog is cleared.
    ''' </summary>
    Private Sub Update_MessageList(ByVal sKey As String, ByVal sText As String _
                             , ByVal sAltText As String, ByVal sNotes As String, ByVal nStyle As Integer, _
                             ByVal bSuppressable As Boolean, ByVal nDefaultResult As Integer)

        'If the message key is already in the dictionary then update the message's text properties.
        If (CkMsg.Contains(sKey)) Then
            ' Edits the stored entry in place through the With block. MessageAltText is not
            ' assigned in this branch.
            With CkMsg.Item(key:=sKey)
                'If the message is suppressable, clear it's suppress property so it doesn't suppress the message dialog
                .Suppress = False
                .Suppressable = bSuppressable
                .MessageText = sText
                .MessageNotes = sNotes
                .Style = nStyle
                .DefaultResult = nDefaultResult
                ' The title comes from the "MessageHeader" entry in this same dictionary. If that
                ' entry cannot be read, the title becomes "".
                .Title = GetMessageText("MessageHeader")
            End With
        Else
            'The message key is not in the dictionary so edit the message properties for a new message.
            Dim item As New ElbeVik.CheckedMsg
            With item
                .Key = sKey
                'If the message is suppressable, clear it's suppress property so it doesn't suppress the message dialog
                .Suppress = False
                .Suppressable = bSuppressable
                .MessageText = sText
                .MessageAltText = sAltText
                .MessageNotes = sNotes
                .Style = nStyle
                .DefaultResult = nDefaultResult
                .Title = GetMessageText("MessageHeader")
            End With
            'add the current message item to the dictionary
            CkMsg.Add(item.Key, item)
        End If
    End Sub
    ''' <summary>
    ''' Adds or refreshes one control text entry. As with messages, an existing entry keeps its
    ''' AltText, and only a new entry receives sAltText.
    ''' </summary>
    Public Sub Update_ControlList(ByVal sKey As String, ByVal sText As String, ByVal sAltText As String, ByVal sNotes As String)

        'If the control is already in the dictionary then update the control's text properties.
        If (ControlList.Contains(sKey)) Then
            ' Only Text and CtrlNotes change here, so user-entered alternate text on an existing
            ' control is preserved.
            With ControlList.Item(key:=sKey)
                'Update the text and notes of the current control in the dictionary
                .Text = sText
                .CtrlNotes = sNotes
            End With
        Else

            'add the current toolstrip menu item to the dictionary
            Dim item As New ElbeVik.CtlText
            With item
                .Key = sKey
                .Text = sText
                .AltText = sAltText
                .CtrlNotes = sNotes
            End With
            ControlList.Add(item.Key, item)
        End If

    End Sub
    ''' <summary>
    ''' Applies an update file made of tab-separated lines to the dictionaries, then persists them
    ''' and, if any control line was seen, reapplies text to the main form. A missing file only
    ''' raises a warning, and nothing is changed or saved.
    ''' </summary>
    Public Sub UpdateTextCust(ByVal zPath As String, ByVal sName As String)

        'Added to manually update file with updated display text content.

        Dim sPath As String = zPath & "\" & sName
        ' Checks for the file up front so a missing file gives a clear warning instead of an
        ' exception trace from the StreamReader.
        If Not File.Exists(sPath) Then
            WarnOf("Text Update File """ & sPath & """ not found.")
            Exit Sub
        End If

        Dim sr As StreamReader
        Dim sLine As String
        Dim bSuppressable As Boolean
        Dim nStyle As Integer
        Dim nDefautResult As Integer
        Dim sNewMsgKey As String
        Dim sNewTextKey As String
        Dim sNewNoteKey As String
        Dim sNewAltTextKey As String
        Dim bUpdateCtlList As Boolean
        Dim col As Object

        Try
            'Get the console file as normal
            sr = New StreamReader(sPath)
            sLine = ""
            bUpdateCtlList = False
            'Get each line from the file and process it until we hit an empty record which indicates the end of file.
            sLine = sr.ReadLine
            ' Reading stops at the first empty line. At end of file ReadLine returns Nothing,
            ' which VB compares as equal to "", so the loop also ends there. Any lines after a
            ' blank one are never read.
            While Not sLine = ""
                ' A line such as ".AddCtl<TAB>K<TAB>A<TAB>B<TAB>N" splits into five columns. An
                ' .AddMsg line needs eight columns (indices 0 to 7). A shorter line throws, and
                ' control jumps to the Catch below, skipping the save.
                col = Split(sLine, vbTab)
                'Columns[0,1,2,3,4]=[Action (add or delete),Key,Text,Notes,Style]
                'Ignore delete msg actions for 10sv, compact console doesn't remove msg recpecord from dictionary
                Select Case col(0)
                    Case ".AddMsg"
                        sNewMsgKey = col(1)
                        sNewAltTextKey = col(2)
                        sNewTextKey = col(3)
                        sNewNoteKey = col(4)
                        ' With Option Strict Off, the column strings are converted implicitly, for
                        ' example "True" to a Boolean and "2" to an Integer. Text that cannot be
                        ' converted throws and ends the whole update, but the edits already made
                        ' stay in memory unsaved.
                        bSuppressable = col(5)
                        nStyle = col(6)
                        nDefautResult = col(7)
                        ' Column 2 is passed as the text argument and column 3 as the
                        ' alternate-text argument. The column-3 value is therefore stored only
                        ' when the key is new.
                        Update_MessageList(sNewMsgKey, sNewAltTextKey, sNewTextKey, sNewNoteKey, nStyle, bSuppressable, nDefautResult)
                    Case ".AddCtl"
                        sNewMsgKey = col(1)
                        sNewAltTextKey = col(2)
                        sNewTextKey = col(3)
                        sNewNoteKey = col(4)
                        ' Records that control text changed, so the main form's captions are
                        ' refreshed after the save.
                        Update_ControlList(sNewMsgKey, sNewAltTextKey, sNewTextKey, sNewNoteKey)
                        bUpdateCtlList = True
                End Select
                sLine = sr.ReadLine
            End While
            ' The save happens once, after every line has been applied, and uses the default local
            ' app directory rather than zPath. The form refresh that follows depends on
            ' ControlList already holding the new text.
            SaveTextCust("")

            'load new text in ctl list to refresh frmPKMMain control text after update
            If bUpdateCtlList Then LoadfrmPKMMainControls()
        Catch ex As Exception
            ' Any failure while reading, converting or saving ends up here as a warning that
            ' includes the full exception text.
            WarnOf("UpdateTextCust:" & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads both dictionaries from sPath, defaulting to the local app directory, and uses zPath,
    ''' defaulting to the global app directory, as the source of the shipped copies. bMsgFlag ends
    ''' up True when a file was seeded or a merge returned True. In that case the current app
    ''' version is recorded so the merges are skipped on later loads.
    ''' </summary>
    Public Sub LoadTextCust(Optional ByVal sPath As String = "", Optional ByVal zPath As String = "")
        Dim bMsgFlag As Boolean = False
        Dim fileDat As String
        Dim coreStream As FileStream = Nothing
        Dim i As Integer

        If sPath = "" Then
            sPath = frmPKMMain.MainForm.localAppDir
        End If

        If zPath = "" Then
            zPath = frmPKMMain.MainForm.globalAppDir
        End If

        ' Up to 21 attempts (i from 0 to 20), with a 100 ms pause after each failure, so a briefly
        ' locked file is retried for about two seconds before the user is told.
        For i = 0 To 20
            Try
                fileDat = sPath & "\" & "KMMessageList.dat"
                ' Seeds the local file from the shared copy on the first pass only. On a retry the
                ' file already exists, so CopyDat returns False, but bMsgFlag is never reset
                ' inside the loop.
                If CBool(CopyDat(sPath, zPath, "Message")) Then bMsgFlag = True

                'Remove of Read-Onl only attribute if it has been set accidently
                If (File.GetAttributes(fileDat) And FileAttributes.ReadOnly) <> 0 Then _
                    File.SetAttributes(fileDat, FileAttributes.Normal)

                coreStream = New FileStream(fileDat, FileMode.Open)

                Dim bfReadMsg As New BinaryFormatter

                ' On success CkMsg is replaced by the deserialized object. On failure the previous
                ' dictionary is kept.
                CkMsg = CType(bfReadMsg.Deserialize(coreStream), ElbeVik.MessageDictionary)

            Catch ex As Exception
                'Wait and try again in case the file was inaccessable
                If i = 20 Then
                    ' Shown only after the 21st failed attempt. CkMsg then keeps whatever it held
                    ' before the call.
                    MsgBox("brilaNo was unable to process the content of file" & vbCrLf _
                       & fileDat & vbCrLf _
                       & "Contact brilaNo Support if you continue to experience this issue. You can find contact information at www.product-help.example/Support.")
                Else
                    Threading.Thread.Sleep(100)
                End If
                ' The jump skips the Exit For, so a failure moves on to the next attempt instead
                ' of leaving the loop.
                GoTo NextI
            End Try
            ' Reached only after a successful deserialize, which ends the retries.
            Exit For
NextI:
        Next
        ' The stream is closed before the merge because MergeDat deletes and replaces this same
        ' local file. The merge runs only when VersionCheck reports stale data, and its result is
        ' assigned to bMsgFlag rather than combined with it.
        If Not coreStream Is Nothing Then coreStream.Close()

        'FMI message update support
        If Not VersionCheck() Then bMsgFlag = CBool(MergeDat(sPath, zPath, "Message"))

        fileDat = sPath & "\" & "KMControlList.dat"
        ' This seeding and the read-only check sit outside the retry loop, so a missing shared
        ' file here throws straight out of LoadTextCust.
        If CBool(CopyDat(sPath, zPath, "Control")) Then bMsgFlag = True

        'Remove of Read-Onl only attribute if it has been set accidently
        If (File.GetAttributes(fileDat) And FileAttributes.ReadOnly) <> 0 Then _
             File.SetAttributes(fileDat, FileAttributes.Normal)

        ' The same 21-attempt retry scheme as for the message file, this time replacing
        ' ControlList.
        For i = 0 To 20
            Try
                coreStream = New FileStream(fileDat, FileMode.Open)
                Dim bfReadCtl As New BinaryFormatter
                ControlList = CType(bfReadCtl.Deserialize(coreStream), ElbeVik.CtlTextDictionary)
            Catch ex As Exception
                'Wait and try again in case the file was inaccessable
                If i = 20 Then
                    MsgBox("brilaNo was unable to process the content of file" & vbCrLf _
                       & fileDat & vbCrLf _
                       & "Contact brilaNo Support if you continue to experience this issue. You can find contact information at www.product-help.example/Support.")
                Else
                    Threading.Thread.Sleep(100)
                End If
                GoTo NextCtlI
            End Try
            Exit For

NextCtlI:
        Next
        ' Closed before the control merge for the same reason: MergeDat replaces the file on disk.
        If Not coreStream Is Nothing Then coreStream.Close()

        'FMI control update support
        If Not VersionCheck() Then bMsgFlag = CBool(MergeDat(sPath, zPath, "Control"))

        ' SetDatVersion is called only here, after both merges. Both VersionCheck calls above
        ' therefore see the same stored version, so a stale install merges both files in a single
        ' load.
        If bMsgFlag Then
            SetDatVersion()
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Returns the user's alternate text when it is set, otherwise the base text. The
    ''' &lt;insert_productname&gt; token is handed to frmSearch.DoReplace with the product name for
    ''' the running AppType; evmeTra maps to "brilaNo U". Any failure, such as an unknown key,
    ''' yields "" with no warning.
    ''' </summary>
    Public Function GetMessageText(ByVal sMessageTitle As String) As String
        Dim objMsg As ElbeVik.CheckedMsg
        Dim productText As String
        Dim msgText As String

        ' Starts as "", so any exception swallowed below leaves the function returning an empty
        ' string.
        GetMessageText = ""

        Try

            ' Chooses the product name that replaces the placeholder. For an AppType not listed
            ' here, productText is never assigned before the replace call.
            Select Case frmPKMMain.AppType
                Case ApplicationType.brilaNo
                    productText = "brilaNo"
                Case ApplicationType.evmeTra
                    productText = "brilaNo U"
                Case ApplicationType.brilaNoPro
                    productText = "brilaNo Pro"
                Case ApplicationType.brilaNoWbs
                    productText = "brilaNo WBS"
                Case ApplicationType.brilaNoDesign
                    productText = "brilaNo Design"
                Case ApplicationType.brilaNoDrawing
                    productText = "brilaNo Drawing"
            End Select

            ' The lookup is inside the Try, so an entry that cannot be read falls through to the
            ' empty result instead of throwing to the caller.
            objMsg = CkMsg.Item(key:=sMessageTitle)
            msgText = objMsg.MessageAltText
            If msgText.Length > 0 Then
                GetMessageText = msgText
            Else
                GetMessageText = objMsg.MessageText
            End If

            ' The placeholder is replaced after choosing between the alternate and base text, so
            ' both kinds of text may contain it.
            GetMessageText = frmSearch.DoReplace(GetMessageText, "<insert_productname>", productText)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Works like GetMessageText but reads ControlList, AltText and Text. The result is the
    ''' alternate text if it is non-empty, otherwise the base text, with the product name
    ''' substituted. Any exception gives "".
    ''' </summary>
    Public Function GetControlText(ByVal sControlTitle As String) As String
        Dim objCtl As ElbeVik.CtlText
        Dim ctlText As String
        Dim productText As String

        GetControlText = ""
        If sControlTitle Like "*EditAltText*" Then

        End If
        Try
            Select Case frmPKMMain.AppType
                Case ApplicationType.brilaNo
                    productText = "brilaNo"
                Case ApplicationType.evmeTra
                    productText = "brilaNo U"
                Case ApplicationType.brilaNoPro
                    productText = "brilaNo Pro"
                Case ApplicationType.brilaNoWbs
                    productText = "brilaNo WBS"
                Case ApplicationType.brilaNoDesign
                    productText = "brilaNo Design"
                Case ApplicationType.brilaNoDrawing
                    productText = "brilaNo Drawing"
            End Select

            ' The key is the full control string, for example "frmPKMMain.MMSave.Text". Because
            ' failures here are swallowed, callers see "" and keep their existing text.
            objCtl = ControlList.Item(key:=sControlTitle)
            ctlText = objCtl.AltText
            If ctlText.Length > 0 Then
                GetControlText = ctlText
            Else
                GetControlText = objCtl.Text
            End If
            GetControlText = frmSearch.DoReplace(GetControlText, "<insert_productname>", productText)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets a tooltip from ControlList. When SetTooltipControl is True, the text goes through
    ''' TooltipObject.SetToolTip for the control. Otherwise the late-bound ToolTipText property of
    ''' Ctl is set. Nothing here catches exceptions, so a failure reaches the caller's handler.
    ''' </summary>
    Public Sub LoadToolTipText(ByVal Key As String, ByRef Ctl As Object _
                    , Optional ByRef SetTooltipControl As Boolean = False _
                    , Optional ByRef TooltipObject As Object = Nothing)

        Dim sCtlText As String = GetControlText(Key)
        ' An empty lookup result leaves the current tooltip as it is.
        If sCtlText.Length > 0 Then
            If SetTooltipControl Then
                TooltipObject.SetToolTip(Ctl, sCtlText)
            Else
                Ctl.ToolTipText = sCtlText
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Ctl.Text through late binding, which Option Strict Off allows for any object. An empty
    ''' lookup keeps the designer text.
    ''' </summary>
    Public Sub LoadControlText(ByVal Key As String, ByRef Ctl As Object)
        Dim sCtlText As String
        Try
            sCtlText = GetControlText(Key)
            If sCtlText.Length > 0 Then
                Ctl.Text = sCtlText
            End If
        Catch ex As Exception
            ' A failure, such as a control with no Text member, is not reported right away. The
            ' key is appended to WarningMessage, and the remaining controls are still processed.
            WarningMessage &= vbCrLf & Key
        End Try
    End Sub

    ''' <summary>
    ''' The same as LoadControlText but typed to ToolStripMenuItem, so the Text assignment is
    ''' early-bound.
    ''' </summary>
    Public Sub LoadMenuText(ByVal Key As String, ByRef Ctl As ToolStripMenuItem)
        Try
            Dim sCtlText As String = GetControlText(Key)
            If sCtlText.Length > 0 Then
                Ctl.Text = sCtlText
            End If
        Catch ex As Exception
            WarningMessage &= vbCrLf & Key
        End Try
    End Sub


    ''' <summary>
    ''' Pushes customised text onto the main form's menus, context menus, caption, status bar and
    ''' toolbar tooltips. Each key is looked up in ControlList, so this must run after LoadTextCust
    ''' or UpdateTextCust has filled it. An exception from any step skips every step after it and
    ''' shows a single warning.
    ''' </summary>
    Public Sub LoadfrmPKMMainControls()
        Try

            ' Each group's lead item is hidden while its group's text is set and shown again
            ' afterwards. This group ends at the MMFile line below.
            frmPKMMain.MainForm.MMFile.Visible = False
            LoadControlText("frmPKMMain.MMFile.Text", frmPKMMain.MainForm.MMFile)
            LoadControlText("frmPKMMain.MMEdit.Text", frmPKMMain.MainForm.MMEdit)
            LoadControlText("frmPKMMain.MMView.Text", frmPKMMain.MainForm.MMView)
            LoadControlText("frmPKMMain.MMReports.Text", frmPKMMain.MainForm.MMReports)
            LoadControlText("frmPKMMain.MMHelp.Text", frmPKMMain.MainForm.MMHelp)
            frmPKMMain.MainForm.MMFile.Visible = True

            frmPKMMain.MainForm.MMNew.Visible = False
            LoadControlText("frmPKMMain.MMNew.Text", frmPKMMain.MainForm.MMNew)
            LoadControlText("frmPKMMain.MMOpen.Text", frmPKMMain.MainForm.MMOpen)
            LoadControlText("frmPKMMain.MMSave.Text", frmPKMMain.MainForm.MMSave)
            LoadControlText("frmPKMMain.MMSaveAs.Text", frmPKMMain.MainForm.MMSaveAs)
            LoadControlText("frmPKMMain.MMSaveAll.Text", frmPKMMain.MainForm.MMSaveAll)
            LoadControlText("frmPKMMain.MMImport.Text", frmPKMMain.MainForm.MMImport)
            LoadControlText("frmPKMMain.MMImportAttributes.Text", frmPKMMain.MainForm.MMImportAttributes)
            LoadControlText("frmPKMMain.MMImportEntities.Text", frmPKMMain.MainForm.MMImportEntities)
            LoadControlText("frmPKMMain.MMClose.Text", frmPKMMain.MainForm.MMClose)
            LoadControlText("frmPKMMain.MMRecentFiles.Text", frmPKMMain.MainForm.MMRecentFiles)
            LoadControlText("frmPKMMain.MMExit.Text", frmPKMMain.MainForm.MMExit)
            frmPKMMain.MainForm.MMNew.Visible = True

            frmPKMMain.MainForm.MMinsert.Visible = False
            LoadControlText("frmPKMMain.MMInsert.Text", frmPKMMain.MainForm.MMinsert)
            LoadControlText("frmPKMMain.MMInsertDExpression.Text", frmPKMMain.MainForm.MMInsertDExpression)
            LoadControlText("frmPKMMain.MMInsertComments.Text", frmPKMMain.MainForm.MMInsertComments)
            LoadControlText("frmPKMMain.MMInsertReferenceFiles.Text", frmPKMMain.MainForm.MMInsertReferenceFiles)
            LoadControlText("frmPKMMain.MMInsertGlobalReference.Text", frmPKMMain.MainForm.MMInsertGlobalReference)
            LoadControlText("frmPKMMain.MMInsertLocalRefernce.Text", frmPKMMain.MainForm.MMInsertLocalRefernce)

            LoadControlText("frmPKMMain.MMCut.Text", frmPKMMain.MainForm.MMCut)
            LoadControlText("frmPKMMain.MMCopy.Text", frmPKMMain.MainForm.MMCopy)
            LoadControlText("frmPKMMain.MMPaste.Text", frmPKMMain.MainForm.MMPaste)
            LoadControlText("frmPKMMain.MMDelete.Text", frmPKMMain.MainForm.MMDelete)
            LoadControlText("frmPKMMain.MMEditItem.Text", frmPKMMain.MainForm.MMEditItem)
            LoadControlText("frmPKMMain.MMInsertItem.Text", frmPKMMain.MainForm.MMInsertItem)
            LoadControlText("frmPKMMain.MMinsertAlert.Text", frmPKMMain.MainForm.MMinsertAlert)
            LoadControlText("frmPKMMain.MMUndo.Text", frmPKMMain.MainForm.MMUndo)
            LoadControlText("frmPKMMain.MMRename.Text", frmPKMMain.MainForm.MMRename)

            LoadControlText("frmPKMMain.MMUp.Text", frmPKMMain.MainForm.MMUp)
            LoadControlText("frmPKMMain.MMDown.Text", frmPKMMain.MainForm.MMDown)
            LoadControlText("frmPKMMain.MMLeft.Text", frmPKMMain.MainForm.MMLeft)
            LoadControlText("frmPKMMain.MMRight.Text", frmPKMMain.MainForm.MMRight)

            LoadControlText("frmPKMMain.MMAlertManager.Text", frmPKMMain.MainForm.MMAlertManager)
            LoadMenuText("frmPKMMain.MMDefineGlobalVariable.Text", frmPKMMain.MainForm.MMDefineGlobalVariable)

            LoadControlText("frmPKMMain.MMEditAltText.Text", frmPKMMain.MainForm.MMEditAltText)
            LoadControlText("frmPKMMain.MMOptions.Text", frmPKMMain.MainForm.MMOptions)
            frmPKMMain.MainForm.MMinsert.Visible = True

            frmPKMMain.MainForm.MMRefresh.Visible = False
            LoadControlText("frmPKMMain.MMRefresh.Text", frmPKMMain.MainForm.MMRefresh)
            LoadControlText("frmPKMMain.MMExpandAll.Text", frmPKMMain.MainForm.MMExpandAll)
            LoadControlText("frmPKMMain.MMCollapseAll.Text", frmPKMMain.MainForm.MMCollapseAll)
            LoadControlText("frmPKMMain.MMMLargeIcons.Text", frmPKMMain.MainForm.MMMLargeIcons)
            LoadControlText("frmPKMMain.MMToolStripMenuItem.Text", frmPKMMain.MainForm.ArrangementToolStripMenuItem)

            LoadControlText("frmPKMMain.PanelToolStripMenuItem.Text", frmPKMMain.MainForm.PanelToolStripMenuItem)
            LoadControlText("MMTreeViewAttributes.Text", frmPKMMain.MainForm.MMTreeViewAttributes)
            LoadControlText("MMTreeViewFixedItems.Text", frmPKMMain.MainForm.MMTreeViewFixedItems)
            LoadControlText("MMTreeViewFixedValues.Text", frmPKMMain.MainForm.MMTreeViewFixedValues)
            LoadControlText("MMTreeViewLocals.Text", frmPKMMain.MainForm.MMTreeViewLocals)
            LoadControlText("MMTreeViewGlobals.Text", frmPKMMain.MainForm.MMTreeViewGlobals)

            LoadControlText("frmPKMMain.MMViewXML.Text", frmPKMMain.MainForm.MMViewXML)
            LoadControlText("frmPKMMain.MMViewComments.Text", frmPKMMain.MainForm.MMViewComments)
            LoadControlText("frmPKMMain.MMViewReferenceFile.Text", frmPKMMain.MainForm.MMViewReferenceFile)
            LoadControlText("frmPKMMain.MMViewDerivation.Text", frmPKMMain.MainForm.MMViewDerivation)
            LoadControlText("frmPKMMain.MMViewGlobalVars.Text", frmPKMMain.MainForm.MMViewGlobalVars)
            LoadControlText("frmPKMMain.MMSearch.Text", frmPKMMain.MainForm.MMSearch)
            LoadControlText("frmPKMMain.MMViewDocument.Text", frmPKMMain.MainForm.MMViewDocument)
            LoadControlText("frmPKMMain.MMReportOpts.Text", frmPKMMain.MainForm.MMReportOpts)
            LoadControlText("frmPKMMain.MMReports.Text", frmPKMMain.MainForm.MMReports)
            LoadControlText("frmPKMMain.MMReportsAssemblyTree.Text", frmPKMMain.MainForm.MMReportsAssemblyTree)
            LoadControlText("frmPKMMain.MMReportsEntitySummary.Text", frmPKMMain.MainForm.MMReportsEntitySummary)
            LoadControlText("frmPKMMain.MMReportsAttributeSummary.Text", frmPKMMain.MainForm.MMReportsAttributeSummary)
            LoadControlText("frmPKMMain.MMReportsDerivationSummary.Text", frmPKMMain.MainForm.MMReportsDerivationSummary)
            LoadControlText("frmPKMMain.MMReportsGlobalVariables.Text", frmPKMMain.MainForm.MMReportsGlobalVariables)
            LoadControlText("frmPKMMain.MMReportsLocalVariables.Text", frmPKMMain.MainForm.MMReportsLocalVariables)
            LoadControlText("frmPKMMain.MMReportsReferenceFiles.Text", frmPKMMain.MainForm.MMReportsReferenceFiles)
            LoadControlText("frmPKMMain.MMEditReports.Text", frmPKMMain.MainForm.MMEditReports)
            LoadControlText("frmPKMMain.MMReportDraft.Text", frmPKMMain.MainForm.MMReportDraft)
            LoadControlText("frmPKMMain.MMReportSummary.Text", frmPKMMain.MainForm.MMReportSummary)
            LoadControlText("frmPKMMain.MMReportsEntityTreeSummary.Text", frmPKMMain.MainForm.MMReportsEntityTreeSummary)

            LoadControlText("frmPKMMain.MMInfoView.Text", frmPKMMain.MainForm.MMInfoView)
            LoadControlText("frmPKMMain.MMDocView.Text", frmPKMMain.MainForm.MMDocView)
            LoadControlText("frmPKMMain.DrawingToolStripMenuItem.Text", frmPKMMain.MainForm.DrawingToolStripMenuItem)
            LoadControlText("frmPKMMain.MMBrowserView.Text", frmPKMMain.MainForm.MMBrowserView)
            LoadControlText("frmPKMMain.MMRuleView.Text", frmPKMMain.MainForm.MMRuleView)

            frmPKMMain.MainForm.MMRefresh.Visible = True


            LoadControlText("frmPKMMain.MMexchCDF_Clear.Text", frmPKMMain.MainForm.MMexchCDF_Clear)
            LoadControlText("frmPKMMain.ClearCDFToolStripMenuItem.Text", frmPKMMain.MainForm.ClearCDFToolStripMenuItem)
            LoadControlText("frmPKMMain.MMexchCDF_All.Text", frmPKMMain.MainForm.MMexchCDF_All)
            LoadControlText("frmPKMMain.MMexchCDF_DXF.Text", frmPKMMain.MainForm.MMexchCDF_DXF)
            LoadControlText("frmPKMMain.MMexchCDF_AP212.Text", frmPKMMain.MainForm.MMexchCDF_AP212)
            LoadControlText("frmPKMMain.MMexchCDF_SVG.Text", frmPKMMain.MainForm.MMexchCDF_SVG)
            LoadControlText("frmPKMMain.MMexchCDF_AP212.Text", frmPKMMain.MainForm.MMexchAP212)

            LoadControlText("frmPKMMain.MMexchCDF_AP214.Text", frmPKMMain.MainForm.MMexchCDF_AP214)
            LoadControlText("frmPKMMain.MMexchFromCDF_AP214.Text", frmPKMMain.MainForm.MMexchFromCDF_AP214)
            LoadControlText("frmPKMMain.MMexchBlockDiagram.Text", frmPKMMain.MainForm.MMexchBlockDiagram)
            LoadControlText("frmPKMMain.MMexchAP212.Text", frmPKMMain.MainForm.MMexchAP212)
            LoadControlText("frmPKMMain.MMexchSVG_display.Text", frmPKMMain.MainForm.MMexchSVG_display)
            LoadControlText("frmPKMMain.ImportSketchToolStripMenuItem.Text", frmPKMMain.MainForm.ImportSketchToolStripMenuItem)
            LoadControlText("frmPKMMain.MMexchAP214_CAD_Model.Text", frmPKMMain.MainForm.MMexchAP214_CAD_Model)
            LoadControlText("frmPKMMain.InteractionsToolStripMenuItem.Text", frmPKMMain.MainForm.InteractionsToolStripMenuItem)
            LoadControlText("frmPKMMain.MMexchCreate_Cable.Text", frmPKMMain.MainForm.MMexchCreate_Cable)
            LoadControlText("frmPKMMain.GeometricDisplayToolStripMenuItem.Text", frmPKMMain.MainForm.GeometricDisplayToolStripMenuItem)

            frmPKMMain.MainForm.MMHelpIndex.Visible = False
            LoadControlText("frmPKMMain.MMHelpIndex.Text", frmPKMMain.MainForm.MMHelpIndex)
            LoadControlText("frmPKMMain.MMHelpAbout.Text", frmPKMMain.MainForm.MMHelpAbout)
            LoadControlText("frmPKMMain.MMKSSWebSite.Text", frmPKMMain.MainForm.MMKSSWebSite)
            LoadControlText("frmPKMMain.MMHelpTip.Text", frmPKMMain.MainForm.MMTip)
            LoadControlText("frmPKMMain.MMHelpExamples.Text", frmPKMMain.MainForm.MMHelpExamples)
            LoadControlText("frmPKMMain.MMHelpGettingStarted.Text", frmPKMMain.MainForm.MMHelpGettingStarted)
            frmPKMMain.MainForm.MMHelpIndex.Visible = True

            'Context menus

            LoadControlText("frmPKMMain.CMInsertEntity.Text", frmPKMMain.MainForm.CMInsertEntity)
            LoadControlText("frmPKMMain.CMInsertAttribute.Text", frmPKMMain.MainForm.CMInsertAttribute)
            LoadControlText("frmPKMMain.CMInsertDExpression.Text", frmPKMMain.MainForm.CMInsertDExpression)
            LoadControlText("frmPKMMain.CMInsertComments.Text", frmPKMMain.MainForm.CMInsertComments)
            LoadControlText("frmPKMMain.CMInsertReferenceFiles.Text", frmPKMMain.MainForm.CMInsertReferenceFiles)
            LoadControlText("frmPKMMain.CMInsertGlobalVariables.Text", frmPKMMain.MainForm.CMInsertGlobalVariables)
            LoadControlText("frmPKMMain.CMInsertLocalVariables.Text", frmPKMMain.MainForm.CMInsertLocalVariables)
            LoadControlText("frmPKMMain.CMCut.Text", frmPKMMain.MainForm.CMCut)
            LoadControlText("frmPKMMain.CMCopy.Text", frmPKMMain.MainForm.CMCopy)
            LoadControlText("frmPKMMain.CMPaste.Text", frmPKMMain.MainForm.CMPaste)
            LoadControlText("frmPKMMain.CMRename.Text", frmPKMMain.MainForm.CMRename)
            LoadControlText("frmPKMMain.CMDelete.Text", frmPKMMain.MainForm.CMDelete)
            LoadControlText("frmPKMMain.CMUP.Text", frmPKMMain.MainForm.CMUP)
            LoadControlText("frmPKMMain.CMDown.Text", frmPKMMain.MainForm.CMDown)
            LoadControlText("frmPKMMain.CMDefineGlobalVariable.Text", frmPKMMain.MainForm.CMDefineGlobalVariable)


            LoadControlText("frmPKMMain.MMDisplaySelText.Text", frmPKMMain.MainForm.MMDisplaySelText)
            ' This key targets the form itself, so the form's caption is set from ControlList like
            ' any menu item.
            LoadControlText("frmPKMMain.Text", frmPKMMain.MainForm)
            LoadControlText("frmPKMMain.StatusBar1.Text", frmPKMMain.MainForm.StatusBar1)
            LoadControlText("frmPKMMain.BtnClose.Text", frmPKMMain.MainForm.cmdClose)
            LoadControlText("frmPKMMain.CM2Save.Text", frmPKMMain.MainForm.CM2Save)
            LoadControlText("frmPKMMain.CM2Close.Text", frmPKMMain.MainForm.CM2Close)

            LoadControlText("frmPKMMain.Text", frmPKMMain.MainForm)

            ' These calls pass no tooltip component, so every one of them sets the ToolTipText
            ' property of the toolbar button.
            LoadToolTipText("frmPKMMain.NewTBar.ToolTipText", frmPKMMain.MainForm.NewToolStripButton)
            LoadToolTipText("frmPKMMain.OpenTBar.ToolTipText", frmPKMMain.MainForm.OpenToolStripButton)
            LoadToolTipText("frmPKMMain.SaveTBar.ToolTipText", frmPKMMain.MainForm.SaveToolStripButton)
            LoadToolTipText("frmPKMMain.SaveAllTbar.ToolTipText", frmPKMMain.MainForm.SaveAllToolStripButton)
            LoadToolTipText("frmPKMMain.CopyTBar.ToolTipText", frmPKMMain.MainForm.CopyToolStripButton)
            LoadToolTipText("frmPKMMain.CutTBar.ToolTipText", frmPKMMain.MainForm.CutToolStripButton)
            LoadToolTipText("frmPKMMain.PasteTBar.ToolTipText", frmPKMMain.MainForm.PasteToolStripButton)
            LoadToolTipText("frmPKMMain.DeleteTBar.ToolTipText", frmPKMMain.MainForm.DeleteToolStripButton)
            LoadToolTipText("frmPKMMain.DownTBar.ToolTipText", frmPKMMain.MainForm.DownToolStripButton)
            LoadToolTipText("frmPKMMain.UpTBar.ToolTipText", frmPKMMain.MainForm.UpToolStripButton)
            LoadToolTipText("frmPKMMain.ExpandAllTbar.ToolTipText", frmPKMMain.MainForm.ExpandToolStripButton)
            LoadToolTipText("frmPKMMain.ExpandAllTbar.ToolTipText", frmPKMMain.MainForm.ExpandToolStripButton)
            LoadToolTipText("frmPKMMain.SearchTbar.ToolTipText", frmPKMMain.MainForm.SearchToolStripButton)

            frmPKMMain.MainForm.MMFile.Visible = True

            ' Keys collected by LoadControlText and LoadMenuText are cleared here, so each call
            ' starts with an empty list.
            If WarningMessage <> "" Then
                WarningMessage = ""
            End If

        Catch ex As Exception
            ' Reached only when an exception escapes the helper calls. In practice that comes from
            ' LoadToolTipText, because the other helpers catch their own errors.
            WarnOf("TextCust.LoadfrmPKMMainControls:" & vbCrLf & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Copies KM&lt;type&gt;List.dat from zPath into sPath when the local file is missing. For type
    ''' "Message", the file is KMMessageList.dat. It returns True when a copy was made and False
    ''' when the file already existed. The return type is undeclared, so callers convert the result
    ''' with CBool.
    ''' </summary>
    Private Function CopyDat(ByVal sPath As String, ByVal zPath As String, ByVal type As String)
        Dim fileDat As String

        fileDat = sPath & "\" & "KM" & type & "List.dat"
        If Not File.Exists(fileDat) Then
            ' File.Copy throws if the shared file is absent. That exception goes to the caller,
            ' which for LoadTextCust's first file is its retry loop.
            File.Copy(zPath & "\" & "KM" & type & "List.dat", fileDat)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns False when the stored data version is missing, empty or older than the running
    ''' application, which triggers the merges in LoadTextCust. A stored value that Version cannot
    ''' parse throws to the caller.
    ''' </summary>
    Private Function VersionCheck() As Boolean

        Dim fileVersion As String
        fileVersion = frmPKMMain.userProp.datVersion
        If fileVersion = Nothing OrElse (New Version(fileVersion)) < My.Application.Info.Version Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the local KM&lt;type&gt;List.dat from the shared copy while keeping the user's
    ''' alternate text. Keys present in both take the local AltText, keys only in the shared file
    ''' keep their shared text, and keys only in the local file are dropped. Only the file changes;
    ''' the in-memory dictionary keeps what LoadTextCust read until the next load. The result is
    ''' True, or False when the shared copy could not be read and the local file is left as it was;
    ''' failures outside the read step propagate to the caller.
    ''' </summary>
    Private Function MergeDat(ByVal sPath As String, ByVal zPath As String, ByVal type As String)
        Dim CkMsgTemp As ElbeVik.MessageDictionary = New ElbeVik.MessageDictionary
        Dim CkCntlTemp As ElbeVik.CtlTextDictionary = New ElbeVik.CtlTextDictionary
        Dim objEntry As DictionaryEntry

        Dim msgkey As String
        Dim fileDat As String
        Dim CoreStream As FileStream = Nothing
        Dim bfRead As New BinaryFormatter

        ' The merge works on a separate temp file, KM<type>ListTemp.dat, so the local file is
        ' replaced only after the merged data has been written in full.
        fileDat = sPath & "\" & "KM" & type & "ListTemp.dat"
        Try
            If (File.Exists(fileDat)) Then
                'Remove of Read-Onl only attribute if it has been set accidently
                If (File.GetAttributes(fileDat) And FileAttributes.ReadOnly) <> 0 Then _
                    File.SetAttributes(fileDat, FileAttributes.Normal)
                ' The old temp file is removed first because File.Copy without overwrite fails
                ' when the destination already exists.
                File.Delete(fileDat)
            End If

            'copy only the "Datareceive" file type as noted above
            File.Copy(zPath & "\" & "KM" & type & "List.dat", fileDat)

            'Remove of Read-Onl only attribute if it has been set accidently
            If (File.GetAttributes(fileDat) And FileAttributes.ReadOnly) <> 0 Then _
                File.SetAttributes(fileDat, FileAttributes.Normal)

            'Read the request type  "Datareceive" dictionaries for message type
            CoreStream = New FileStream(fileDat, FileMode.Open)
            ' Only the dictionary matching the type is read. The other temp dictionary stays as
            ' the empty one created above.
            If type = "Message" Then
                CkMsgTemp = CType(bfRead.Deserialize(CoreStream), ElbeVik.MessageDictionary)
                'Read the request type  "Datareceive" dictionaries for control type
            ElseIf type = "Control" Then
                CkCntlTemp = CType(bfRead.Deserialize(CoreStream), ElbeVik.CtlTextDictionary)
            End If
        Catch ex As Exception
            MsgBox("brilaNo was unable to process the content of file" & vbCrLf _
                   & fileDat & vbCrLf _
                   & "Contact brilaNo Support if you continue to experience this issue. You can find contact information at www.product-help.example/Support.")
            Threading.Thread.Sleep(100)
            If Not CoreStream Is Nothing Then CoreStream.Close()
            ' A failed copy or read gives False before any write, so the local file stays as it
            ' was.
            Return False
        End Try
        If Not CoreStream Is Nothing Then CoreStream.Close()

        'Replace text only for msgs in the request file
        ' exclude new msgs
        If type = "Message" Then
            'Transfer the "user" text into the datrequest message 
            Dim iCount As Integer = 0
            ' Walks the in-memory CkMsg, which is the local copy LoadTextCust just read, and
            ' copies each key's alternate text onto the same key in the shared copy. Keys that
            ' exist only locally are not carried over.
            For Each objEntry In CkMsg
                msgkey = CStr(objEntry.Key)
                If Not msgkey Is Nothing Then
                    Dim s As String = CkMsg.Item(key:=msgkey).MessageAltText
                    ' A key missing from the shared copy is skipped, so only entries still shipped
                    ' in the shared file receive user text.
                    If Not CkMsgTemp.Item(key:=msgkey) Is Nothing Then
                        CkMsgTemp.Item(key:=msgkey).MessageAltText = s
                    End If
                End If
            Next
        ElseIf type = "Control" Then
            'Transfer the "user" text into the datrequest message 
            For Each objEntry In ControlList
                msgkey = CStr(objEntry.Key)
                If Not msgkey Is Nothing Then
                    Dim s As String = ControlList.Item(key:=msgkey).AltText
                    If Not CkCntlTemp.Item(key:=msgkey) Is Nothing Then
                        CkCntlTemp.Item(key:=msgkey).AltText = s
                    End If
                End If
            Next
        End If

        'save the updated console
        'If user has made a copy already just write over it.
        CoreStream = New FileStream(fileDat, FileMode.Create)
        ' The temp file was just reopened with FileMode.Create, which truncates it. It now
        ' receives the merged dictionary in place of the raw shared copy.
        If type = "Message" Then
            bfRead.Serialize(CoreStream, CkMsgTemp)
        ElseIf type = "Control" Then
            bfRead.Serialize(CoreStream, CkCntlTemp)
        End If
        If Not CoreStream Is Nothing Then CoreStream.Close()

        'Erase the existter user file and replace with temp
        File.Delete(sPath & "\" & "KM" & type & "List.dat")
        ' The local file is deleted and then recreated from the temp file, and the temp file is
        ' removed. If the copy fails after the delete, the exception propagates and no local file
        ' is left.
        File.Copy(sPath & "\" & "KM" & type & "ListTemp.dat", sPath & "\" & "KM" & type & "List.dat")
        File.Delete(sPath & "\" & "KM" & type & "ListTemp.dat")

        ' Always True on this path. LoadTextCust uses that to set bMsgFlag, so the new version
        ' gets recorded.
        Return True
    End Function

    ''' <summary>
    ''' Records the running application's version as the data version and saves the user properties.
    ''' From then on VersionCheck returns True, so the merges are skipped until the application
    ''' version goes up.
    ''' </summary>
    Public Sub SetDatVersion()
        frmPKMMain.userProp.datVersion = My.Application.Info.Version.ToString
        frmPKMMain.MainForm.saveUserProperties()

    End Sub

End Module

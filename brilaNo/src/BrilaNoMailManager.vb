Option Explicit On 
Imports System.IO
Imports System.Text.ASCIIEncoding
Imports ElbeVik

Public Class BrilaNoMailManager
    ''' <summary>
    ''' Reassigned on every call to DisplaySaveWebBrowserWarning, so it holds whichever entry
    ''' TextCust.CkMsg returned last.
    ''' </summary>
    Public Shared CM As New CheckedMsg()
    ''' <summary>
    ''' Shows the webmail warning and returns the user's answer. A customised entry from
    ''' TextCust is used when one exists; otherwise a default entry is built and registered.
    ''' </summary>
    Public Shared Function DisplaySaveWebBrowserWarning() As MsgBoxResult
        ' put TK change dialog in effect
        CM = TextCust.CkMsg("SaveWebBrowserWarning")
        ' When nothing is registered under this key, the default is built and added once;
        ' later calls find and reuse it.
        If CM Is Nothing Then
            CM = New CheckedMsg()
            CM.Suppress = False
            CM.Suppressable = True
            CM.Title = TextCust.GetMessageText("MessageHeader")
            CM.MessageText = "It appears this web page is a webmail message. To see this page, make " & _
                              "sure you are logged into your mail account before opening the link " & _
                              "in the Files panel. " & ControlChars.CrLf & ControlChars.CrLf & _
                              "brilaNo can show you how to save a local copy of this webmail message." & _
                              ControlChars.CrLf & ControlChars.CrLf & _
                              "Do you want to save the link?"
            CM.Style = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
            CM.LinkLabelText = "Learn More..."
            CM.LinkLabelPosition = New Point(135, 75)
            ' A suppressed warning answers No until a real answer replaces this default.
            CM.DefaultResult = MsgBoxResult.No
            TextCust.CkMsg.Add("SaveWebBrowserWarning", CM)
        End If

        DisplaySaveWebBrowserWarning = TextCust.CkMsg.Display("SaveWebBrowserWarning", "")

        'cancel dialog if necessary
        If TextCust.CkMsg("SaveWebBrowserWarning").Suppress() Then
            ' Once the message is suppressed, the answer just given becomes its default, so
            ' later drops repeat that answer without showing the dialog.
            TextCust.CkMsg("SaveWebBrowserWarning").DefaultResult = DisplaySaveWebBrowserWarning
        End If
    End Function
    ''' <summary>
    ''' Any exception while fetching the format counts as absent. This includes a value that is
    ''' not a MemoryStream, since CType then throws.
    ''' </summary>
    Public Shared Function OutlookExpressDataPresent(ByVal Data As IDataObject) As Boolean
        Try
            Dim dstream As MemoryStream = CType(Data.GetData("Outlook Express Messages"), MemoryStream)
            'If stream is nothing then there is no data present
            Return Not dstream Is Nothing

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function OutlookFolderDataPresent(ByVal Data As IDataObject) As Boolean
        'Check for outlook folder data in the data object
       
        Dim ms As MemoryStream
        ' Both FileContents and Object Descriptor must be present. Any failure lands in the
        ' empty Catch and the function returns its default, False. This includes a missing
        ' descriptor or an index past the end of the array.
        Try
            ms = CType(Data.GetData("FileContents"), MemoryStream)
            If ms Is Nothing Then Return False

            ms = CType(Data.GetData("Object Descriptor"), MemoryStream)
            Dim reader As New BinaryReader(ms)
            Dim bytes() As Byte = reader.ReadBytes(CType(reader.BaseStream.Length, Integer))

            Dim s As String = ""

            ' Reads every second byte. It starts one past the index stored in bytes(52) and
            ' stops three bytes short of the end, so the trailing bytes never reach the
            ' string.
            For idx As Integer = bytes(52) + 1 To bytes.Length - 4 Step 2
                s = s & Chr(bytes(idx))
            Next

            'outlook folders always end with this value
            OutlookFolderDataPresent = s.EndsWith("folder", StringComparison.InvariantCultureIgnoreCase)
        Catch ex As Exception
        End Try

    End Function
    Public Shared Function OutlookDataPresent(ByVal Data As IDataObject) As Boolean
        Try
            Dim MStream As MemoryStream


            MStream = CType(Data.GetData("Object Descriptor"), MemoryStream)
            If MStream Is Nothing Then Return False
            ' The descriptor is read from its start each time: a drag within this process hands over
            ' the same stream on every GetData, so an earlier check leaves it at its end.
            MStream.Position = 0

            Dim Reader As New BinaryReader(MStream)
            Dim bytes() As Byte = Reader.ReadBytes(CType(Reader.BaseStream.Length, Integer))

            Dim s As String = ""
            Dim idx As Integer

            OutlookDataPresent = False
            ' The start and end of the range come from bytes(44) and bytes(48) of the same
            ' descriptor. Every second byte in that range is appended as a character.
            For idx = bytes(44) To bytes(48) - 4 Step 2
                s = String.Concat(s, ChrW(bytes(idx)))
            Next

            ' The match is exact and case sensitive, so any other text, including "outlook",
            ' returns False.
            Return s = "Outlook"

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Shared Function WebmailDataPresent(ByVal Data As IDataObject) As Boolean
        Return False
        
    End Function
    ''' <summary>
    ''' Decodes the bytes as ASCII and cuts at the first null character. For example, "abc"
    ''' followed by padding zeros gives "abc". A stream with no zero byte is returned whole, and
    ''' an empty stream gives "".
    ''' </summary>
    Public Shared Function GetAsciiStringFromStream(ByVal o As MemoryStream) As String
        Dim S As String
        'Read the data from a memory stream Object
        S = System.Text.Encoding.ASCII.GetString(o.ToArray)


        'Find the first \0 that appears in the string(this string is normally padded with many \0's
        Dim I As Integer
        For I = 0 To S.Length - 1
            If S.ToCharArray()(I) = ControlChars.NullChar Then
                'return the string up to but not including the first \0
                GetAsciiStringFromStream = S.Substring(0, I)
                Exit Function
            End If
        Next
        'If no nulls were found, just return the string
        GetAsciiStringFromStream = S

    End Function
    ''' <summary>
    ''' Does nothing unless the drop carries a UniformResourceLocator, so the webmail warning
    ''' only appears for URL drops. A No answer stops here. So does a suppressed warning whose
    ''' stored default is No.
    ''' </summary>
    Public Shared Sub DownloadMailPages(ByVal Data As IDataObject, ByVal ParentBaseObject As Object)
        'Read the URL
        Dim ms As MemoryStream

        ' test for url - return if not present
        ms = CType(Data.GetData("UniformResourceLocator"), MemoryStream)
        If ms Is Nothing Then Exit Sub
        Dim FileName As String
        Dim CheckResult As MsgBoxResult

        Dim SuppressOption As New SuppressibleRadioOption


        ' put message in effect
        CheckResult = DisplaySaveWebBrowserWarning()

        'If we don't save, return
        If CheckResult = MsgBoxResult.No Then Exit Sub

        'If we save as txt or html, get the path in advance
        Dim Saver As WebArchive
        ' Only Complete and TextFile ask for the save folder up front. Other archive types go
        ' to SaveWebPage with whatever path is already stored.
        If frmPKMMain.userProp.UrlDragAction = WebArchive.WebArchiveType.Complete OrElse _
            frmPKMMain.userProp.UrlDragAction = WebArchive.WebArchiveType.TextFile Then
            If Not GetWebPagePath() Then Exit Sub
        End If

        My.Forms.frmPKMMain.Activate()

        'update the object download properties
        Dim Webmail As String

        Saver = New WebArchive(My.Forms.frmPKMMain)

        Webmail = GetAsciiStringFromStream(CType(Data.GetData("UniformResourceLocator"), MemoryStream))
        FileName = Saver.SaveWebPage(Webmail, frmPKMMain.userProp.pathWebPageSaveLocation, frmPKMMain.userProp.UrlDragAction)

        ' An empty name means nothing was saved. In that case there is no undo entry, no
        ' change to the note and no MarkModified.
        If FileName <> "" Then
            My.Forms.frmPKMMain.saveInUndoStack()
            'depending on the webarchivetype setting, PASTE HTML into the notes,
            ' or Insert a reference file to the saved file
            Select Case frmPKMMain.userProp.UrlDragAction
                ' The notes are written to the entry at index ReferenceFileList.length
                ' straight after AppendReferenceFile, so nothing may be appended between the
                ' two calls.
                Case WebArchive.WebArchiveType.TextFile, WebArchive.WebArchiveType.Complete
                    'passing the subject to the reference file insertion routine, eliminates the need
                    'to pass the subject of the message when the outlook item is created
                    ' - the subject of the reference file is the subject of the original email message
                    ParentBaseObject.AppendReferenceFile(FileName, , (Saver.Subject))

                    'Need an easy to parse reference to the message date/ time and from address included
                    'in an brilaNo notation.
                    CType(ParentBaseObject, KMBaseObject).ReferenceFileList(ParentBaseObject.ReferenceFileList.length).Notes = "Recieved: " & Saver.Date & ControlChars.CrLf & "From: " & Saver.From
                ' Any other archive type gets the returned text as a comment instead of a
                ' reference file.
                Case Else
                    ParentBaseObject.AppendComment(FileName)
            End Select
            My.Forms.frmPKMMain.MarkModified()
        End If
    End Sub
    ''' <summary>
    ''' Each of the nine characters Windows forbids in file names becomes a space, so the length
    ''' never changes. For example, "Re: a/b?" gives "Re  a b ". Nothing and "" both give "".
    ''' </summary>
    Public Shared Function CleanMsgFileName(ByVal FileName As String) As String
        'remove invalid characters from the filename
        If FileName = Nothing Then Return ("")

        CleanMsgFileName = FileName.Replace("/", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("\", " ")
        CleanMsgFileName = CleanMsgFileName.Replace(":", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("*", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("?", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("<", " ")
        CleanMsgFileName = CleanMsgFileName.Replace(">", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("""", " ")
        CleanMsgFileName = CleanMsgFileName.Replace("|", " ")
    End Function

    Private Shared Sub GetOutlookFolders()
        MsgBox("Outlook folders not yet implemented")
    End Sub
    ''' <summary>
    ''' Saves each item selected in Outlook as a .msg file and attaches it to ParentBaseObject
    ''' with sent/received notes.
    ''' </summary>
    Public Shared Sub GetOutlookMessages(ByVal Data As DataObject, ByVal ParentBaseObject As Object)
        ' read clipboard passed as arguement
        'save each message to a path
        'create a link to each file.
        
        Dim OutlookApp As Outlook.Application
        Dim Message As String
        Dim OutputPath As String
        Dim FileName As String
        Dim SaveFileName As String
        Dim ActiveWindowIndex As Integer
        Dim ActiveWindowObject As Object
        Dim Counter As Short
        Dim Result As DialogResult

        OutlookApp = New Outlook.Application()

        'Create an instance of the properties dialog
        Dim newForm As New frmSetProperties("pathOutlookSaveLocation", _
                                            "skipPromptforOutlookLocation")

        'Create a progress meter
        Dim P As Progress

        OutputPath = frmPKMMain.userProp.pathOutlookSaveLocation


        'if the OutputPath is null, the user set the optionsetting but wants to be prompted for
        'the location or, the first time the user saves the location, 
        'the property is empty and the system will prompt the user for the location

        'however, if the setting is skip, or the location doesn't exist, then an alert should be generated

        'Check if the specified path is not already a directory. If not, create one.


        Dim desktopPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim messagePath As String = desktopPath & "\brilaNo\Saved email"
        ' When the default "Saved email" folder under Documents is missing, it is created. It
        ' then replaces any stored save location, and the properties are saved.
        If Not System.IO.Directory.Exists(messagePath) Then
            'create a "Saved email" directory
            System.IO.Directory.CreateDirectory(messagePath)
            frmPKMMain.userProp.pathOutlookSaveLocation = messagePath
            My.Forms.frmPKMMain.saveUserProperties()
        End If


        ' Finally closes the progress form on every exit, including each Exit Sub inside the
        ' Try. The undo snapshot is taken before any item is saved, and also on the
        ' folder-drag path where nothing is added.
        Try
            P = New Progress("Saving Outlook Messages")
            P.Show(My.Forms.frmPKMMain)
            P.Refresh()
            My.Forms.frmPKMMain.saveInUndoStack()


            ' add check for all the cases where outlook contacts or calendar folders are dragged
            If OutlookFolderDataPresent(Data) Then
                GetOutlookFolders()
                Exit Sub
            End If


            ' Outlook collections are 1-based. Items come from the active explorer's
            ' selection, not from Data, so what is saved is whatever Outlook has selected at
            ' this moment.
            For ActiveWindowIndex = 1 To OutlookApp.ActiveExplorer.Selection.Count
                Try
                    ActiveWindowObject = OutlookApp.ActiveExplorer.Selection.Item(ActiveWindowIndex)
                Catch ex As Exception
                    MsgBox(ex.Message & ControlChars.NewLine & ControlChars.NewLine _
                                    & "Copy of Outlook items interrupted.", , _
                                    TextCust.GetMessageText("MessageHeader"))
                    Exit Sub
                End Try

                ' The location prompt runs only for the first item, so one drop asks at most
                ' once. The directory check below still runs for every item.
                If ActiveWindowIndex = 1 Then
                    If OutputPath = "" OrElse Not frmPKMMain.userProp.skipPromptforOutlookLocation Then
                        'the screen defaults to the last value set,  but could also be set "" first time

                        Result = newForm.ShowDialog()

                        'If the user chooses to cancel at this point, the application will quit out of this
                        'method.

                        If Result = DialogResult.Cancel Then
                            Exit Sub
                        End If
                        OutputPath = frmPKMMain.userProp.pathOutlookSaveLocation

                        'if the location is still blank, the user may not have selected a
                        'location or has cancelled out of this transaction
                        If OutputPath = "" Then
                            Message = "You must identify a location to store the dragged Outlook items."
                            If frmPKMMain.userProp.skipPromptforOutlookLocation Then
                                Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                                & "To set the location, click menu Tools \ Options..."
                            End If
                            MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))

                            Exit Sub
                        End If
                    End If
                End If
                If Not Directory.Exists(OutputPath) Then

                    Message = "The location to save the Outlook items is inaccessible or does not exist."
                    If frmPKMMain.userProp.skipPromptforOutlookLocation Then
                        Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                        & "To set the location, click menu Tools \ Options..."
                    End If

                    MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))
                    Exit Sub
                End If

                ' Item members are late bound through Object. Any item type works if it
                ' exposes Subject and SaveAs; one that does not raises an error out of this
                ' Sub. An empty subject yields a file named ".msg".
                FileName = CStr(ActiveWindowObject.Subject)
                If OutputPath.EndsWith("\") Then
                    SaveFileName = OutputPath & CleanMsgFileName(FileName) & ".msg"
                Else
                    SaveFileName = OutputPath & "\" & CleanMsgFileName(FileName) & ".msg"
                End If

                'if the file name exists, append an increment to the end
                Counter = 0
                Dim FileRoot As String = FileName
                ' Dedup example: if "Q3: plan" already exists as "Q3  plan.msg", the next save
                ' is "Q3  plan (1).msg", then "(2)" and so on. The suffix is added to the raw
                ' subject before cleaning. Counter is a Short, so CShort throws past 32767.
                While File.Exists(SaveFileName)
                    Counter = CShort(Counter + 1)
                    FileName = FileRoot & " (" & CStr(Counter) & ")"
                    If OutputPath.EndsWith("\") Then
                        SaveFileName = OutputPath & CleanMsgFileName(FileName) & ".msg"
                    Else
                        SaveFileName = OutputPath & "\" & CleanMsgFileName(FileName) & ".msg"
                    End If
                End While

                ' Drive letter translation happens after the duplicate check, so File.Exists
                ' tested the path as built from OutputPath.
                SaveFileName = frmPKMMain.translateDriveLetter(SaveFileName)

                ActiveWindowObject.SaveAs(SaveFileName, Outlook.OlSaveAsType.olMSG)
                ParentBaseObject.AppendReferenceFile(SaveFileName, , ActiveWindowObject.Subject)
                Try
                    ' A failed note, for example when CDate cannot convert SentOn, leaves the
                    ' reference in place without notes instead of stopping the drop. Like the
                    ' web page case, this relies on the entry at index
                    ' ReferenceFileList.length being the one just appended.
                    CType(ParentBaseObject, KMBaseObject).ReferenceFileList(ParentBaseObject.ReferenceFileList.length).Notes = _
                    GetMessageNoteText(CDate(ActiveWindowObject.SentOn), _
                                             CDate(ActiveWindowObject.ReceivedTime), _
                                             CStr(ActiveWindowObject.To), _
                                             CStr(ActiveWindowObject.SenderName))
                Catch ex As Exception
                End Try

                ' Lets the progress form repaint between items. Events handled here run before
                ' the next Selection read.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Reached only after the whole selection is processed. Any Exit Sub inside the
            ' loop skips MarkModified even if earlier items were already attached.
            My.Forms.frmPKMMain.MarkModified()
        Catch ex As Exception
            Throw ex


        Finally
            P.Close()
        End Try

    End Sub
    Public Shared Sub GetOutlookExpressMessages(ByVal Data As DataObject, ByVal ParentBaseObject As Object)
        Dim P As Progress

        ' Only the rfc822 format is handled, and its absence is treated as a multi-item drag,
        ' which is rejected.
        If Not Data.GetDataPresent("Internet Message (rfc822/rfc1522)") Then
            MsgBox("brilaNo currently supports only single item drag and drop from Outlook Express.", MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            Exit Sub
        End If
        Dim SaveFileName As String
        Dim EmlFileContents As String
        ' Finally closes the progress form here too, including after the Exit Sub in Catch.
        Try
            P = New Progress("Saving Outlook Express Message")
            P.Show(My.Forms.frmPKMMain)
            P.Refresh()

            'the internet message format item always contains the the message body
            'both direct from the clipboard and from an .eml file
            'read contents of the Internet Message Format Item
            EmlFileContents = System.Text.Encoding.GetEncoding("iso-8859-1").GetString(Data.GetData("Internet Message (rfc822/rfc1522)").ToArray)


            If EmlFileContents Is Nothing Then
                Throw New ApplicationException("No data returned from memory stream.")
            End If

        Catch ex As Exception
            MsgBox("Unable to copy message: " & ex.Message, MsgBoxStyle.Critical, TextCust.GetMessageText("MessageHeader"))
            Exit Sub
        Finally
            P.Close()
        End Try

        'get a file name for the Outlook Express item
        Dim strFileName As String
        ' Runs outside any Try, so a missing or short descriptor raises an error out of this
        ' Sub.
        strFileName = ExtractFileNameFromDescriptor( _
            CType(Data.GetData("FileGroupDescriptor"), MemoryStream)).Replace(".eml", "")

        'create filename, check for duplicate, return valid filename
        If GetMessagePath() Then

            SaveFileName = BuildMsgFileName(frmPKMMain.userProp.pathOutlookSaveLocation, strFileName, ".eml")
            SaveFileName = frmPKMMain.translateDriveLetter(SaveFileName)
            If SaveFileName = "" Then Exit Sub

            'create an *.eml file from the filegroupdescriptor
            Dim fileWriter As StreamWriter
            fileWriter = New StreamWriter(SaveFileName, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
            fileWriter.Write(EmlFileContents)
            fileWriter.Close()

            ' The snapshot is taken after the .eml file is on disk but before the note
            ' changes.
            My.Forms.frmPKMMain.saveInUndoStack()

            'create a reference file
            ParentBaseObject.AppendReferenceFile(SaveFileName, , strFileName)
            ' The header values are parsed from the message text. A missing or unparsable date
            ' leaves the reference without notes.
            Try
                'the contact data is embedded in the internet message format item
                CType(ParentBaseObject, KMBaseObject).ReferenceFileList(ParentBaseObject.ReferenceFileList.length).Notes = GetMessageNoteText( _
                                       CDate(WebArchive.GetMessageProperty(EmlFileContents, "Sent:")), _
                                        CDate(WebArchive.GetMessageProperty(EmlFileContents, "Recieved:")), _
                                        CStr(WebArchive.GetMessageProperty(EmlFileContents, "To:")), _
                                        CStr(WebArchive.GetMessageProperty(EmlFileContents, "From:")))

            Catch ex As Exception

            End Try

            My.Forms.frmPKMMain.MarkModified()
        End If

    End Sub
    Private Shared Function ExtractFileNameFromDescriptor(ByVal MS As MemoryStream) As Object
        Dim Reader As New BinaryReader(MS)
        Dim str As String = ""
        Dim bytes() As Byte
        ReDim bytes(CInt(MS.Length - 1))
        MS.Read(bytes, 0, CInt(MS.Length))
        ' The stream is closed here, so it cannot be read again afterwards.
        MS.Close()
        Dim value As New Text.StringBuilder()
        ' The name is read one byte per character from index 76 up to the first zero byte or
        ' the end of the stream.
        For idx As Int16 = 76 To bytes.Length - 1
            If bytes(idx) = 0 Then Exit For
            value.Append(Chr(bytes(idx)))
        Next

        ' The last four characters are dropped; for example, "Weekly report.eml" gives "Weekly
        ' report". A name shorter than four characters makes ToString throw.
        Return value.ToString(0, value.Length - 4)


    End Function

    Private Shared Sub CreateDefaultMessagesDirectory()
        Dim defaultMessagePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\brilaNo\Saved email"
        If Not System.IO.Directory.Exists(defaultMessagePath) Then
            'create a "Saved email" directory
            System.IO.Directory.CreateDirectory(defaultMessagePath)
            frmPKMMain.userProp.pathOutlookSaveLocation = defaultMessagePath
            My.Forms.frmPKMMain.saveUserProperties()
        End If
    End Sub

    Private Shared Sub CreateDefaultWebPageDirectory()
        Dim defaultMessagePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\brilaNo\Saved email"
        If Not System.IO.Directory.Exists(defaultMessagePath) Then
            'create a "Saved email" directory
            System.IO.Directory.CreateDirectory(defaultMessagePath)
            frmPKMMain.userProp.pathWebPageSaveLocation = defaultMessagePath
            My.Forms.frmPKMMain.saveUserProperties()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when a stored location exists on disk. Cancel, an empty location and a
    ''' missing folder all return the default, False. The default folder is created first, so a
    ''' missing one becomes the stored location before it is read.
    ''' </summary>
    Private Shared Function GetMessagePath() As Boolean

        'Get a messagepath location from the user
        CreateDefaultMessagesDirectory()
        Dim Message As String
        Dim newForm As New frmSetProperties("pathOutlookSaveLocation", _
                                            "skipPromptforOutlookLocation")
        Dim OutputPath As String = frmPKMMain.userProp.pathOutlookSaveLocation
        Dim Result As DialogResult
        'if the location is null, the user likely set the optionsetting but not the location,
        'or the first time the user saves the location, the property is empty the and the system
        'will prompt the user for the location
        If OutputPath = "" OrElse Not frmPKMMain.userProp.skipPromptforOutlookLocation Then
            Result = newForm.ShowDialog()
            'the screen defaults to the last value set, or opens as null if this is the
            'first time the dialog/user prop is accessed

            'If the user chooses to cancel at this point, the application will quit out of this
            'method.
            If Result = DialogResult.Cancel Then Exit Function


            'if no value provided for messages path, then broadcast message and quit.
            OutputPath = frmPKMMain.userProp.pathOutlookSaveLocation
            If OutputPath = "" Then
                Message = "You must identify a location to store the dragged Outlook items."
                If frmPKMMain.userProp.skipPromptforOutlookLocation Then
                    Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                    & "To set the location, click menu Tools \ Options..."
                End If
                MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))

                Exit Function
            End If
        End If
        If Not Directory.Exists(OutputPath) Then
            Message = "The location to save the Outlook items is inaccessible or does not exist."
            If frmPKMMain.userProp.skipPromptforOutlookLocation Then
                Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                & "To set the location, click menu Tools \ Options..."
            End If
            MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Follows the same flow as GetMessagePath, but reads pathWebPageSaveLocation and
    ''' skipPromptforWebPageLocation.
    ''' </summary>
    Private Shared Function GetWebPagePath() As Boolean
        'Get a Web page path location from the user
        CreateDefaultWebPageDirectory()
        Dim Message As String
        Dim NewForm As New frmSetProperties("pathWebPageSaveLocation", _
                                            "skipPromptforWebPageLocation")
        Dim OutputPath As String = frmPKMMain.userProp.pathWebPageSaveLocation
        Dim Result As DialogResult
        'if the location is null, the user likely set the optionsetting but not the location,
        'or the first time the user saves the location, the property is empty and the system
        'will prompt the user for the location
        If OutputPath = "" OrElse Not frmPKMMain.userProp.skipPromptforWebPageLocation Then
            Result = NewForm.ShowDialog()
            'the screen defaults to the last value set, or opens as null if this is the
            'first time the dialog/user prop is accessed

            'If the user chooses to cancel at this point, the application will quit out of this
            'method.
            If Result = DialogResult.Cancel Then Exit Function


            'if no value provided for messages path, then broadcast message and quit.
            OutputPath = frmPKMMain.userProp.pathWebPageSaveLocation
            If OutputPath = "" Then
                Message = "You must identify a location to store the dragged items."
                If frmPKMMain.userProp.skipPromptforWebPageLocation Then
                    Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                    & "To set the location, click menu Tools \ Options..."
                End If
                MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))

                Exit Function
            End If
        End If
        If Not Directory.Exists(OutputPath) Then
            Message = "The location to save the Outlook items is inaccessible or does not exist."
            If frmPKMMain.userProp.skipPromptforWebPageLocation Then
                Message = Message & ControlChars.NewLine & ControlChars.NewLine _
                & "To set the location, click menu Tools \ Options..."
            End If
            MsgBox(Message, , TextCust.GetMessageText("MessageHeader"))
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns a path that does not yet exist. For example, with OutputPath "C:\Mail", FileName
    ''' "Notes" and Ext ".eml", the result is "C:\Mail\Notes.eml", or "C:\Mail\Notes (1).eml"
    ''' when that name is taken. A trailing backslash on OutputPath is not doubled.
    ''' </summary>
    Private Shared Function BuildMsgFileName(ByVal OutputPath As String, _
                                           ByVal FileName As String, _
                                           ByVal Ext As String) As String
        Dim SaveFileName As String
        Dim Counter As Short
        Dim FileRoot As String

        'build a filename from the output path provided
        If OutputPath.EndsWith("\") Then
            SaveFileName = OutputPath & CleanMsgFileName(FileName) & Ext
        Else
            SaveFileName = OutputPath & "\" & CleanMsgFileName(FileName) & Ext
        End If

        'if the file name exists, append an increment to the end

        Counter = 0
        FileRoot = FileName
        While File.Exists(SaveFileName)
            Counter = CShort(Counter + 1)
            FileName = FileRoot & " (" & CStr(Counter) & ")"
            If OutputPath.EndsWith("\") Then
                SaveFileName = OutputPath & CleanMsgFileName(FileName) & Ext
            Else
                SaveFileName = OutputPath & "\" & CleanMsgFileName(FileName) & Ext
            End If
        End While

        Return SaveFileName

    End Function
    Private Shared Function GetMessageNoteText(ByVal SentDate As Date, ByVal RecievedDate As Date, _
                                                ByVal SentTo As String, ByVal SentFrom As String) As String
        ' There are four outcomes. A sent date later than today gives only "Sent: n/a ". Equal
        ' dates give To and From with no date. A sent date at or after the received date gives
        ' the sent date and the recipient. Otherwise the result is the received date and the
        ' sender; for example, sent at 10:00 and received at 10:02 gives the "Recieved:" line.
        ' CStr formats dates in the current culture.
        Try
            If SentDate >= Date.Today.AddDays(1) Then
                Return "Sent: n/a "
            ElseIf SentDate.Equals(RecievedDate) Then
                Return "To: " & SentTo & ControlChars.NewLine & "From: " & SentFrom
            ElseIf SentDate >= RecievedDate Then
                Return "Sent: " & CStr(SentDate) & ControlChars.NewLine & "To: " & SentTo
            Else
                Return "Recieved: " & CStr(RecievedDate) & ControlChars.NewLine & "From: " & SentFrom
            End If
        Catch ex As Exception
            ' If anything fails, empty To and From lines keep the note shape consistent.
            Return "To: " & ControlChars.NewLine & "From: "
        End Try
    End Function
    Public Shared Sub DisplayOutlookAccessMessage()
        Dim Message As String
        Dim BrilaNoName As String
        BrilaNoName = TextCust.GetMessageText("MessageHeader")
        Message = "Adding your Outlook item to " & BrilaNoName & " was stopped by Outlook." _
            & ControlChars.NewLine & ControlChars.NewLine

        Message = Message & " When you add an Outlook item to your knowledge tree, " & _
            BrilaNoName & " creates a local copy of that item by accessing Outlook. " & _
            "Outlook senses this and, as a security precaution, prompts you for " & _
            "permission to allow access. You must answer Yes when Outlook prompts you to " & _
            "allow access in order to add your Outlook item to " & BrilaNoName & "." _
            & ControlChars.NewLine & ControlChars.NewLine

        Message = Message & "Tip: Outlook allows you to specify how long to allow " & _
            "access. If you intend to add multiple Outlook items, selecting the maximum " & _
            "allowed time will stop the access message from appearing while you add your " & _
            "items. "

        MsgBox(Message)
    End Sub

End Class

' Loads a web page in a modal dialog and archives it in one of four forms: the final URL, a text
' file, a complete HTML copy with its images, scripts and style sheets downloaded beside it, or a
' text string. SaveWebPage records the save folder and type, starts Timer1, passes the URL to
' wb.Navigate and blocks in ShowDialog. The first DocumentCompleted for the top document reads the
' DOM into doc, calls SaveLoadedPage and closes the form. ShowDialog then returns, and SaveWebPage
' hands back rVal. SaveLoadedPage takes the file name from the page's subject line and fills the
' From, To, Subject and Date properties from the page text before it dispatches on the archive
' type.
Imports System.Net

Public Class WebArchive
    Inherits Form

    Enum WebArchiveType As Integer
        Url = 0
        TextFile = 1
        Complete = 2
        TextString = 3
    End Enum

    ''' <summary>
    ''' One client serves every ArchiveItem call, so resources download one after another.
    ''' </summary>
    Private wc As New WebClient
    Private _CachePath As String
    Private _FileName As String
    Private _SavePath As String
    Private _Owner As Form

    Private doc As mshtml.HTMLDocument
    ''' <summary>
    ''' SaveWebPage returns this: a saved file path, the page text or the URL. It keeps its empty
    ''' start value if the dialog closes before a save, or if SaveLoadedPage exits early.
    ''' </summary>
    Private rVal As String = ""

    ''' <summary>
    ''' Counts the resources handled in SaveLoadedPageComplete. UpdateLabel divides it by the
    ''' progress bar's Maximum to get the percent text.
    ''' </summary>
    Private Progress As Integer
    Private tArchiveType As WebArchiveType

    Private _Subject As String = ""
    Private _To As String = ""
    Private _From As String = ""
    Private _Date As String = ""

    Private FileExt As String

    Public ReadOnly Property Subject() As String
        Get
            Return _Subject
        End Get
    End Property

    Public ReadOnly Property [To]() As String
        Get
            Return _To
        End Get
    End Property

    Public ReadOnly Property [From]() As String
        Get
            Return _From
        End Get
    End Property

    Public ReadOnly Property [Date]() As String
        Get
            Return _Date
        End Get
    End Property

    ''' <summary>
    ''' Joins the scheme, "://", the authority (host plus any non-default port) and the local path,
    ''' so any query string or fragment is dropped.
    ''' </summary>
    Private Function GetUriFilePath(ByVal tUri As Uri) As String
        Return tUri.Scheme & Uri.SchemeDelimiter & tUri.Authority & tUri.LocalPath
    End Function

    ''' <summary>
    ''' A URL that Uri cannot parse counts as not being an email page.
    ''' </summary>
    Public Shared Function IsEmail(ByVal URL As String) As Boolean
        Try
            Dim tUri As New Uri(URL)
            Return IsEmail(tUri)
        Catch exp As Exception
            Return False
        End Try
    End Function

    Public Shared Function IsEmail(ByVal URI As Uri) As Boolean
        Try
            ' A page counts as email when its host contains MAIL in any letter case. A URI with no
            ' host, such as a relative one, throws here and gives False.
            Return URI.Host.ToUpper.Contains("MAIL")
        Catch exp As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the folder exists or could be created. When creation throws, Exit Function
    ''' returns the default False.
    ''' </summary>
    Private Shared Function TryDirectory(ByVal Path As String) As Boolean
        If Not IO.Directory.Exists(Path) Then
            Try
                IO.Directory.CreateDirectory(Path)
            Catch exp As Exception
                Exit Function
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each part is skipped silently if it throws, for example on a relative source that Uri cannot
    ''' parse. With Progress 3 and Maximum 12 the label reads 25% Complete.
    ''' </summary>
    Private Sub UpdateLabel(ByVal eSource As String)
        Try
            ToolStripLabel2.Text = IO.Path.GetFileName(GetUriFilePath(New Uri(eSource)))
        Catch exp As Exception

        End Try
        Try
            ToolStripLabel4.Text = CInt(Me.Progress * 100 / ToolStripProgressBar1.Maximum) & "% Complete"
        Catch exp As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Downloads each image, script and style sheet into the cache folder and points each element
    ''' at its local copy, then writes the modified DOM as the .htm file. DoEvents keeps the dialog
    ''' painting during the downloads.
    ''' </summary>
    Private Sub SaveLoadedPageComplete()
        ToolStripProgressBar1.Minimum = 0
        ' Maximum counts every element, including scripts and style sheets with no address, which
        ' still advance Progress but are not downloaded.
        ToolStripProgressBar1.Maximum = (doc.images.length + doc.scripts.length + doc.styleSheets.length)

        Dim eVbElem As Object
        For Each eVbElem In doc.images
            Me.Progress += 1
            UpdateLabel(eVbElem.src)
            ArchiveItem(eVbElem, _CachePath, "src")
            Application.DoEvents()
        Next
        For Each eVbElem In doc.scripts
            Me.Progress += 1
            If Not eVbElem.src = Nothing Then
                UpdateLabel(eVbElem.src)
                ArchiveItem(eVbElem, _CachePath, "src")
            End If
            Application.DoEvents()
        Next
        For Each eVbElem In doc.styleSheets
            Me.Progress += 1
            If Not eVbElem.href = Nothing Then
                UpdateLabel(eVbElem.href)
                ArchiveItem(eVbElem, _CachePath, "href")
            End If
            Application.DoEvents()
        Next

        Dim SavePath As String = _SavePath & "\" & _FileName & FileExt
        WriteDocument(doc, SavePath)

        rVal = SavePath
    End Sub

    ''' <summary>
    ''' The result is set inside DocumentCompleted while ShowDialog is blocking. Complete uses .htm
    ''' and every other type uses .txt, but only TextFile writes a file with that extension.
    ''' </summary>
    Public Function SaveWebPage(ByVal URL As String, ByVal SavePath As String, ByVal SaveType As WebArchiveType) As String
        _SavePath = SavePath
        Me.tArchiveType = SaveType

        If SaveType = WebArchiveType.Complete Then
            FileExt = ".htm"
        Else
            FileExt = ".txt"
        End If

        ' Starting Timer1 before navigation means a page that never completes still closes the
        ' dialog through Timer1_Tick.
        Timer1.Start()
        wb.Navigate(URL)
        Me.ShowDialog(_Owner)
        Return rVal
    End Function

    Private Sub WriteDocument(ByRef Doc As mshtml.HTMLDocument, ByVal DestFileName As String)
        Dim tFile As New IO.StreamWriter(New IO.FileStream(DestFileName, IO.FileMode.Create))

        ' The "saved from url" count is the URL length padded to four digits, so a 23-character
        ' URL gives (0023).
        tFile.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<!-- saved from url=(" & Format(Doc.url.Length, "0000") & ")" & Doc.url & " -->" & vbCrLf)
        tFile.Write(Doc.documentElement.outerHTML)
        tFile.Close()
    End Sub

    ''' <summary>
    ''' FileMode.Create overwrites an existing file, and the text is written unchanged.
    ''' </summary>
    Private Sub WriteDocumentText(ByRef Txt As String, ByVal DestFileName As String)
        Dim tFile As New IO.StreamWriter(New IO.FileStream(DestFileName, IO.FileMode.Create))

        tFile.Write(Txt)
        tFile.Close()
        tFile.Close()
    End Sub

    ''' <summary>
    ''' With no subject, the whole page text is returned. With one, the result is a header built
    ''' from the stored From, To and Subject, followed by the trimmed page text that comes after the
    ''' subject line.
    ''' </summary>
    Private Function GetDocumentText(ByVal doc As mshtml.HTMLDocument) As String
        If _Subject = "" Then
            Return doc.documentElement.innerText
        Else
            Dim tIdx As Integer
            Dim rVal As String

            rVal = "From: " & _From & vbCrLf & "To: " & _To & vbCrLf & "Subject: " & _Subject & vbCrLf
            ' Skips the subject label, the subject and one separator character. For example, a
            ' "Subject :" label at index 10 and the subject "Hi" give 10 + 2 + 9 + 1 = 22, where the
            ' body text starts.
            Dim tLabel As String = "Subject :"
            tIdx = doc.documentElement.innerText.IndexOf(tLabel, StringComparison.CurrentCultureIgnoreCase)
            ' Falls back to the label with no space before the colon when the spaced form is
            ' absent.
            If tIdx < 0 Then
                tLabel = "Subject:"
                tIdx = doc.documentElement.innerText.IndexOf(tLabel, StringComparison.CurrentCultureIgnoreCase)
            End If
            tIdx += _Subject.Length + tLabel.Length + 1
            rVal &= doc.documentElement.innerText.Substring(tIdx).Trim

            Return rVal
        End If

    End Function

    ''' <summary>
    ''' Resolves the element's address and downloads it into SavePath under its bare file name. On
    ''' success it points the element at that copy relative to the save folder and keeps any query
    ''' or fragment. A failed download leaves the element unchanged.
    ''' </summary>
    Private Sub ArchiveItem(ByVal hElem As Object, ByVal SavePath As String, ByVal updateAtt As String)
        Dim eUri As Uri = Nothing

        Select Case updateAtt
            Case "src"
                Try
                    eUri = New Uri(hElem.src)
                Catch exp As UriFormatException
                    ' An address that Uri rejects as relative is appended to the page's scheme and
                    ' authority alone, so it is resolved from the site root.
                    eUri = New Uri(GetUriFilePath(wb.Url).Replace(wb.Url.AbsolutePath, "") & "/" & hElem.src)
                End Try
            Case "href"
                Try
                    eUri = New Uri(hElem.href)
                Catch exp As UriFormatException
                    eUri = New Uri(GetUriFilePath(wb.Url).Replace(wb.Url.AbsolutePath, "") & "/" & hElem.href)
                End Try
        End Select

        Dim eSource As String = GetUriFilePath(eUri)
        Dim eDest As String = SavePath & "\" & IO.Path.GetFileName(eSource)
        Try
            wc.DownloadFile(eSource, eDest)
            Select Case updateAtt
                Case "src"
                    ' For a cache folder named Page_Files inside the save folder, an image path
                    ' ending in logo.png becomes Page_Files\logo.png.
                    hElem.setAttribute(updateAtt, eUri.AbsoluteUri.Replace(eUri.GetLeftPart(UriPartial.Path), eDest.Replace(_SavePath & "\", "")))
                Case "href"
                    hElem.href = eUri.AbsoluteUri.Replace(eUri.GetLeftPart(UriPartial.Path), eDest.Replace(_SavePath & "\", ""))
            End Select
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The owner is kept so SaveWebPage can pass it to ShowDialog.
    ''' </summary>
    Public Sub New(ByVal Owner As Form)
        Me.InitializeComponent()
        Me.StartPosition = FormStartPosition.CenterScreen

        _Owner = Owner
    End Sub

    ''' <summary>
    ''' Set by the first top-document DocumentCompleted so the page is saved only once.
    ''' </summary>
    Private af As Boolean

    Private Sub wb_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' Only the first DocumentCompleted of the top document saves the page and closes the
        ' dialog. Frame events are skipped. Later top document events turn the 30-second timer
        ' back on, and its tick closes the dialog.
        If Not e.Url.Equals(wb.Url) Then Exit Sub
        If Not af Then
            af = True

            ' Blocking navigation and stopping Timer1 before the save keeps a new page load, or a
            ' tick during DoEvents, from closing the form while it is saving.
            wb.AllowNavigation = False
            Timer1.Enabled = False
            doc = wb.Document.DomDocument
            SaveLoadedPage(tArchiveType)
            Me.Close()
        Else
            Timer1.Enabled = True
            Exit Sub
        End If
    End Sub

    Private Sub SaveLoadedPageTextString()
        ' Returns the text through rVal and writes no file.
        rVal = GetDocumentText(doc)
    End Sub

    Private Sub SaveLoadedPageTextFile()
        Dim SavePath As String = _SavePath & "\" & BrilaNoMailManager.CleanMsgFileName(_FileName) & FileExt
        WriteDocumentText(GetDocumentText(doc), SavePath)

        rVal = SavePath
    End Sub

    ''' <summary>
    ''' Returns the text after Key, up to the next CRLF, trimmed, and matches Key in any letter
    ''' case. For "Subject: Hi" followed by CRLF and Key "Subject:", tIdx is 1 and nlIdx is 12, so
    ''' the line is "Subject: Hi" and the result is "Hi". InStr is 1-based, which is why Substring
    ''' starts at tIdx - 1. If Key is absent or no CRLF follows it, the caught exception leads to
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetMessageProperty(ByVal hText As String, ByVal Key As String)
        Try
            Dim tIdx As Integer = InStr(hText, Key, CompareMethod.Text)

            If tIdx < 0 Then
                Return Nothing
            End If

            Dim nlIdx As Integer = InStr(tIdx, hText, vbCrLf, CompareMethod.Binary)

            Dim tKey As String = hText.Substring(tIdx - 1, nlIdx - tIdx)

            If tKey.StartsWith(Key, StringComparison.CurrentCultureIgnoreCase) Then
                Return tKey.Substring(Key.Length).Trim
            End If

        Catch exp As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Each property tries the spaced label first and then the unspaced one, and Date also tries a
    ''' Date: line. A missing label gives Nothing, which equals "" in these checks.
    ''' </summary>
    Private Sub FillMessageProperties(ByVal hText As String)
        _Subject = GetMessageProperty(hText, "Subject :")
        If _Subject = "" Then _Subject = GetMessageProperty(hText, "Subject:")

        _To = GetMessageProperty(hText, "To :")
        If _To = "" Then _To = GetMessageProperty(hText, "To:")

        _From = GetMessageProperty(hText, "From :")
        If _From = "" Then _From = GetMessageProperty(hText, "From:")

        _Date = GetMessageProperty(hText, "Sent :")
        If _Date = "" Then _Date = GetMessageProperty(hText, "Sent:")
        If _Date = "" Then _Date = GetMessageProperty(hText, "Date:")
    End Sub

    Private Sub SaveLoadedPage(ByVal SaveType As WebArchiveType)
        If SaveType = WebArchiveType.Complete OrElse SaveType = WebArchiveType.TextFile Then
            If Not TryDirectory(_SavePath) Then Exit Sub

            _FileName = BrilaNoMailManager.CleanMsgFileName(GetMessageProperty(doc.documentElement.innerText, "Subject :"))
            If _FileName = "" Then
                _FileName = BrilaNoMailManager.CleanMsgFileName(GetMessageProperty(doc.documentElement.innerText, "Subject:"))
            End If


            ' The cache folder is named after the file, so each saved page gets its own folder.
            _CachePath = _SavePath & "\" & _FileName & "_Files"

            Dim SavePath As String = _SavePath & "\" & _FileName & FileExt

            ' Asks for another name until no file by that name exists. A blank or cancelled
            ' InputBox returns "" and abandons the save, leaving rVal unchanged.
            While IO.File.Exists(SavePath)
                Dim msg As String = "episTree uses the subject within each web email item as the filename." & "The filename already exists in the save location." & vbCrLf & vbCrLf & "Enter a new filename."
                _FileName = BrilaNoMailManager.CleanMsgFileName(InputBox(msg, "File already exists", _FileName))
                If _FileName = "" Then Exit Sub
                SavePath = _SavePath & "\" & _FileName & FileExt
                _CachePath = _SavePath & "\" & _FileName & "_Files"
            End While

            If Not TryDirectory(_CachePath) Then Exit Sub
        End If

        FillMessageProperties(doc.documentElement.innerText)

        ' Any exception from the chosen save shows a message box and clears rVal, so the caller
        ' gets an empty string.
        Try
            Select Case tArchiveType
                Case WebArchiveType.Complete : Me.SaveLoadedPageComplete()
                Case WebArchiveType.TextFile : Me.SaveLoadedPageTextFile()
                Case WebArchiveType.TextString : Me.SaveLoadedPageTextString()
                Case WebArchiveType.Url : rVal = wb.Url.AbsoluteUri
            End Select
        Catch exp As Exception
            MsgBox(exp.Message, vbCritical)
            rVal = ""
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' ShowDialog then returns, and SaveWebPage returns whatever rVal holds at that moment,
        ' which is empty if the save has not run.
        Me.Close()
    End Sub
End Class

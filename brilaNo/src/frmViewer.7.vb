' Finds and restacks the window of a document open in another application. It turns a window title
' into a file name by removing one application marker and any bracketed part. It looks for an
' already-open document by briefly overwriting the shared docWindow, appWindow, documentName and
' applicationName fields around a call to testfuncDoc. It also keeps the viewer next to the
' application window in z-order.
Imports System.Runtime.InteropServices

Partial Public Class frmViewer
    Inherits Form

#Region "Variables and Functions"

    ''' <summary>
    ''' Only the first marker found in the order tested below is removed. For example, "Report.doc -
    ''' Microsoft Word" becomes "Report.doc" before being passed to FileWithExtension.
    ''' </summary>
    Private Function extractFileNameFromTitle(ByVal titleText As String) As String


        Dim citeType As Integer
        Dim charType As Integer
        Dim intI As Integer
        Dim intJ As Integer
        Dim intEndFileName As Integer
        Dim intLenName As Integer
        Dim extractedName As String
        Dim char_Keep As Char

        'Sets the document text
        extractedName = titleText

        ' Each IndexOf gives -1 when the marker is absent, so the checks below test for greater
        ' than -1.
        citeType = extractedName.IndexOf(" - Microsoft Word")
        intJ = extractedName.IndexOf(" - Notepad")
        intI = extractedName.IndexOf("Microsoft Excel - ")
        intEndFileName = extractedName.IndexOf("Microsoft PowerPoint - ")
        intLenName = extractedName.IndexOf(" - Microsoft Office Document Imaging")
        charType = extractedName.IndexOf(" - Imaging Preview")
        Dim MSProject As Integer = extractedName.IndexOf("Microsoft Project - ")
        Dim wordpad = extractedName.IndexOf(" - WordPad")
        Dim Openoffice = extractedName.IndexOf(" - OpenOffice.org 1.1.4")
        Dim InternetExplorer = extractedName.IndexOf(" - Microsoft Internet Explorer")
        Dim Paintshop As Integer = extractedName.IndexOf("Corel Paint Shop Pro X - ")

        'Removes bits of text that vary according to the application in which the
        'document is being created
        If citeType > -1 Then
            ' Replace removes every occurrence of the marker. The ElseIf chain means a title with
            ' two different markers still keeps the later-tested one.
            extractedName = extractedName.Replace(" - Microsoft Word", "") 'Word
        ElseIf intJ > -1 Then
            extractedName = extractedName.Replace(" - Notepad", "") 'Notepad
        ElseIf intI > -1 Then
            extractedName = extractedName.Replace("Microsoft Excel - ", "") 'Excel
        ElseIf intEndFileName > -1 Then
            extractedName = extractedName.Replace("Microsoft PowerPoint - ", "") 'PowerPoint
        ElseIf intLenName > -1 Then
            extractedName = extractedName.Replace(" - Microsoft Office Document Imaging", "") 'MODI
        ElseIf charType > -1 Then
            extractedName = extractedName.Replace(" - Imaging Preview", "") 'Picture viewer
        ElseIf MSProject > -1 Then
            extractedName = extractedName.Replace("Microsoft Project - ", "") 'Project
        ElseIf wordpad > -1 Then
            extractedName = extractedName.Replace(" - WordPad", "") 'WordPad
        ElseIf Openoffice > -1 Then
            extractedName = extractedName.Replace(" - OpenOffice.org 1.1.4", "") 'Openoffice
        ElseIf InternetExplorer > -1 Then
            extractedName = extractedName.Replace(" - Microsoft Internet Explorer", "") 'Internet Explorer
        ElseIf Paintshop > -1 Then
            extractedName = extractedName.Replace("Corel Paint Shop Pro X - ", "") 'Paintshop Pro
        End If

        'Trims the title text
        intLenName = extractedName.IndexOf("[")

        If intLenName > -1 Then
            ' This keeps the text between the first "[" and the next "[" or "]", so "[Report.doc]"
            ' gives "Report.doc". If there is no closing bracket, or "[" is the last character,
            ' the name is left unchanged.
            For intI = intLenName + 1 To extractedName.Length - 1
                char_Keep = extractedName.Substring(intI, 1)
                If char_Keep = "]" Or char_Keep = "[" Then
                    extractedName = extractedName.Substring(intLenName + 1, intI - intLenName - 1)
                    Exit For
                End If
            Next intI
        End If

        extractFileNameFromTitle = FileWithExtension(extractedName)

    End Function

    ''' <summary>
    ''' Returns True and brings the window back to normal display when testfuncDoc finds a window
    ''' for docName and appName. The tracked window handles are unchanged afterwards.
    ''' </summary>
    Private Function checkExistingDocument(ByVal docName As String, ByVal appName As String) As Boolean
        Dim tempDocWindow As Integer
        Dim tempAppWindow As Integer

        ' The current handles are saved because the search below overwrites the shared fields.
        tempDocWindow = docWindow
        tempAppWindow = appWindow
        documentName = docName
        applicationName = appName

        ' The handle testfuncDoc leaves in docWindow is taken as the search result, with 0 or less
        ' meaning not found.
        testfuncDoc()

        Dim tempWindow As Integer
        tempWindow = docWindow

        ' Only the two handles are restored; documentName and applicationName keep the values just
        ' set.
        docWindow = tempDocWindow
        appWindow = tempAppWindow

        If tempWindow > 0 Then
            ShowWindow(tempWindow, SW_SHOWNORMAL)
            ' The window's current rectangle is passed back, so it keeps its position and size
            ' while losing any topmost status.
            SetWindowPos(tempWindow, HWND_NOTOPMOST, getRectLeft(tempWindow), getRectTop(tempWindow), getRectRight(tempWindow) - getRectLeft(tempWindow), getRectBottom(tempWindow) - getRectTop(tempWindow), SWP_SHOWWINDOW)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Does nothing when the main form turns this off, or when no application window is known.
    ''' </summary>
    Public Sub keepDocumentConsoleWindowsTogether()

        If tMainForm.disableKeepDocumentConsoleWindowsTogether Then
            Return
        End If

        Try


            If Not appWindow <= 0 Then

                Dim viewerWindow As Integer
                ' When not docked, the viewer's grandparent control is the window that gets moved.
                If isDocked Then
                    viewerWindow = Me.Handle.ToInt32
                Else
                    viewerWindow = Me.Parent.Parent.Handle.ToInt32
                End If

                ' The viewer is placed directly behind appWindow in z-order without activation,
                ' with its own rectangle passed back so it does not move.
                SetWindowPos(viewerWindow, appWindow, getRectLeft(viewerWindow), getRectTop(viewerWindow), getRectRight(viewerWindow) - getRectLeft(viewerWindow), getRectBottom(viewerWindow) - getRectTop(viewerWindow), SWP_NOACTIVATE)
                ' The second call clears any topmost status, so the viewer stays among normal
                ' windows.
                SetWindowPos(viewerWindow, HWND_NOTOPMOST, getRectLeft(viewerWindow), getRectTop(viewerWindow), getRectRight(viewerWindow) - getRectLeft(viewerWindow), getRectBottom(viewerWindow) - getRectTop(viewerWindow), SWP_NOACTIVATE)

            End If
        Catch ex As Exception

        End Try



    End Sub

#End Region

End Class

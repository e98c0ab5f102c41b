' Turns a draft's item list into an HTML report and saves it either as HTML, which is then opened
' with the shell, or as a Word document converted through the Word instance passed in.
' ProduceReport builds a skeleton XmlDocument and hands its body to WriteItems. WriteItems adds a
' heading per item, appends any notes through AppendNote and SetStyle, and collects items with
' reference files. PlaceEndNotes then writes those collected items after a rule as numbered
' endnotes. Each endnote links back to its heading, because BuildEndNoteLink gives both ends
' matching anchor names.
Imports ElbeVik
Imports System.Xml
Imports System.Drawing

Public Class BuilderReport
    Private Enum EndNoteDirection
        ref = 1
        note = 2
    End Enum

    ''' <summary>
    ''' Only the saving step is inside the Try, so an exception thrown while building the XML
    ''' reaches the caller instead of the message box.
    ''' </summary>
    Public Sub ProduceReport(ByVal Draft As KMDraft, ByVal SavePath As String, ByVal OutputType As DraftOutputType, ByVal DefaultNoteFont As Font, ByVal wapp As Microsoft.Office.Interop.Word.Application)
        Dim doc As New XmlDocument
        Dim HtPath As String
        Dim Document As Microsoft.Office.Interop.Word.Document
        doc.LoadXml("<html><head><title></title></head><body/></html>")
        doc.SelectSingleNode("//title").InnerText = System.IO.Path.GetFileName(SavePath)
        Me.WriteItems(Draft, doc.SelectSingleNode("//body"), DefaultNoteFont)
        Try
            If OutputType = DraftOutputType.Doc Then
                ' For Word output the HTML goes to a temp file first, because Word is given a file
                ' path to open and convert. The temp file is deleted after the save, while the
                ' converted document stays open in the now-visible Word window.
                HtPath = System.IO.Path.GetTempFileName
                doc.Save(HtPath)
                Document = wapp.Documents.Open(HtPath)
                Document.SaveAs(SavePath, Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatDocument)
                System.IO.File.Delete(HtPath)
                wapp.Visible = True
            Else
                doc.Save(SavePath)

                Process.Start(SavePath)
            End If
        Catch ex As Exception
            MsgBox("Error: The following occurred: " & ex.Message & vbCrLf & vbCrLf & "Please notify brilaNo Customer Support. Report this error and the steps you were performing.")
        End Try
    End Sub

    ''' <summary>
    ''' Endnote numbers are 1-based positions in EndNoteIndex. The heading's link uses the count
    ''' just after the item is added, which equals the IndexOf + 1 that PlaceEndNotes computes for
    ''' the same item. For example, the third item with files gets [3] at both ends.
    ''' </summary>
    Private Sub WriteItems(ByVal Draft As KMDraft, ByVal Body As XmlNode, ByVal DefaultNoteFont As Font)
        Dim EndNoteIndex As New ArrayList
        Dim Heading As XmlNode
        For Each itm As KMDraftItem In Draft.DraftItemList
            With itm.KMItem
                ' Items whose underlying object is missing are released and skipped, so they
                ' produce no heading, no notes and no endnote number. Any failure in Release is
                ' ignored.
                If itm.KMItem Is Nothing Then
                    Try
                        itm.Release()
                    Catch ex As Exception

                    End Try
                    Continue For
                End If
                ' The element name is the text form of the item's heading level, so that text must
                ' be a valid XML element name or CreateElement throws.
                Heading = Body.AppendChild(Body.OwnerDocument.CreateElement(itm.HeadingLevel.ToString))
                Heading.InnerText = .name
                If .GetType Is GetType(KMEntAttribute) Then
                    Heading.InnerText &= " : " & .value
                End If
                ' These are flag tests: each part of the output is included only when its bit is
                ' set in IncludeAction.
                If Draft.IncludeAction And ReportOutputParams.Reference Then
                    If CType(.ReferenceFileList, KMList).Length > 0 Then
                        EndNoteIndex.Add(itm)
                        Me.BuildEndNoteLink(Heading, EndNoteIndex.Count, EndNoteDirection.ref)
                    End If
                End If

                If Draft.IncludeAction And ReportOutputParams.Note Then
                    For Each Note As KMComment In .CommentList
                        Me.AppendNote(Body, Note, Draft.StyleOverride, DefaultNoteFont)
                    Next
                End If
            End With
        Next
        Body.AppendChild(Body.OwnerDocument.CreateElement("hr"))
        Me.PlaceEndNotes(EndNoteIndex, Body)
    End Sub

    ''' <summary>
    ''' NoteError is Static, so only the first failed note per BuilderReport instance shows a
    ''' message. Later bad notes are skipped silently.
    ''' </summary>
    Private Sub AppendNote(ByVal Body As XmlNode, ByVal Note As KMComment, ByVal OverrideStyle As Boolean, ByVal DefaultNoteFont As Font)
        Dim html As String
        Dim NoteNode As XmlNode
        Dim Body1, Head As XmlNode
        Static NoteError As Boolean = False
        html = Note.Text
        ' These replacements turn common HTML forms into well-formed XML, such as an unclosed br,
        ' uppercase closing tags and an unquoted class attribute. Without them, assigning InnerXml
        ' throws and the note is dropped.
        html = html.Replace("<br>", "<br/>")
        html = html.Replace("class=NORMAL", "")
        html = html.Replace("</SUB>", "</sub>")
        html = html.Replace("</SUP>", "</sup>")
        NoteNode = Body.OwnerDocument.CreateElement("span")
        Try
            NoteNode.InnerXml = html
            ' When the note holds a whole HTML page, its head is removed and only the body's
            ' content is kept.
            Head = NoteNode.SelectSingleNode("head|html/head")
            If Not Head Is Nothing Then Head.ParentNode.RemoveChild(Head)
            Body1 = NoteNode.SelectSingleNode("body|html/body")
            If Not Body1 Is Nothing Then NoteNode.InnerXml = Body1.InnerXml

            ' Appending to Body.InnerXml re-serialises and re-parses the whole body on every note.
            Body.InnerXml &= Me.SetStyle(NoteNode, OverrideStyle, DefaultNoteFont)
        Catch ex As Exception

            If Not NoteError Then
                MsgBox("Unable to append note: " & ex.Message, MsgBoxStyle.Exclamation)
                NoteError = True
            End If
        End Try
    End Sub

    Private Sub PlaceEndNotes(ByVal NoteItems As ArrayList, ByVal Body As XmlNode)
        Dim Item As KMBaseObject
        Dim ITm As KMDraftItem
        Dim FileNode As XmlNode
        Dim Index As Int16
        For Each ITm In NoteItems
            Item = ITm.KMItem
            FileNode = Body.AppendChild(Body.OwnerDocument.CreateElement("p"))
            ' The first file of an item carries the endnote number. Setting Index to
            ' Int16.MinValue makes BuildEndNoteLink skip the link for the item's later files,
            ' which still share the same paragraph.
            Index = CType(NoteItems.IndexOf(ITm) + 1, Int16)
            For Each File As KMReferenceFile In Item.ReferenceFileList
                Me.BuildFileFootNote(FileNode, File, Index)
                Index = Int16.MinValue

            Next
        Next
    End Sub

    ''' <summary>
    ''' Rewrites every style attribute so that it ends with a font family and a font size. For
    ''' example, with a default font of Arial 12pt and no override, "color:red;font-size:10pt"
    ''' becomes "color:red;font-family:'Arial';font-size:10pt;". With the override on, both values
    ''' are taken from the default font.
    ''' </summary>
    Private Function SetStyle(ByVal nnode As XmlNode, ByVal OverrideStyle As Boolean, ByVal DefaultNoteFont As Font) As String
        Dim family, size, base As String
        Dim sa As String()
        Dim tmp As String
        Dim s As XmlNode

        For Each s In nnode.SelectNodes("//@style")
            family = ""
            size = ""
            base = ""
            ' Empty pieces from trailing semicolons are dropped. Entries other than font family
            ' and font size are kept in their original order.
            sa = s.InnerText.Split(";")
            For Each tmp In sa
                If tmp.StartsWith("font-family:") Then
                    family = tmp
                ElseIf tmp.StartsWith("font-size:") Then
                    size = tmp
                ElseIf tmp <> "" Then
                    base = base & tmp & ";"
                End If
            Next
            If OverrideStyle Then
                family = "font-family:'" & DefaultNoteFont.Name & "'"
                size = "font-size:" & DefaultNoteFont.SizeInPoints & "pt"
            End If
            If family = "" Then
                base = base & "font-family:'" & DefaultNoteFont.Name & "';"
            Else
                base = base & family & ";"
            End If
            If size = "" Then
                base = base & "font-size:" & DefaultNoteFont.SizeInPoints & "pt;"
            Else
                base = base & size & ";"
            End If
            s.InnerText = base
        Next
        Return nnode.InnerXml
    End Function
    Private Sub BuildFileFootNote(ByVal FileNode As XmlNode, ByVal File As KMReferenceFile, ByVal LinkIndex As Int16)
        Dim Text As String

        FileNode.AppendChild(FileNode.OwnerDocument.CreateElement("br"))
        Me.BuildEndNoteLink(FileNode, LinkIndex, EndNoteDirection.note)
        Text = ""
        ' Builds the label from alias and notes, joined by ", " when both exist. For example,
        ' alias "Spec" and notes "draft" give " Spec, draft". When both are blank, the span is
        ' empty and only a space separates the number from the file link.
        If File.FileAlias <> "" Then
            Text = " " & File.FileAlias
        End If
        If File.Notes <> "" Then
            If Text = "" Then
                Text &= " " & File.Notes
            Else
                Text &= ", " & File.Notes
            End If
        End If
        FileNode.AppendChild(FileNode.OwnerDocument.CreateElement("span")).InnerText = Text
        If Text <> "" Then
            FileNode.AppendChild(FileNode.OwnerDocument.CreateElement("span")).InnerText = ", "
        Else
            FileNode.AppendChild(FileNode.OwnerDocument.CreateElement("span")).InnerText = " "

        End If
        Me.BuildFileLink(FileNode, File)
    End Sub

    Private Sub BuildEndNoteLink(ByVal HtNode As XmlNode, ByVal Index As Int16, ByVal Dir As EndNoteDirection)
        ' Int16.MinValue is the sentinel PlaceEndNotes uses for "no link".
        If Index = Int16.MinValue Then Exit Sub

        Dim link, spn As XmlElement
        spn = HtNode.AppendChild(HtNode.OwnerDocument.CreateElement("a"))
        link = spn.AppendChild(spn.OwnerDocument.CreateElement("sup"))
        link.InnerText = "[" & Index & "]"
        ' The two directions swap href and name, so the heading anchor _ednref1 points to _edn1
        ' and the endnote anchor _edn1 points back to _ednref1.
        If Dir = EndNoteDirection.note Then
            spn.Attributes.Append(spn.OwnerDocument.CreateAttribute("href")).Value = "#_ednref" & Index
            spn.Attributes.Append(spn.OwnerDocument.CreateAttribute("name")).Value = "_edn" & Index
        Else
            spn.Attributes.Append(spn.OwnerDocument.CreateAttribute("href")).Value = "#_edn" & Index
            spn.Attributes.Append(spn.OwnerDocument.CreateAttribute("name")).Value = "_ednref" & Index
        End If
    End Sub
    Private Sub BuildFileLink(ByVal FileNode As XmlNode, ByVal File As KMReferenceFile)
        Dim elem As XmlNode
        elem = FileNode.AppendChild(FileNode.OwnerDocument.CreateElement("a"))
        ' The visible text falls back to the path when the file has no name. The href is always
        ' the path.
        elem.InnerText = CType(IIf(File.FileName = "", File.Path, File.FileName), String)
        elem.Attributes.Append(elem.OwnerDocument.CreateAttribute("href")).Value = File.Path

    End Sub
End Class

' Wraps a reference to a file or web address, kept as Path, Alias and Notes child elements plus an
' ipLink element added on first access. The constructor runs UpgradeNode after the base
' constructor, so every later accessor can rely on those children. FileName reads or replaces only
' the last name part of Path, treating it as a local path or as a URI depending on how it parses.
Imports System.Xml

Public Class KMReferenceFile
    Inherits KMListItem

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)
        MyBase.New(SourceNode, ParentList)
        UpgradeNode()
    End Sub

    Public Function Copy() As KMReferenceFile
        Return New KMReferenceFile(pr_SourceNode.CloneNode(True), Nothing)
    End Function

    ''' <summary>
    ''' An element in the older layout holds the path as its own text; that text is saved, cleared
    ''' and moved into a new Path child, e.g. text "C:\docs\a.txt" becomes
    ''' &lt;Path&gt;C:\docs\a.txt&lt;/Path&gt;, and empty Alias and Notes elements are added.
    ''' </summary>
    Private Sub UpgradeNode()
        Dim tNode As XmlNode
        Dim sPath As String = pr_SourceNode.InnerText
        tNode = SourceNode.SelectSingleNode("Path")
        If tNode Is Nothing Then
            pr_SourceNode.InnerText = ""
            tNode = SourceNode.AppendChild(SourceNode.OwnerDocument.CreateElement("Path"))
            tNode.InnerText = sPath
        End If
        tNode = SourceNode.SelectSingleNode("Alias")
        If tNode Is Nothing Then
            SourceNode.AppendChild(SourceNode.OwnerDocument.CreateElement("Alias"))
        End If
        tNode = SourceNode.SelectSingleNode("Notes")
        If tNode Is Nothing Then
            SourceNode.AppendChild(SourceNode.OwnerDocument.CreateElement("Notes"))
        End If
    End Sub

    Public Overloads Overrides Function ToString() As String
        Return Path
    End Function
    Public Property Path() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Path").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Path").InnerText = Value
        End Set
    End Property

    Public Property FileAlias() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Alias").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Alias").InnerText = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            ' An empty Path gives ""; "C:\docs\a.txt" gives "a.txt"; text the Uri constructor
            ' rejects, such as a relative path, is returned unchanged.
            If Path <> Nothing Then
                Try
                    Dim fileUri As New Uri(Path)
                    Return IO.Path.GetFileName(fileUri.LocalPath)
                Catch ex As Exception
                    Return Path
                End Try
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Dim fileUri As Uri = Nothing
            ' Paths that are not absolute URIs, or are file URIs, keep their directory and get the
            ' new name, e.g. "C:\docs\a.txt" set to "b.txt" gives "C:\docs\b.txt"; an empty Path
            ' gives just the new name.
            If Not Uri.TryCreate(Path, UriKind.Absolute, fileUri) OrElse fileUri.IsFile Then
                Dim dirName As String = If(String.IsNullOrEmpty(Path), "", IO.Path.GetDirectoryName(Path))
                If dirName <> "" AndAlso Not dirName.EndsWith(IO.Path.DirectorySeparatorChar) Then dirName &= IO.Path.DirectorySeparatorChar
                Path = dirName & Value
            Else
                Dim hp As Int16
                Dim iPath As String = fileUri.GetLeftPart(UriPartial.Authority)
                For hp = 0 To fileUri.Segments.Length - 2
                    iPath &= fileUri.Segments(hp)
                Next
                iPath &= Value & fileUri.Query & fileUri.Fragment
                Path = iPath
            End If
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Notes").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Notes").InnerText = Value
        End Set
    End Property

    Public Property ipLink() As String
        Get
            ' A missing ipLink element is created holding "-1" on first read, so reading can
            ' change the document.
            If pr_SourceNode.SelectSingleNode("ipLink") IsNot Nothing Then
                Return pr_SourceNode.SelectSingleNode("ipLink").InnerText
            Else
                Dim tAtt As XmlElement
                tAtt = pr_SourceNode.OwnerDocument.CreateElement("ipLink")
                tAtt.InnerText = "-1"
                SourceNode.AppendChild(tAtt)
                Return "-1"
            End If
        End Get
        Set(ByVal Value As String)
            If pr_SourceNode.SelectSingleNode("ipLink") IsNot Nothing Then
                pr_SourceNode.SelectSingleNode("ipLink").InnerText = Value
            Else
                Dim tAtt As XmlElement
                tAtt = pr_SourceNode.OwnerDocument.CreateElement("ipLink")
                tAtt.InnerText = Value
                SourceNode.AppendChild(tAtt)
            End If
        End Set
    End Property

End Class

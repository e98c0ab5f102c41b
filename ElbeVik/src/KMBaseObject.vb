Option Explicit On
Option Strict On

Imports System.Collections.Generic

Public MustInherit Class KMBaseObject

#Region "Members and Properties"

    ''' <summary>
    ''' Public and writable; replacing it does not rebuild the comment and reference file lists,
    ''' which keep the old node's wrappers until the Fill procedures run again.
    ''' </summary>
    Public pr_SourceNode As Xml.XmlElement

    Private _Tag As Object ' Object used for custom data! Be carefull about applying circular references with kmObjects.
    Protected pr_ParentEntity As KMBaseObject
    Private pr_ReferenceFiles As KMReferenceFileList
    Private pr_Comments As KMCommentList

    ' Creates the property element with its default value if it does not exist yet.
    Protected Sub EnsureProperty(ByVal PropertyName As String, Optional ByVal DefaultValue As String = "")
        ' Only the first child with this name is checked; an existing value is kept, and
        ' DefaultValue goes only into a newly created element.
        If Me.pr_SourceNode.SelectSingleNode(PropertyName) Is Nothing Then
            Dim xdocument As Xml.XmlDocument = SourceNode.OwnerDocument
            Me.pr_SourceNode.AppendChild(xdocument.CreateElement(PropertyName)).InnerText = DefaultValue
        End If
    End Sub

    ''' <summary>
    ''' Spaces become "&amp;#32;" and carriage returns "&amp;#13;", while line feeds are dropped, so
    ''' "a b" plus CR LF turns into "a&amp;#32;b&amp;#13;". Every other character, "&amp;" and
    ''' "&lt;" included, passes through unchanged.
    ''' </summary>
    Protected Function convertStringToXML(ByVal str As String) As String

        Dim retval As String = ""
        Dim cc As Char
        Dim cArray As Char()
        Dim i As Int32

        cArray = str.ToCharArray

        For Each cc In cArray
            Select Case cc
                Case " "c
                    retval &= "&#32;"
                Case ControlChars.Cr
                    retval &= "&#13;"
                Case ControlChars.Lf
                Case Else
                    retval &= cc
            End Select
        Next

        Return retval
        
    End Function
    ''' <summary>
    ''' Reverses convertStringToXML: "a&amp;#32;b&amp;#13;" comes back as "a b" plus vbNewLine.
    ''' "&amp;#9;" expands to eight spaces, not a tab.
    ''' </summary>
    Protected Function convertXMLtoString(ByVal str As String) As String

        Dim retval As String = ""
        Dim cc As Char
        Dim cArray As Char()
        Dim i As Int32
        Dim StepsToSkip As Int32 = 0

        ' Entity tests run before the skip counter, which then swallows the rest of a matched
        ' entity: 4 more characters for "&#32;" and "&#13;", 3 for "&#9;".
        For i = 0 To str.Length - 1
            If i < (str.Length - 3) And str.Substring(i).StartsWith("&#32;") Then
                retval &= " "
                StepsToSkip = 4
            ElseIf i < (str.Length - 2) And str.Substring(i).StartsWith("&#9;") Then
                retval &= "        "
                StepsToSkip = 3
            ElseIf i < (str.Length - 3) And str.Substring(i).StartsWith("&#13;") Then
                retval &= vbNewLine
                StepsToSkip = 4
            ElseIf StepsToSkip > 0 Then
                StepsToSkip -= 1
            Else
                retval &= str.ToCharArray()(i)
            End If
        Next

        Return retval

    End Function
#End Region

#Region "Common properties and methods for entities and files in a PKM file."


    ' Property added: Each object need a string based reference to it's original (source)Node. 
    ' That will again be used to quickly reference items such as points within the XmlDocument.
    ' A searching method might occur inadvertenly to be slow when certain properties do have
    ' a different name (Names are not necessarely unique in Xml! se *isSelected).
    '    Have one good engine for finding names of an object and propagate the corresponding
    '    names of relevant elements outside the objects
    Protected Friend ReadOnly Property SourceNode() As Xml.XmlElement
        Get
            Return Me.pr_SourceNode
        End Get
    End Property

    Public Property Tag() As Object
        Get
            Tag = Me._Tag
        End Get
        Set(ByVal Value As Object)
            Me._Tag = Value
        End Set
    End Property

    ' Returns the Object which represents this entity's parent or owner.
    Public ReadOnly Property ParentObject() As KMBaseObject
        Get
            Return Me.pr_ParentEntity
        End Get
    End Property

    ''' <summary>
    ''' Groups live in one attribute as pipe-wrapped names, e.g. "|a|b|". Adding "c" gives
    ''' "|a|b|c|"; a name already present changes nothing.
    ''' </summary>
    Public Sub includeInGroup(ByVal groupName As String)

        Dim GroupAttrib As String = Me.pr_SourceNode.GetAttribute("Groups")

        ' GetAttribute returns an empty string when the attribute is missing, so this branch also
        ' covers creating it.
        If GroupAttrib = "" Then
            Me.pr_SourceNode.Attributes.Append(pr_SourceNode.OwnerDocument.CreateAttribute("Groups")).Value = "|" & groupName & "|"
        Else
            If GroupAttrib.IndexOf("|" & groupName & "|") < 0 Then
                Me.pr_SourceNode.Attributes("Groups").Value = GroupAttrib & groupName & "|"
            End If

        End If

    End Sub

    Public Sub deleteFromGroup(ByVal groupName As String)
        Dim GroupAttrib As String = Me.pr_SourceNode.GetAttribute("Groups")
        If GroupAttrib <> "" Then
            ' Replacing "|b|" with "|" turns "|a|b|c|" into "|a|c|"; removing the last name leaves
            ' "|", which the next check deletes.
            Me.pr_SourceNode.Attributes("Groups").Value = GroupAttrib.Replace("|" & groupName & "|", "|")
        End If
        If Me.pr_SourceNode.GetAttribute("Groups") = "|" Then
            Me.pr_SourceNode.Attributes.Remove(Me.pr_SourceNode.Attributes("Groups"))
        End If
    End Sub

    Public Function isInGroup(ByVal groupName As String) As Boolean
        Dim GroupAttrib As String = Me.pr_SourceNode.GetAttribute("Groups")
        ' Matching the pipe-wrapped name keeps "a" from matching inside "ab". A missing attribute
        ' reads as empty and gives False.
        If GroupAttrib.IndexOf("|" & groupName & "|") > -1 Then Return True
        Return False
    End Function

    ' Provides access to the GUID of the current object.
    Public Property GUID() As String
        Get
            ' Unlike UID, a missing attribute reads as an empty string here, and the setter
            ' creates it.
            Return Me.pr_SourceNode.GetAttribute("UID")
        End Get
        Set(ByVal Value As String)
            Me.pr_SourceNode.SetAttribute("UID", Value)
        End Set
    End Property

    ' Provides access to the Entity's comments. A collection is returned wrapped in a KMComment Object.
    Public ReadOnly Property CommentList() As KMCommentList
        Get
            Return Me.pr_Comments
        End Get
    End Property

    ' Returns a collection of reference files that apply to this entity.
    Public ReadOnly Property ReferenceFileList() As KMReferenceFileList
        Get
            Return Me.pr_ReferenceFiles
        End Get
    End Property


    ''' <summary>
    ''' The XML node and the in-memory list are changed together in the same order so their
    ''' positions stay aligned. Comment-List exists because the constructor's FillCommentList
    ''' creates it.
    ''' </summary>
    Public Sub AppendComment(ByVal CommentText As String, Optional ByVal Before As KMComment = Nothing)
        Dim xdocument As Xml.XmlDocument = Me.pr_SourceNode.OwnerDocument
        Dim nComment As Xml.XmlElement = xdocument.CreateElement("Comment")
        nComment.InnerText = CommentText
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_Comments.Index(Before)
            ' Valid positions run from 1 to Length; any other index for Before throws before the
            ' XML is touched.
            If tIndex <= 0 Or tIndex > Me.pr_Comments.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the comments of the referenced object")
            Me.pr_SourceNode.SelectSingleNode("Comment-List").InsertBefore(nComment, Before.SourceNode)
            Me.pr_Comments.Insert(New KMComment(nComment, Me.pr_Comments), tIndex)
        Else
            Me.pr_SourceNode.SelectSingleNode("Comment-List").AppendChild(nComment)
            Me.pr_Comments.Add(New KMComment(nComment, Me.pr_Comments))
        End If

    End Sub

    Public Sub AppendComment(ByVal paste As Boolean, ByVal InnerXml As String, Optional ByVal Before As KMComment = Nothing)
        Dim xdocument As Xml.XmlDocument = Me.pr_SourceNode.OwnerDocument
        Dim nComment As Xml.XmlElement = xdocument.CreateElement("Comment")
        ' Assigning InnerXml parses the markup, so malformed input throws here, before anything is
        ' added.
        nComment.InnerXml = InnerXml
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_Comments.Index(Before)
            If tIndex <= 0 Or tIndex > Me.pr_Comments.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the comments of the referenced object")
            Me.pr_SourceNode.SelectSingleNode("Comment-List").InsertBefore(nComment, Before.SourceNode)
            Me.pr_Comments.Insert(New KMComment(nComment, Me.pr_Comments), tIndex)
        Else
            Me.pr_SourceNode.SelectSingleNode("Comment-List").AppendChild(nComment)
            Me.pr_Comments.Add(New KMComment(nComment, Me.pr_Comments))

        End If
    End Sub

    Public Sub AppendComment(ByVal commnt As KMComment, Optional ByVal Before As KMComment = Nothing)
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_Comments.Index(Before)
            If tIndex <= 0 Or tIndex > Me.pr_Comments.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the comments of the referenced object")
            ' The passed comment's own node is inserted; a node already in this document is moved
            ' from its old parent, and one from another XmlDocument makes the insert throw.
            Me.pr_SourceNode.SelectSingleNode("Comment-List").InsertBefore(commnt.SourceNode, Before.SourceNode)
            Me.pr_Comments.Insert(commnt, tIndex)
        Else
            Me.pr_SourceNode.SelectSingleNode("Comment-List").AppendChild(commnt.SourceNode)
            Me.pr_Comments.Add(commnt)
        End If
    End Sub

    ' Removes a Comment from the attached Entity
    Public Sub RemoveComment(ByVal Comment As KMComment)
        Comment.Release()
        Me.CommentList.Delete(Comment)
    End Sub

    Public Sub AppendReferenceFile(ByVal FilePath As String, Optional ByVal Before As KMReferenceFile = Nothing, Optional ByVal sAlias As String = "")
        Dim xdocument As Xml.XmlDocument = Me.pr_SourceNode.OwnerDocument
        Dim nRefFil As Xml.XmlElement = xdocument.CreateElement("Reference-File")
        nRefFil.InnerText = FilePath
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_ReferenceFiles.Index(Before)
            If tIndex <= 0 Or tIndex > Me.pr_ReferenceFiles.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the reference files of the referenced object")
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").InsertBefore(nRefFil, Before.SourceNode)
            Me.pr_ReferenceFiles.Insert(New KMReferenceFile(nRefFil, Me.pr_ReferenceFiles), tIndex)
            ' Relies on Insert placing the new entry at tIndex; without Before the new entry is
            ' the last one, at Length.
            If sAlias <> "" Then Me.pr_ReferenceFiles(tIndex).FileAlias = sAlias
        Else
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").AppendChild(nRefFil)
            Me.pr_ReferenceFiles.Add(New KMReferenceFile(nRefFil, Me.pr_ReferenceFiles))
            If sAlias <> "" Then Me.pr_ReferenceFiles(Me.pr_ReferenceFiles.Length).FileAlias = sAlias
        End If
    End Sub

    Public Sub AppendReferenceFile(ByVal Paste As Boolean, ByVal InnerXml As String, Optional ByVal Before As KMReferenceFile = Nothing, Optional ByVal sAlias As String = "")
        Dim xdocument As Xml.XmlDocument = Me.pr_SourceNode.OwnerDocument
        Dim nrefile As Xml.XmlElement = xdocument.CreateElement("Reference-File")
        nrefile.InnerXml = InnerXml
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_ReferenceFiles.Index(Before)
            If tIndex <= 0 Or tIndex > Me.pr_ReferenceFiles.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the reference files of the referenced object")
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").InsertBefore(nrefile, Before.SourceNode)
            Me.pr_ReferenceFiles.Insert(New KMReferenceFile(nrefile, Me.pr_ReferenceFiles), tIndex)
            If sAlias <> "" Then Me.pr_ReferenceFiles(tIndex).FileAlias = sAlias
        Else
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").AppendChild(nrefile)
            Me.pr_ReferenceFiles.Add(New KMReferenceFile(nrefile, Me.pr_ReferenceFiles))
            If sAlias <> "" Then Me.pr_ReferenceFiles(Me.pr_ReferenceFiles.Length).FileAlias = sAlias
        End If
    End Sub

    Public Sub AppendReferenceFile(ByVal reffile As KMReferenceFile, Optional ByVal Before As KMReferenceFile = Nothing, Optional ByVal sAlias As String = "")
        ' The new wrapper shares reffile's XmlElement rather than a copy, so attaching it moves
        ' that element under this object's Reference-File-List.
        Dim nRefil As New KMReferenceFile(CType(reffile.SourceNode, Xml.XmlElement), Me.pr_ReferenceFiles)
        If sAlias <> "" Then nRefil.FileAlias = sAlias
        If Before IsNot Nothing Then
            Dim tIndex As Int32 = Me.pr_ReferenceFiles.Index(Before)
            If tIndex <= 0 Or tIndex > Me.pr_ReferenceFiles.Length Then Throw New IndexOutOfRangeException("Value of Argument 'Before' is not a member of the reference files of the referenced object")
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").InsertBefore(nRefil.SourceNode, Before.SourceNode)
            Me.pr_ReferenceFiles.Insert(nRefil, tIndex)
            If sAlias <> "" Then Me.pr_ReferenceFiles(tIndex).FileAlias = sAlias
        Else
            Me.pr_SourceNode.SelectSingleNode("Reference-File-List").AppendChild(nRefil.SourceNode)
            Me.pr_ReferenceFiles.Add(nRefil)
        End If
    End Sub

    ' Appends an empty entry at the end (index Length) for the caller to fill in.
    Public Function AppendReferenceFile() As KMReferenceFile
        AppendReferenceFile("")
        Return Me.pr_ReferenceFiles(Me.pr_ReferenceFiles.Length)
    End Function

    Public Sub RemoveReferenceFile(ByVal RefFile As KMReferenceFile)
        RefFile.Release()
        Me.ReferenceFileList.Delete(RefFile)
    End Sub

#End Region

#Region "New and Initialize (private)"

    ''' <summary>
    ''' With a Nothing node no lists are built and CommentList and ReferenceFileList return Nothing;
    ''' a subclass that assigns the node later must call the Fill procedures itself.
    ''' </summary>
    Protected Sub New(ByVal ParentEntity As KMBaseObject, ByVal SourceNode As Xml.XmlElement)
        Me.pr_SourceNode = SourceNode
        Me.pr_ParentEntity = ParentEntity
        If Me.pr_SourceNode IsNot Nothing Then
            Me.FillReferenceFileList()
            Me.FillCommentList()
        End If
    End Sub

#End Region

#Region "Public Properties and Methods"

    Public Property UID() As String
        Get
            ' Requires an existing UID attribute; otherwise SelectSingleNode returns Nothing and
            ' both get and set throw, and the setter never creates it.
            Return Me.pr_SourceNode.SelectSingleNode("@UID").Value
        End Get
        Set(ByVal Value As String)
            Me.pr_SourceNode.SelectSingleNode("@UID").Value = Value
        End Set
    End Property

#End Region

#Region "Private Procedures"

    Protected Friend Sub FillReferenceFileList()
        ' Creating the missing element here lets the AppendReferenceFile methods use
        ' SelectSingleNode("Reference-File-List") without a null check.
        If Me.pr_SourceNode.SelectSingleNode("Reference-File-List") Is Nothing Then Me.pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("Reference-File-List"))
        Dim xrefileList As Xml.XmlNodeList = Me.pr_SourceNode.SelectNodes("Reference-File-List/Reference-File")
        Dim xrefile As Xml.XmlNode
        ' Each call replaces the list with new wrappers, so wrapper objects handed out earlier are
        ' not the instances held in the new list.
        Me.pr_ReferenceFiles = New KMReferenceFileList
        For Each xrefile In xrefileList
            Me.ReferenceFileList.Add(New KMReferenceFile(CType(xrefile, Xml.XmlElement), Me.pr_ReferenceFiles))
        Next
    End Sub

    ' FillCommentList can be called to refresh the entitycommentlist.
    '         This should not be necesary but is required here to maintain consistency between Kosmos' internal list and the XmlDocument structure.
    '         The problem is, and has been for a long time caused by the user not manipulating the XmlDocument (which is wrong),
    '         but by the actual underlying control systems (VB.NET/PKM_Applications) that do not necessarely have to notice
    '         whether something happens within the windows client or from within the "hidden object" as they have been instaniated over each other.
    '         It is a bug to the architecture but felt never necessary to address. Now I release the 2D architecture for 3D and better accuracy control,
    '         I need to resolve such bugs and make better data structures overall. (30 jan 2008)
    Protected Friend Sub FillCommentList()
        ' AppendComment depends on this element existing, as the reference file methods do on
        ' theirs.
        If Me.pr_SourceNode.SelectSingleNode("Comment-List") Is Nothing Then Me.pr_SourceNode.AppendChild(Me.pr_SourceNode.OwnerDocument.CreateElement("Comment-List"))
        Dim xCommentList As Xml.XmlNodeList = Me.pr_SourceNode.SelectNodes("Comment-List/Comment")
        Dim xComment As Xml.XmlNode
        Me.pr_Comments = New KMCommentList
        For Each xComment In xCommentList
            Me.CommentList.Add(New KMComment(CType(xComment, Xml.XmlElement), Me.pr_Comments))
        Next
    End Sub

#End Region


End Class

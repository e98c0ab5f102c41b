Imports System.Xml
Imports System.Reflection

''' <summary>
''' Base for list items backed by one XML element. Getters and setters read and write that node
''' directly, so the document holds the item's values.
''' </summary>
Public MustInherit Class KMListItem

    Public ReadOnly pr_SourceNode As XmlElement
    Public ReadOnly pr_ParentList As KMList
    ''' <summary>
    ''' For each property marked PropertyStore, this adds an empty attribute or child element named
    ''' after the property when one is missing. Getters can then call InnerText without a Nothing
    ''' check. It runs in the base constructor, before any derived constructor body.
    ''' </summary>
    Protected Sub EnsurePropertyNodes()
        For Each thisProp As PropertyInfo In Me.GetType.GetProperties()
            If thisProp.IsDefined(GetType(PropertyStoreAttribute), True) Then
                Dim thisAttribute As PropertyStoreAttribute = Attribute.GetCustomAttribute(thisProp, GetType(PropertyStoreAttribute))
                Dim xPath As String = thisProp.Name
                If thisAttribute.StoreType = PropertyStoreType.Attribute Then
                    xPath = "@" & xPath
                End If
                If pr_SourceNode.SelectSingleNode(xPath) Is Nothing Then
                    Dim thisNode As XmlNode
                    If thisAttribute.StoreType = PropertyStoreType.Attribute Then
                        thisNode = pr_SourceNode.OwnerDocument.CreateAttribute(thisProp.Name)
                        pr_SourceNode.Attributes.Append(thisNode)
                    Else
                        thisNode = pr_SourceNode.OwnerDocument.CreateElement(thisProp.Name)
                        pr_SourceNode.AppendChild(thisNode)
                    End If
                End If
            End If
        Next
    End Sub

    Friend Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)
        pr_SourceNode = SourceNode
        pr_ParentList = ParentList
        EnsurePropertyNodes()
    End Sub

    ''' <summary>
    ''' Detaches the node from the document only. The item stays in its KMList.
    ''' </summary>
    Public Sub Release()
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
    End Sub

    Friend ReadOnly Property SourceNode() As XmlNode
        Get
            Return pr_SourceNode
        End Get
    End Property

    ''' <summary>
    ''' The Groups attribute holds names between bars, for example "|A|B|". The first group creates
    ''' the attribute with both a leading and a trailing bar.
    ''' </summary>
    Public Sub includeInGroup(ByVal groupName As String)
        'Adds the node to the group
        Dim currGroups As String = pr_SourceNode.GetAttribute("Groups")
        If currGroups = "" Then
            pr_SourceNode.Attributes.Append(pr_SourceNode.OwnerDocument.CreateAttribute("Groups")).Value = "|" & groupName & "|"
        Else
            If currGroups.IndexOf("|" & groupName & "|") < 0 Then
                pr_SourceNode.Attributes("Groups").Value = currGroups & groupName & "|"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes "|name|", leaving one bar, from the list. For example, "|A|B|" without B becomes "|A|". The attribute
    ''' is dropped when only "|" is left.
    ''' </summary>
    Public Sub deleteFromGroup(ByVal groupName As String)
        'Removes the node from the group
        Dim currGroups As String = pr_SourceNode.GetAttribute("Groups")
        If currGroups <> "" Then
            pr_SourceNode.Attributes("Groups").Value = currGroups.Replace("|" & groupName & "|", "|")
        End If

        If pr_SourceNode.GetAttribute("Groups") = "|" Then
            pr_SourceNode.Attributes.Remove(pr_SourceNode.Attributes("Groups"))
        End If
    End Sub

    Public Sub reselectGroup(ByVal newGroupName As String, ByVal oldGroupName As String)
        'Changes the name of the selected group
        Dim currGroups As String = pr_SourceNode.GetAttribute("Groups")
        If currGroups <> "" Then
            pr_SourceNode.Attributes("Groups").Value = currGroups.Replace("|" & oldGroupName & "|", "|" & newGroupName & "|")
        End If
    End Sub

    ''' <summary>
    ''' Matches the name with its surrounding bars, so "A" does not match "|AB|".
    ''' </summary>
    Public Function isInGroup(ByVal groupName As String) As Boolean
        'Returns true if the given group name occurs in the groups list for this variable
        Dim currGroups As String = pr_SourceNode.GetAttribute("Groups")
        Return IIf(currGroups.IndexOf("|" & groupName & "|") > -1, True, False)
    End Function

    ''' <summary>
    ''' Example: "a b" followed by CR LF becomes "a&amp;#32;b&amp;#13;". The LF is dropped, so a CR
    ''' LF pair survives as a single entity.
    ''' </summary>
    Protected Function convertStringToXML(ByVal str As String) As String
        'This function substitutes characters in the input string with 
        'XML character entities. This allows field or comment data to be 
        'etransported easily within an XML document without worrying 
        'about problems resulting from whitespace or special characters
        'in text fields. All conversion to XML in the PKM should be done
        'through this function to ensure stability.
        Dim convStr As String = ""
        Dim nextChar As Char
        For Each nextChar In str.ToCharArray
            Select Case nextChar
                Case " "
                    convStr += "&#32;"
                Case vbCr
                    convStr += "&#13;"
                Case vbTab
                    convStr += "&#9;"
                Case vbLf
                Case Else
                    convStr += nextChar
            End Select
        Next
        Return convStr
    End Function

    ''' <summary>
    ''' Example: "a&amp;#32;b" becomes "a b", and "&amp;#13;" becomes vbNewLine. After a match,
    ''' count skips the four remaining characters of the entity.
    ''' </summary>
    Protected Function convertXMLtoString(ByVal str As String) As String
        'This function substitutes XML character entities in the input
        'string with their appropraite character equivalents. This
        'function is the inverse of convertStringtoXML above. Calls to
        'fetch fields or comments from nodes in the PKM should be routed
        'through this function to decode any character entities that
        'may confuse the reader or writer.
        Dim cnt As Integer
        Dim cvStr As String = ""
        Dim count As Integer = 0

        For cnt = 0 To str.Length - 1
            If cnt < str.Length - 3 And str.Substring(cnt).StartsWith("&#32;") Then
                cvStr += " "
                count = 4
            ElseIf cnt < str.Length - 2 And str.Substring(cnt).StartsWith(vbTab) Then
                cvStr += "&#9;"
                count = 3
            ElseIf cnt < str.Length - 3 And str.Substring(cnt).StartsWith("&#13;") Then
                cvStr += vbNewLine
                count = 4
            Else
                If count > 0 Then
                    count -= 1
                Else
                    cvStr &= str.ToCharArray()(cnt)
                End If
            End If
        Next

        Return cvStr
    End Function


    ''' <summary>
    ''' Returns False and changes nothing when fewer than rws earlier siblings exist. Otherwise the
    ''' node is moved first, then the list entry, so the list order keeps following the sibling
    ''' order.
    ''' </summary>
    Public Function MoveUp(ByVal rws As Integer) As Boolean
        'Moves this item up <i>rws</i> rows in the list
        'Return True if the item was successfully moved
        Dim TreeItem As XmlNode = pr_SourceNode.PreviousSibling
        For X As Integer = 1 To rws - 1
            If TreeItem Is Nothing Then Exit Function
            TreeItem = TreeItem.PreviousSibling
        Next
        If TreeItem Is Nothing Then Exit Function
        'Actually move the item
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        TreeItem.ParentNode.InsertBefore(pr_SourceNode, TreeItem)
        'Move within list
        Dim idx As Integer = pr_ParentList.Index(Me)
        pr_ParentList.Delete(Me)
        pr_ParentList.Insert(Me, idx - rws)
        Return True
    End Function
    ''' <summary>
    ''' Delete shrinks the list by one. When idx + rws is past the new end, the item is appended
    ''' instead of inserted.
    ''' </summary>
    Public Function MoveDown(ByVal rws As Integer) As Boolean
        'Moves this item down <i>rws</i> rows in the list
        'Return True if the item was successfully moved
        Dim TreeItem As XmlNode = pr_SourceNode.NextSibling
        For x As Integer = 1 To rws - 1
            If TreeItem Is Nothing Then Exit Function
            TreeItem = TreeItem.NextSibling
        Next
        If TreeItem Is Nothing Then Exit Function
        'Actually move the item
        pr_SourceNode.ParentNode.RemoveChild(pr_SourceNode)
        TreeItem.ParentNode.InsertAfter(pr_SourceNode, TreeItem)
        Dim idx As Integer = pr_ParentList.Index(Me)
        pr_ParentList.Delete(Me)
        If idx + rws > pr_ParentList.Length() Then
            pr_ParentList.Add(Me)
        Else
            pr_ParentList.Insert(Me, idx + rws)
        End If
        Return True
    End Function
    ''' <summary>
    ''' A negative DirRows moves up by its size. Zero or a positive value moves down.
    ''' </summary>
    Public Function Move(ByVal DirRows As Int16) As Boolean
        If DirRows < 0 Then
            Return MoveUp(-DirRows)
        Else
            Return MoveDown(DirRows)
        End If
    End Function

End Class

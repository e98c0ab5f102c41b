' Represents a reference to a variable, stored as an element with a UID attribute, source path,
' source UID and an embedded Ent-Attribute child wrapped in EmbAttribute, which holds its value,
' description, comments and reference files. The constructor guarantees that child exists, and
' every embedded member forwards to EmbAttribute. Renaming through the UID setter rewrites
' brace-delimited references to the old name elsewhere in the document before storing the new UID,
' and name decodes the same UID layout for display.
Imports System.Xml

Public Class KMReference
    Inherits KMListItem

    Private sourceAttr As KMEntAttribute
    Public EmbAttribute As KMEntAttribute

    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)

        MyBase.New(SourceNode, ParentList)

        ' An existing Ent-Attribute child is reused, so a node cloned by Copy keeps its embedded
        ' data; otherwise a skeleton with value 0 and empty description, derivation and reference
        ' lists is built and appended.
        Dim refAttNode As XmlElement = SourceNode.SelectSingleNode("Ent-Attribute")
        If refAttNode Is Nothing Then
            Const refAttText As String = "<Att-Name>EmbededAttribute</Att-Name> " & _
                                         "<Att-Value>0</Att-Value> " & _
                                         "<Att-Description/> " & _
                                         "<Att-Derivation><Att-Derivation-Expression-List/></Att-Derivation>" & _
                                         "<Att-Local-Reference-List/>"
            refAttNode = pr_SourceNode.OwnerDocument.CreateElement("Ent-Attribute")
            refAttNode.InnerXml = refAttText
            SourceNode.AppendChild(refAttNode)
        End If
        EmbAttribute = New KMEntAttribute(Nothing, refAttNode, Nothing)

    End Sub

    Public Property EmbeddedValue() As String
        Get
            Return EmbAttribute.Value
        End Get
        Set(ByVal Value As String)
            EmbAttribute.Value = Value
        End Set
    End Property

    Public Property EmbeddedDescription() As String
        Get
            Return EmbAttribute.Description
        End Get
        Set(ByVal Value As String)
            EmbAttribute.Description = Value
        End Set
    End Property

    Public Property UID() As String
        Get
            Return pr_SourceNode.SelectSingleNode("@UID").InnerText
        End Get
        Set(ByVal Value As String)
            'Updates the name of the variable if it has changed
            'and potentially updates all fields and derived attributes
            'which reference it.
            Dim oldVarName As String = pr_SourceNode.SelectSingleNode("@UID").InnerText
            Dim newVarName As String = Value

            ' References are rewritten only when an old UID exists; with an empty one the new
            ' value is simply stored below.
            If oldVarName.Length > 0 Then 'This should always happen, the 0 condition is for ad hoc references

                ' Global case: both UIDs start with "G". The prefix is dropped, e.g. "GRate"
                ' renamed to "GPrice" gives "Rate" and "Price", and every "{Rate}" under this
                ' document's root entity becomes "{Price}".
                If oldVarName.Substring(0, 1) = "G" AndAlso newVarName.Length > 0 AndAlso newVarName.Substring(0, 1) = "G" Then 'this means global references...

                    oldVarName = oldVarName.Substring(1)
                    newVarName = newVarName.Substring(1)
                    updateGlobalReferences(PKM.getRootEntity(pr_SourceNode.OwnerDocument), oldVarName, newVarName)

                ElseIf oldVarName.Length > 37 AndAlso newVarName.Length > 37 AndAlso oldVarName.Substring(0, 1) <> "G" AndAlso newVarName.Substring(0, 1) = "L" Then

                    Dim tAtt As XmlElement
                    oldVarName = oldVarName.Substring(1, oldVarName.Length - 37)
                    newVarName = newVarName.Substring(1, newVarName.Length - 37)
                    ' Local references are rewritten only inside this node's grandparent element;
                    ' if either ancestor is missing nothing is rewritten. Any other mix of
                    ' prefixes and lengths stores the new UID without touching references.
                    tAtt = pr_SourceNode.ParentNode
                    If tAtt IsNot Nothing Then
                        tAtt = tAtt.ParentNode
                        If tAtt IsNot Nothing Then
                            updateLocalReferences(tAtt, oldVarName, newVarName)
                        End If
                    End If
                End If
            End If

            pr_SourceNode.SelectSingleNode("@UID").InnerText = Value

        End Set
    End Property

    ''' <summary>
    ''' Names go through convertStringToXML so the search matches the encoded form, e.g. "My Var"
    ''' becomes "My&amp;#32;Var" and "{My&amp;#32;Var}" is replaced. Each entity's comments,
    ''' attribute comments, expression comments and derivation expression text are rewritten, then
    ''' every sub-entity is handled recursively, covering the whole tree below tEntity.
    ''' </summary>
    Private Sub updateGlobalReferences(ByVal tEntity As XmlElement, ByVal oldVarName As String, ByVal newVarName As String)
        Dim tEnt As XmlElement
        Dim tAtt As XmlElement
        Dim tExp As XmlElement
        Dim tCmt As XmlElement
        Dim oldFieldName As String = convertStringToXML(oldVarName)
        Dim newFieldName As String = convertStringToXML(newVarName)

        For Each tCmt In tEntity.SelectNodes("Comment-List/Comment")
            'Substitute refs in comments
            tCmt.InnerText = tCmt.InnerText.Replace("{" & oldFieldName & "}", "{" & newFieldName & "}")
        Next

        For Each tAtt In tEntity.SelectNodes("Attribute-List/Ent-Attribute")
            'Substitute refs in comments
            For Each tCmt In tAtt.SelectNodes("Comment-List/Comment")
                tCmt.InnerText = tCmt.InnerText.Replace("{" & oldFieldName & "}", "{" & newFieldName & "}")
            Next

            'Substitute refs in derivation expesssions
            For Each tExp In tAtt.SelectNodes("Att-Derivation/Att-Derivation-Expression-List/DExp")
                'Substitute comments in that expression
                For Each tCmt In tExp.SelectNodes("Comment-List/Comment")
                    tCmt.InnerText = tCmt.InnerText.Replace("{" & oldFieldName & "}", "{" & newFieldName & "}")
                Next
                ' Each DExp must contain an Att-Derivation-Expression child, since its full text
                ' is read and written back here.
                tExp.SelectSingleNode("Att-Derivation-Expression").InnerText = tExp.SelectSingleNode("Att-Derivation-Expression").InnerText.Replace("{" & oldFieldName & "}", "{" & newFieldName & "}")
            Next
        Next

        'recurse for each sub entity
        For Each tEnt In tEntity.SelectNodes("Sub-Entity-List/KM-Entity")
            updateGlobalReferences(tEnt, oldVarName, newVarName)
        Next

    End Sub

    ''' <summary>
    ''' Same replacement as the global version but with double braces, e.g. "{{Rate}}" to
    ''' "{{Price}}", applied only to the given element's comments and derivation expressions,
    ''' without recursion.
    ''' </summary>
    Private Sub updateLocalReferences(ByVal tAtt As XmlElement, ByVal oldVarName As String, ByVal newVarName As String)
        Dim tExp As XmlElement
        Dim tCmt As XmlElement

        Dim oldFieldName As String = convertStringToXML(oldVarName)
        Dim newFieldName As String = convertStringToXML(newVarName)

        'Substitute refs in comments
        For Each tCmt In tAtt.SelectNodes("Comment-List/Comment")
            tCmt.InnerText = tCmt.InnerText.Replace("{{" & oldFieldName & "}}", "{{" & newFieldName & "}}")
        Next

        'Substitute refs in derivation expesssions
        For Each tExp In tAtt.SelectNodes("Att-Derivation/Att-Derivation-Expression-List/DExp")
            'Substitute comments in that expression
            For Each tCmt In tExp.SelectNodes("Comment-List/Comment")
                tCmt.InnerText = tCmt.InnerText.Replace("{{" & oldFieldName & "}}", "{{" & newFieldName & "}}")
            Next
            tExp.SelectSingleNode("Att-Derivation-Expression").InnerText = tExp.SelectSingleNode("Att-Derivation-Expression").InnerText.Replace("{{" & oldFieldName & "}}", "{{" & newFieldName & "}}")
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the setter's parsing: "GRate" gives "Rate"; any other UID longer than 37 characters
    ''' loses its first character and last 36 whatever its prefix; shorter UIDs come back whole, and
    ''' an empty UID gives "".
    ''' </summary>
    Public ReadOnly Property name() As String
        Get
            Dim StrValue As String = pr_SourceNode.SelectSingleNode("@UID").InnerText
            Dim len As Integer = StrValue.Length
            If len > 0 Then
                If StrValue.Substring(0, 1) = "G" Then
                    Return StrValue.Substring(1)
                ElseIf len > 37 Then
                    Return StrValue.Substring(1, len - 37)
                Else
                    Return StrValue
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property PathName() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Source-PKM").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Source-PKM").InnerText = Value
        End Set
    End Property

    Public Property isSystemNamed() As Boolean
        Get
            ' The attribute text is parsed with CBool, so it must convert to a Boolean; the setter
            ' writes the Boolean's string form.
            Return CBool(pr_SourceNode.SelectSingleNode("@SystemNamed").InnerText)
        End Get
        Set(ByVal Value As Boolean)
            pr_SourceNode.SelectSingleNode("@SystemNamed").InnerText = Value
        End Set
    End Property

    Public Property SourceUID() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Source-UID").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Source-UID").InnerText = Value
        End Set
    End Property

    ''' <summary>
    ''' Held only in memory, not written to the node, so a Copy does not carry it.
    ''' </summary>
    Public Property DirectSourceAttribute() As KMEntAttribute
        Get
            Return sourceAttr
        End Get
        Set(ByVal Value As KMEntAttribute)
            sourceAttr = Value
        End Set
    End Property

    ''' <summary>
    ''' Deep-clones the element, embedded attribute included, into a new reference with no parent
    ''' list.
    ''' </summary>
    Public Function Copy() As KMReference
        Return New KMReference(pr_SourceNode.CloneNode(True), Nothing)
    End Function

    Public ReadOnly Property CommentList() As KMCommentList
        Get
            Return EmbAttribute.CommentList
        End Get
    End Property
    ''' <summary>
    ''' All AppendComment and AppendReferenceFile overloads forward to the embedded attribute,
    ''' passing Nothing as the position and an empty alias where the caller gives none.
    ''' </summary>
    Public Sub AppendComment(ByVal paste As Boolean, ByVal InnerXml As String, Optional ByVal Before As KMComment = Nothing)
        EmbAttribute.AppendComment(paste, InnerXml, Before)
    End Sub

    Public Sub AppendComment(ByVal CommentText As String)
        EmbAttribute.AppendComment(CommentText, Nothing)
    End Sub

    Public Sub AppendComment(ByVal Comment As KMComment)
        EmbAttribute.AppendComment(Comment, Nothing)
    End Sub

    Public Sub AppendReferenceFile(ByVal File As KMReferenceFile)
        EmbAttribute.AppendReferenceFile(File, Nothing, "")
    End Sub

    Public Sub AppendReferenceFile(ByVal File As String)
        EmbAttribute.AppendReferenceFile(File, Nothing, "")
    End Sub
    Public Sub AppendReferenceFile(ByVal paste As Boolean, ByVal InnerXml As String, Optional ByVal Before As KMReferenceFile = Nothing, Optional ByVal sAlias As String = "")
        EmbAttribute.AppendReferenceFile(paste, InnerXml, Before, sAlias)
    End Sub

    Public Overrides Function ToString() As String
        Return "KM-Reference: " & Me.UID
    End Function
End Class

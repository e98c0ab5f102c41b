Imports ElbeVik
''' <summary>
''' Wraps a model object in tag so a tree or grid row can show Name, UID, Value, Mark and Path, with
''' each property choosing its result by the exact runtime full type name of tag.
''' </summary>
Class ItemPtr
    Public tag
    Public ParentTag
    Public ParentAttributeTag
    Public ParentVariableTag
    Public ParentDerivationTag
    Public gridIndex
    ''' <summary>
    ''' ParentTag stays Nothing here, so a KMReferenceFile built this way reports "&lt;no parent
    ''' tag&gt;" as its UID; gridIndex defaults to 0.
    ''' </summary>
    Sub New(ByVal Item As Object, Optional ByVal ind As Integer = 0)        '' objects contained in: Tree, Entity Link
        tag = Item
        gridIndex = ind
    End Sub
    Sub New(ByVal Item As Object, ByVal ItemParent As Object, Optional ByVal ind As Integer = 0)
        tag = Item
        ParentTag = ItemParent
        gridIndex = ind
    End Sub
    ''' <summary>
    ''' Matching is on the exact full type name string, so any other type, including subclasses,
    ''' falls to Case Else and uses late-bound Name; e.g. a KMEntAttribute named Width with Value 5
    ''' gives "Width = 5".
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case tag.GetType.FullName
            Case "ElbeVik.KMReferenceFile"
                Return CType(tag, KMReferenceFile).FileName & " => " & CType(tag, KMReferenceFile).Path
            Case "ElbeVik.KMEntAttribute"
                Return tag.Name & " = " & CType(tag, KMEntAttribute).Value.ToString
            Case "ElbeVik.KMLocalVar"
                Return tag.Name & " = " & CType(tag, KMLocalVar).SourceAttribute.Value
            Case "ElbeVik.KMGlobalVar"
                Return tag.Name & " = " & CType(tag, KMGlobalVar).SourceAttribute.Value
            Case "ElbeVik.KMReference"
                Return tag.Name & " = " & CType(tag, KMReference).EmbAttribute.Value
            Case Else
                Return tag.Name
        End Select
    End Function
    ''' <summary>
    ''' A KMReferenceFile shows its FileName; every other type uses its own late-bound Name.
    ''' </summary>
    Public ReadOnly Property Name()
        Get
            Select Case tag.GetType.FullName
                Case "ElbeVik.KMReferenceFile"
                    Return CType(tag, ElbeVik.KMReferenceFile).FileName
                Case Else
                    Return tag.Name
            End Select
        End Get
    End Property
    Public ReadOnly Property UID()
        Get
            Select Case tag.GetType.FullName
                Case "ElbeVik.KMReferenceFile"
                    ' A reference file has no UID of its own here, so it borrows its parent's; any
                    ' exception from the late-bound ParentTag.UID becomes "<Unavailable>".
                    Try
                        If ParentTag Is Nothing Then Return "<no parent tag>" Else Return ParentTag.UID
                    Catch e As Exception
                        Return "<Unavailable>"
                    End Try
                Case Else
                    Return tag.UID
            End Select
        End Get
    End Property
    Public ReadOnly Property Value()
        Get
            ' These cases give the same right-hand text that ToString puts after " = ", so a new
            ' type added to one Select should be added to the other.
            Select Case tag.GetType.FullName
                Case "ElbeVik.KMReferenceFile"
                    Return CType(tag, KMReferenceFile).Path
                Case "ElbeVik.KMEntAttribute"
                    Return CType(tag, ElbeVik.KMEntAttribute).Value.ToString
                Case "ElbeVik.KMLocalVar"
                    Return CType(tag, KMLocalVar).SourceAttribute.Value
                Case "ElbeVik.KMGlobalVar"
                    Return CType(tag, KMGlobalVar).SourceAttribute.Value
                Case "ElbeVik.KMReference"
                    Return CType(tag, KMReference).EmbAttribute.Value
                Case Else
                    Return tag.Name   'default behaviour is to return the name
            End Select
        End Get
    End Property
    Public ReadOnly Property Mark()
        Get
            ' Read afresh on every access against the current group of the main form's current
            ' PKM, so a bound Mark column follows group changes.
            Return tag.isInGroup(frmPKMMain.CurrentPKM.currentGroup)
        End Get
    End Property
    Public ReadOnly Property Path()
        Get
            Return tag.Path
        End Get
    End Property
End Class
''' <summary>
''' Thin late-bound wrapper that exposes the wrapped item's Description as AttributeDescription
''' beside Name, Mark and UID.
''' </summary>
Class AttDescPtr
    Public tag
    Sub New(ByVal Item)
        tag = Item
    End Sub

    Public ReadOnly Property Name()
        Get
            Return tag.Name
        End Get
    End Property
    Public ReadOnly Property Mark()
        Get
            Return tag.isInGroup(frmPKMMain.CurrentPKM.currentGroup)
        End Get
    End Property
    Public ReadOnly Property UID()
        Get
            Return tag.UID
        End Get
    End Property
    Public ReadOnly Property AttributeDescription()
        Get
            Return tag.Description
        End Get
    End Property
End Class

''' <summary>
''' Row for one derivation expression of an item, keeping its position in DerivationExpressionIndex.
''' </summary>
Class DExpPtr
    Public tag
    Public parentVariableTag As KMReference
    Public parentAttributeTag As KMEntAttribute
    Public DerivationExpressionText As String
    Public DerivationExpressionIndex As Integer
    Sub New(ByVal Item As Object, ByVal index As Integer)
        tag = Item
        ' The text is read once here, so later reassignment of Item.DExpression does not change
        ' DerivationExpressionText.
        DerivationExpressionText = Item.DExpression
        DerivationExpressionIndex = index
        parentVariableTag = Nothing
        parentAttributeTag = Nothing
    End Sub
    Public ReadOnly Property Name()
        Get
            Return tag.Name
        End Get
    End Property
    Public ReadOnly Property Mark()
        Get
            Return tag.isInGroup(frmPKMMain.CurrentPKM.currentGroup)
        End Get
    End Property
    Public ReadOnly Property UID()
        Get
            'returns the variable cuid
            Return tag.Parent.Parent.UID
        End Get
    End Property

End Class
''' <summary>
''' Holds one search hit: the text found, the item and text type it came from, and optional entity,
''' attribute and variable context used to build a readable path.
''' </summary>
Class MatchPtr
    Public ParentTag
    Public TextItem
    Public TextType As KMTextType
    Public parentAttributeTag
    Public parentEntityTag
    Public ParentVariableTag
    Public foundText As String
    Public gridIndex As Integer
    Sub New(ByVal Parent As Object, ByVal tTextItem As Object, ByVal tTextType As KMTextType, ByVal txt As String, Optional ByVal ind As Integer = 0)
        ParentTag = Parent
        TextItem = tTextItem
        TextType = tTextType
        parentAttributeTag = Nothing
        parentEntityTag = Nothing
        ParentVariableTag = Nothing
        foundText = txt
        gridIndex = ind
    End Sub
    ''' <summary>
    ''' This overload sets entity and attribute context but leaves ParentVariableTag Nothing and
    ''' gridIndex 0.
    ''' </summary>
    Sub New(ByVal Parent As Object, ByVal tTextItem As Object, ByVal tTextType As KMTextType, _
            ByVal ParAttribute As Object, ByVal ParEntity As Object, ByVal txt As String)
        ParentTag = Parent
        TextItem = tTextItem
        TextType = tTextType
        parentAttributeTag = ParAttribute
        parentEntityTag = ParEntity
        foundText = txt
    End Sub
    Public Overrides Function ToString() As String
        Dim msg As String
        Dim str As String = ""
        Dim PT As String = ""
        ' A parent without a readable Name is shown as "*" instead of failing the whole string.
        Try
            PT = ParentTag.Name
        Catch ex As Exception
            PT = "*"
        End Try
        ' With a variable but no entity the prefix is just "Global "; otherwise, e.g. entity E1
        ' and attribute A give "Ent:E1=>Attr:A=>", and no context at all gives "Root ".
        If parentEntityTag Is Nothing And Not ParentVariableTag Is Nothing Then
            str = "Global "
        Else
            If Not parentEntityTag Is Nothing Then str &= "Ent:" & parentEntityTag.Name & "=>"
            If Not parentAttributeTag Is Nothing Then str &= "Attr:" & parentAttributeTag.Name & "=>"
            If Not ParentVariableTag Is Nothing Then str &= "Var:" & ParentVariableTag.Name & "=>"
            If str = "" Then str = "Root "
        End If
        ' The text type is shown through frmSearch.KMText_Type, and the item both as its runtime
        ' type name and its ToString, followed by the matched text.
        msg = TypeName(ParentTag) & ":" & PT & " TextType=" & frmSearch.KMText_Type(TextType) _
         & " text: " & TextItem.GetType.ToString & "=" & TextItem.ToString & " foundtext=" & foundText
        msg = str & msg
        Return msg
    End Function
End Class

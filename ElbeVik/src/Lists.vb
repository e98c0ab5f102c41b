Public Class KMPKMList
    Inherits KMList
    ''' <summary>
    ''' Returns the element at Index cast to PKM, so an element of another type stored in the shared
    ''' mCol makes the cast throw rather than return Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As PKM
        Get
            Return CType(mCol.Item(Index), PKM)
        End Get
    End Property
    ''' <summary>
    ''' Appends straight to the inherited mCol without going through any base-class method, so this
    ''' list accepts only PKM items through this call.
    ''' </summary>
    Sub Add(ByVal Item As PKM)
        mCol.Add(Item)
    End Sub
    ''' <summary>
    ''' Overloads adds a PKM-typed signature beside the base Delete and forwards the item to it
    ''' unchanged, so removal follows whatever rule the base class applies.
    ''' </summary>
    Overloads Sub Delete(ByVal Item As PKM)
        MyBase.Delete(Item)
    End Sub

End Class
Public Class KMHandleList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            ' CStr converts the stored element to text rather than only casting it, so a
            ' non-string handle such as the number 42 comes back as "42".
            Return CStr(mCol.Item(Index))
        End Get
    End Property
End Class
Public Class KMAttributeList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMEntAttribute
        Get
            ' Each typed list below shares this pattern: the default property reads the inherited
            ' mCol and casts the element to the list's own type, and there is no Add of its own.
            Return CType(mCol.Item(Index), KMEntAttribute)
        End Get
    End Property
End Class
Public Class KMEntityList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMEntity
        Get
            Return CType(mCol.Item(Index), KMEntity)
        End Get
    End Property
End Class
Public Class KMPropertyList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMProperty
        Get
            Return CType(mCol.Item(Index), KMProperty)
        End Get
    End Property
End Class

Public Class KMCommentFieldList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMCommentField
        Get
            Return CType(mCol.Item(Index), KMCommentField)
        End Get
    End Property
End Class

Public Class KMDraftList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMDraft
        Get
            Return CType(mCol.Item(Index), KMDraft)
        End Get
    End Property
End Class
Public Class KMDraftItemList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMDraftItem
        Get
            Return CType(mCol.Item(Index), KMDraftItem)
        End Get
    End Property
End Class
Public Class KMFormatTemplateList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMFormatTemplate
        Get
            Return CType(mCol.Item(Index), KMFormatTemplate)
        End Get
    End Property
    ''' <summary>
    ''' Only runs the base constructor, so any setup of mCol comes from KMList.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class
Public Class KMCommentList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMComment
        Get
            Return CType(mCol.Item(Index), KMComment)
        End Get
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
End Class
Public Class KMReferenceFileList
    Inherits KMList

    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMReferenceFile
        Get
            ' Any Index of zero or below, such as 0 or -3, yields Nothing without touching mCol,
            ' so callers must check the result for Nothing. Indices of 1 and above go to mCol and
            ' are cast as in the other lists.
            If Index < 1 Then Return Nothing

            Return CType(mCol.Item(Index), KMReferenceFile)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class
Public Class KMAttDerivationExpressionList
    Inherits KMList

    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMDExp
        Get
            ' Any exception from the lookup or the cast, such as an index out of range, is caught
            ' here instead of reaching the caller.
            Try
                Return CType(mCol.Item(Index), KMDExp)
            Catch ex As Exception
                ' Shows the full exception text in a modal message box and then returns Nothing,
                ' so the caller receives Nothing after the user dismisses the box.
                MsgBox("KMAttDerivationExpressionList.Item Error:" & vbCrLf & ex.ToString)
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class


Public Class KMReferenceList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMReference
        Get
            Return CType(mCol.Item(Index), KMReference)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class KMAlertList
    Inherits KMList
    Default Public ReadOnly Property Item(ByVal Index As Integer) As KMAlert
        Get
            Return CType(mCol.Item(Index), KMAlert)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Imports ElbeVik
''' <summary>
''' Search list entry for a note: the comment, its position in its list and, for notes of a
''' variable, the variable. The text is read once, when the entry is made.
''' </summary>
Class CommentPtr
    Public tag As KMComment
    Public ParentVariableTag As KMReference
    Public CommentText As String
    Public CommentIndex As Integer
    Sub New(ByVal Item As KMComment, ByVal index As Integer)
        tag = Item
        CommentText = Item.uText
        CommentIndex = index
        ParentVariableTag = Nothing
    End Sub
    Public ReadOnly Property Mark()
        Get
            Return tag.isInGroup(frmPKMMain.CurrentPKM.currentGroup)
        End Get
    End Property
End Class

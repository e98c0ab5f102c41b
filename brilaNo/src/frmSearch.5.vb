' Walks a KMEntity tree recursively and flattens it into lists of ItemPtr entries for the search
' form: subentities, attributes, reference files, comments and local references, plus the
' reference files of the global variables held by LIPKM. Each Build method handles a parent's own
' items before it recurses into the subentities, so each list comes out in depth-first order.
' Every ItemPtr holds the item, its immediate owner and a position counter, and some also carry
' tags naming the attribute, variable and derivation expression the item sits under. The go-to
' button acts on the row selected in the listed-items grid.
Option Strict Off
Option Explicit On

Imports brilaNo.GUIModules
Imports ElbeVik

Partial Public Class frmSearch

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Supplies GlobalReferenceList to BuildReferenceFileListForGlobalVariables, so it must be set
    ''' before that method runs.
    ''' </summary>
    Dim LIPKM As PKM
    ''' <summary>
    ''' BuildCommentsListForGoToLT calls Add on this directly, so it must already hold a Collection
    ''' when that method is called.
    ''' </summary>
    Dim commentText As Collection 'contains ItemPtr objects for comments found

    ''' <summary>
    ''' Adds every descendant of ParentEntity to entNames, but not ParentEntity itself, in
    ''' pre-order. For a root with children A (which has child A1) and B, the order is A, A1, B.
    ''' Entities always get position 0.
    ''' </summary>
    Private Sub BuildEntList(ByVal ParentEntity As KMEntity)
        Dim nextEnt As KMEntity
        Dim ents As KMEntityList = ParentEntity.SubEntityList
        Dim ent As ItemPtr
        For Each nextEnt In ents
            ent = New ItemPtr(nextEnt, 0)
            entNames.Add(ent)
            Call BuildEntList(nextEnt)
        Next nextEnt

    End Sub

    ''' <summary>
    ''' Adds ParentEntity's own attributes to attNames before it recurses into each subentity.
    ''' Unlike BuildEntList, the root's entries are included here.
    ''' </summary>
    Private Sub BuildAttList(ByVal ParentEntity As KMEntity)
        Dim nextAtt As KMEntAttribute
        Dim ents As KMEntityList = ParentEntity.SubEntityList
        Dim atts As KMAttributeList = ParentEntity.AttributeList
        Dim att As ItemPtr
        'add the attributes to the list
        For Each nextAtt In atts
            att = New ItemPtr(nextAtt, 0)
            attNames.Add(att)
        Next
        'recurse for the subentity attributes
        For Each nextEnt As KMEntity In ents
            Call BuildAttList(nextEnt)
        Next nextEnt

    End Sub

    ''' <summary>
    ''' Collects reference files from five levels: the entity, each attribute, each derivation
    ''' expression of the attribute, each local reference's embedded attribute, and that embedded
    ''' attribute's derivation expressions. The counter restarts for each owning list, so it is the
    ''' file's position within its owner, not its position in refNames.
    ''' </summary>
    Private Sub BuildRefList(ByVal ParentEntity As KMEntity)
        Dim ents As KMEntityList = ParentEntity.SubEntityList
        Dim atts As KMAttributeList = ParentEntity.AttributeList
        Dim refs As KMReferenceFileList = ParentEntity.ReferenceFileList
        Dim rf As KMReferenceFile
        Dim i As Integer
        Dim ref As ItemPtr
        Dim nextAtt As KMEntAttribute

        'start with the entity level reference files
        i = 0
        For Each rf In refs
            i = i + 1
            ' Entity files are numbered from 1, so an entity with two files yields positions 1 and
            ' 2.
            ref = New ItemPtr(rf, ParentEntity, i)
            refNames.Add(ref)
        Next rf
        'now do the attributes
        For Each nextAtt In atts
            Dim nextRef As KMReference
            Dim refrfs As KMReferenceFileList
            Dim j As Integer
            Dim aref As ItemPtr
            ' The counter is reset for each attribute, so an attribute with three files gets 1, 2,
            ' 3 even after the entity's 1, 2.
            refrfs = nextAtt.ReferenceFileList
            'start with the attribute files
            i = 0
            For Each rf In refrfs
                i = i + 1
                aref = New ItemPtr(rf, nextAtt, i)
                refNames.Add(aref)
            Next rf
            'then with the  derivation exp level reference files
            For Each drvexp As KMDExp In nextAtt.Derivation.ExpressionList
                refrfs = drvexp.ReferenceFileList
                j = 0
                For Each rf In refrfs
                    j = j + 1
                    ' At this level the owner is the derivation expression itself. At the local
                    ' level below, the owner is the embedded attribute and the expression goes
                    ' into ParentDerivationTag.
                    aref = New ItemPtr(rf, drvexp, j)
                    refNames.Add(aref)
                Next rf
            Next drvexp
            'now go on to the local reference level

            Dim rfs As KMReferenceList = nextAtt.LocalReferenceList
            'handle the local attributes of this attribute
            For Each nextRef In rfs
                'start with the reference files
                refrfs = nextRef.EmbAttribute.ReferenceFileList
                j = 0
                For Each rf In refrfs
                    j = j + 1
                    ' The owner is the local reference's embedded attribute. The two tags keep the
                    ' local reference and the outer attribute, so the chain back to the entity's
                    ' attribute is kept.
                    aref = New ItemPtr(rf, nextRef.EmbAttribute, j)
                    aref.ParentVariableTag = nextRef
                    aref.ParentAttributeTag = nextAtt
                    refNames.Add(aref)
                Next rf


                'then do it again for the derivation level reference files
                Dim EmbRfs As KMAttDerivationExpressionList = nextRef.EmbAttribute.Derivation.ExpressionList
                For Each ders As KMDExp In EmbRfs
                    refrfs = ders.ReferenceFileList
                    j = 0
                    For Each rf In refrfs
                        j = j + 1
                        aref = New ItemPtr(rf, nextRef.EmbAttribute, j)

                        aref.ParentVariableTag = nextRef    'save particulars in the ItemPtr (long chain!)
                        aref.ParentAttributeTag = nextAtt
                        ' When all three tags are set, the entry is a file on a derivation
                        ' expression of a local reference's embedded attribute.
                        aref.ParentDerivationTag = ders
                        refNames.Add(aref)
                    Next rf
                Next ders

            Next
        Next nextAtt
        'now recurse on the entity's children
        For Each nextEnt As KMEntity In ents
            ' Because the recursion comes last, all of an entity's entries come before those of
            ' its subentities.
            Call BuildRefList(nextEnt)
        Next nextEnt

    End Sub

    ''' <summary>
    ''' Global variables sit under no entity, so this runs once over LIPKM's GlobalReferenceList and
    ''' does not recurse. For each variable it adds the embedded attribute's files and then the
    ''' files of each derivation expression, numbering each list from 1. ParentAttributeTag is left
    ''' unset here, whereas BuildRefList sets it for local-reference files.
    ''' </summary>
    Private Sub BuildReferenceFileListForGlobalVariables()
        Dim VarsList As KMReferenceList = Me.LIPKM.GlobalReferenceList
        Dim perVar As KMReference
        For Each perVar In VarsList
            Dim refFiles As KMReferenceFileList = perVar.EmbAttribute.ReferenceFileList
            Dim rf As KMReferenceFile
            Dim i As Integer = 0
            Dim ref As ItemPtr
            For Each rf In refFiles
                i = i + 1
                ref = New ItemPtr(rf, perVar.EmbAttribute, i)
                ref.ParentVariableTag = perVar  'save particulars in the ItemPtr
                refNames.Add(ref)
            Next rf
            'Now loop through for derivation exp level files
            For Each drvexp As KMDExp In perVar.EmbAttribute.Derivation.ExpressionList
                refFiles = drvexp.ReferenceFileList
                Dim rf2 As KMReferenceFile
                Dim j As Integer = 0
                For Each rf2 In refFiles
                    j = j + 1
                    Dim ref2 As ItemPtr
                    ref2 = New ItemPtr(rf2, perVar.EmbAttribute, j)
                    ref2.ParentVariableTag = perVar  'save particulars in the ItemPtr
                    ref2.ParentDerivationTag = drvexp
                    refNames.Add(ref2)
                Next rf2
            Next drvexp
        Next perVar

    End Sub

    ''' <summary>
    ''' Follows the same traversal, numbering and tagging as BuildRefList, but gathers CommentList
    ''' items into commentText instead of reference files into refNames.
    ''' </summary>
    Private Sub BuildCommentsListForGoToLT(ByVal ParentEntity As KMEntity)
        Dim nextAtt As KMEntAttribute
        Dim ents As KMEntityList = ParentEntity.SubEntityList
        Dim atts As KMAttributeList = ParentEntity.AttributeList
        Dim comments As KMCommentList
        Dim comment As KMComment
        Dim ComText As ItemPtr
        comments = ParentEntity.CommentList
        Dim i As Integer = 0
        For Each comment In comments
            i += 1
            ComText = New ItemPtr(comment, ParentEntity, i)
            commentText.Add(ComText)
        Next comment
        'now do the attributes
        For Each nextAtt In atts
            Dim nextRef As KMReference
            Dim refrfs As KMCommentList
            Dim j As Integer
            Dim aref As ItemPtr
            refrfs = nextAtt.CommentList
            'start with the attribute files
            i = 0
            For Each comment In refrfs
                i = i + 1
                aref = New ItemPtr(comment, nextAtt, i)
                commentText.Add(aref)
            Next comment
            'then with the  derivation exp level reference files
            For Each drvexp As KMDExp In nextAtt.Derivation.ExpressionList
                refrfs = drvexp.CommentList
                j = 0
                For Each comment In refrfs
                    j = j + 1
                    ' As in BuildRefList, the owner here is the expression, while comments on
                    ' embedded-attribute expressions below take the embedded attribute as owner
                    ' and record the expression in a tag.
                    aref = New ItemPtr(comment, drvexp, j)
                    commentText.Add(aref)
                Next comment
            Next drvexp
            'now go on to the local reference level

            Dim rfs As KMReferenceList = nextAtt.LocalReferenceList
            'handle the local attributes of this attribute
            For Each nextRef In rfs
                'start with the reference files
                refrfs = nextRef.EmbAttribute.CommentList
                j = 0
                For Each comment In refrfs
                    j = j + 1
                    ' The tags record the outer attribute and the local reference, because the
                    ' owner alone is only the embedded attribute.
                    Dim rfsc As ItemPtr = New ItemPtr(comment, nextRef.EmbAttribute, j)
                    rfsc.ParentAttributeTag = nextAtt
                    rfsc.ParentVariableTag = nextRef
                    commentText.Add(rfsc)
                Next comment


                'then do it again for the derivation level reference files
                Dim EmbRfs As KMAttDerivationExpressionList = nextRef.EmbAttribute.Derivation.ExpressionList
                For Each ders As KMDExp In EmbRfs
                    refrfs = ders.CommentList
                    j = 0
                    For Each comment In refrfs
                        j = j + 1
                        Dim commenText As ItemPtr = New ItemPtr(comment, nextRef.EmbAttribute, j)

                        commenText.ParentVariableTag = nextRef    'save particulars in the ItemPtr (long chain!)
                        commenText.ParentAttributeTag = nextAtt
                        commenText.ParentDerivationTag = ders
                        commentText.Add(commenText)
                    Next comment
                Next ders

            Next
        Next nextAtt
        'now recurse on the entity's children for the goTolikeText
        For Each subEnt As KMEntity In ents
            ' Subentity comments are appended after all of this entity's comments.
            Call BuildCommentsListForGoToLT(subEnt)
        Next subEnt


    End Sub

    ''' <summary>
    ''' Adds each local reference of each attribute to locNames, with that attribute as owner and
    ''' position 0, then recurses. Global variables are not included.
    ''' </summary>
    Private Sub BuildLocList(ByVal ParentEntity As KMEntity)
        Dim nextAtt As KMEntAttribute
        Dim ents As KMEntityList = ParentEntity.SubEntityList
        Dim atts As KMAttributeList = ParentEntity.AttributeList
        Dim nextRef As KMReference
        Dim rsl As KMReferenceList


        For Each nextAtt In atts
            rsl = nextAtt.LocalReferenceList
            'handle the local attributes of this attribute
            For Each nextRef In rsl
                Dim locRef As ItemPtr = New ItemPtr(nextRef, nextAtt, 0)
                locNames.Add(locRef)
            Next
        Next nextAtt
        'now recurse on the entity's children
        For Each nextEnt As KMEntity In ents
            Call BuildLocList(nextEnt)
        Next nextEnt

    End Sub


    ''' <summary>
    ''' SearchGoToFlag is raised before the checks and lowered on each exit path inside the Try
    ''' block.
    ''' </summary>
    Private Sub btnLIGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLIGoTo.Click
        Dim resp As String
        Dim icon As String
        Try

            Mainform.SearchGoToFlag = True 'set this specially for GotoListedItem
            ' A row below 1 counts as no listed item selected. The user gets the frmSearch.2
            ' message, the flag is lowered, and focus returns to the grid and the form.
            If fgLIListDisplay.Row < 1 Then
                'XC-39
                Me.Mainform.frmTopOff()
                resp = TextCust.GetMessageText("frmSearch.2")
                icon = TextCust.GetMessageText("MessageHeader")
                MsgBox(resp, MsgBoxStyle.Information, icon)
                Me.Mainform.frmTopOn()
                Me.Mainform.SearchGoToFlag = False
                Me.fgLIListDisplay.Select()
                Me.Focus()
                Exit Sub
            End If
            ' A selected row with nothing in column 3 is refused with the same message, so only
            ' rows that carry an item reach the go-to call.
            If Me.fgLIListDisplay.Item(Me.fgLIListDisplay.Row, 3) Is Nothing Then
                Me.Mainform.frmTopOff()
                resp = TextCust.GetMessageText("frmSearch.2")
                icon = TextCust.GetMessageText("MessageHeader")
                MsgBox(resp, MsgBoxStyle.Information, icon)
                Me.Mainform.frmTopOn()
                Me.Mainform.SearchGoToFlag = False
                Me.fgLIListDisplay.Select()
                Me.Focus()
                Exit Sub
            End If
            ' Runs only after both checks have passed.
            Call GoToOrMarkSelectedListedItem(False, False)
            Me.Mainform.SearchGoToFlag = False
            Me.Focus()
        Catch ex As Exception
            ' Errors are reported through WarnOf, with a fixed key followed by the full exception
            ' text.
            Call WarnOf("frmSearch.btnLIGoTo.1" & vbCrLf & ex.ToString)
        End Try

    End Sub


End Class

'
'The dependencyCollections class will be used as a kind of collection of collections.  Each individual collection
'will be added by calling 'inludeInCollection' throughout the dependency object hierarchy.  In order to operate
'properly this function should be called at the head of every object hierarchy that is searched.  This will ensure
'that attributes that appear multiple times in the dependency structure will appear in only one collection
'Some kind of dependencyCollection object hierarchy is needed to ensure that simaltaneous branches are put into
'the same collection of attributes.
Public Class dependencyCollections
    Implements System.Collections.IEnumerable

    Public depCollections As New Collection()

    Public Sub New()

        'this class will pass most necessary functionality to the children (depCollections)
        'the dependencycollections class will act only as a collection of collections

    End Sub

    Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return depCollections.GetEnumerator
    End Function

    ''' <summary>
    ''' Index is 1-based, as with any Visual Basic Collection.
    ''' </summary>
    Default Public ReadOnly Property depCollection(ByVal Index As Integer) As Collection
        Get
            Return CType(depCollections(Index), Collection)
        End Get
    End Property

    Private Sub addCollection()
        'adds a collection to depCollections
        depCollections.Add(New Collection)
    End Sub

    ''' <summary>
    ''' An attribute whose UID is already in any collection is ignored, so its first placement wins.
    ''' The collection number is 1-based, and missing collections are created empty first. With one
    ''' collection and number 3, two are added and the attribute goes into the third. Zero or less
    ''' adds nothing.
    ''' </summary>
    Public Sub includeInCollection(ByVal attrSpec As AttributeSpec, ByVal collectionNumber As Integer)
        Dim depColl As Collection
        Dim checkAttr As AttributeSpec

        'check to ensure to entry
        For Each depColl In depCollections
            'search each collection
            For Each checkAttr In depColl
                'check individual attributes in each collection
                If checkAttr.attr.UID = attrSpec.attr.UID Then
                    'Attribute already in collection
                    Exit Sub

                End If

            Next
        Next


        'ensure there are enough collections for the attribute to be added in the correct location
        While depCollections.Count < collectionNumber
            addCollection()
        End While

        Dim index As Integer = 0

        For Each depColl In depCollections

            index += 1

            ' The index counts from 1 to line up with the 1-based collection number.
            If index = collectionNumber Then
                depColl.Add(attrSpec)
            End If


        Next
    End Sub


End Class

''' <summary>
''' attr must be set, because duplicates are detected by comparing attr.UID.
''' </summary>
Public Class AttributeSpec
    Public model As ElbeVik.PKM
    Public ent As ElbeVik.KMEntity
    Public attr As ElbeVik.KMEntAttribute

    Public Sub New(ByVal m As ElbeVik.PKM, ByVal e As ElbeVik.KMEntity, ByVal a As ElbeVik.KMEntAttribute)
        model = m
        ent = e
        attr = a
    End Sub
End Class

Imports System.Guid
Public Class PKMFunctions

    ''' <summary>
    ''' Result is Prefix followed by the 36-character hyphenated GUID text, so prefix "E" yields 37
    ''' characters. A Nothing Prefix concatenates as empty.
    ''' </summary>
    Public Shared Function GenerateGUID(ByVal Prefix As String) As String
        Dim aGUID As System.Guid
        aGUID = System.Guid.NewGuid
        Return Prefix & aGUID.ToString()
    End Function

    Public Shared Function truncateDataDict(ByVal prop As String) As String
        Dim i As Integer
        i = prop.IndexOf("|")
        ' Index 0 is excluded, so a leading pipe keeps the whole string; "Title|dd" becomes
        ' "Title". Nothing input throws.
        If i > 0 Then
            Return prop.Substring(0, i)
        Else
            Return prop
        End If
    End Function


    Public Shared Sub FindAllEntitiesByFunction(ByVal StartEnt As KMEntity, ByVal entFunction As String, ByVal EntArray As KMEntityList)

        ' look to see if this item itself is a matching function
        Dim tmpFunction As String
        tmpFunction = PKMFunctions.truncateDataDict(StartEnt.sFunction)
        ' The start entity is tested only here, because the helper below checks children only.
        ' Matches are appended in pre-order, with no duplicate check.
        If tmpFunction.ToUpper = entFunction.ToUpper Then EntArray.Add(StartEnt)

        ' iterate through all of the subentities of this entity and perform a recursive search
        Dim OneChildEnt As KMEntity
        Dim tmpChildFunction As String

        For Each OneChildEnt In StartEnt.SubEntityList

            tmpChildFunction = PKMFunctions.truncateDataDict(OneChildEnt.sFunction)

            ' if we find a match, add it to the list
            If tmpChildFunction.ToUpper = entFunction.ToUpper Then EntArray.Add(OneChildEnt)

            FindAllEntitiesByFunctionUnderEnt(OneChildEnt, entFunction, EntArray)

        Next
    End Sub
    ''' <summary>
    ''' Never tests StartEnt itself, only its descendants, so callers must add the root separately.
    ''' </summary>
    Public Shared Sub FindAllEntitiesByFunctionUnderEnt(ByVal StartEnt As KMEntity, ByVal entFunction As String, ByVal EntArray As KMEntityList)
        Dim tmpFunction As String
        tmpFunction = PKMFunctions.truncateDataDict(StartEnt.sFunction)

        ' iterate through all of the subentities of this entity and perform a recursive search
        Dim OneChildEnt As KMEntity
        Dim tmpChildFunction As String

        For Each OneChildEnt In StartEnt.SubEntityList

            tmpChildFunction = PKMFunctions.truncateDataDict(OneChildEnt.sFunction)
            ' if we find a match, add it to the list
            If tmpChildFunction.ToUpper = entFunction.ToUpper Then EntArray.Add(OneChildEnt)

            FindAllEntitiesByFunctionUnderEnt(OneChildEnt, entFunction, EntArray)

        Next
    End Sub

    Public Shared Function FindEntByFunction(ByVal StartEnt As KMEntity, ByVal entFunction As String, Optional ByVal bPartialName As Boolean = False) As KMEntity
        Dim tmpFunction As String

        ' The root is matched exactly even when bPartialName is True; only children get prefix
        ' matching.
        tmpFunction = PKMFunctions.truncateDataDict(StartEnt.sFunction)

        ' see if we have a match
        If tmpFunction.ToUpper = entFunction.ToUpper Then Return StartEnt

        For Each aEnt As KMEntity In StartEnt.SubEntityList
            Dim tmpChildFunction As String = PKMFunctions.truncateDataDict(aEnt.sFunction)
            If Not bPartialName And tmpChildFunction.ToUpper = entFunction.ToUpper Then Return aEnt
            ' An empty entFunction prefix matches the first child. Search is depth-first and the
            ' first hit in list order wins.
            If bPartialName And tmpChildFunction.ToUpper.StartsWith(entFunction.ToUpper) Then Return aEnt

            Dim FoundEnt As KMEntity = PKMFunctions.FindEntByFunction(aEnt, entFunction, bPartialName)
            If FoundEnt IsNot Nothing Then Return FoundEnt

        Next
        Return Nothing
    End Function

    Public Shared Function FindAttrByName(ByVal StartEnt As KMEntity, ByVal attrName As String) As KMEntAttribute

        ' look through all of the attributes in this location
        Dim aAttr As KMEntAttribute
        ' This entity's own attributes are searched before any subentity, and names are compared
        ' whole, with no pipe stripping.
        For Each aAttr In StartEnt.AttributeList
            ' if we find a match, return that attribute
            If aAttr.Name.ToUpper = attrName.ToUpper Then Return aAttr
        Next

        ' otherwise loop through all the folders inside this entity and look there (recursive)
        For Each aEnt As KMEntity In StartEnt.SubEntityList
            Dim FoundAttr As KMEntAttribute = PKMFunctions.FindAttrByName(aEnt, attrName)
            If FoundAttr IsNot Nothing Then Return FoundAttr

        Next
        Return Nothing
    End Function

    Public Shared Function FindAttrByFunction(ByVal StartEnt As KMEntity, ByVal attrFunction As String) As KMEntAttribute


        ' look through all of the attributes in this location
        Dim aAttr As KMEntAttribute
        For Each aAttr In StartEnt.AttributeList
            Dim tmpFunction As String
            ' Only the stored function loses its pipe suffix; attrFunction is compared as given.
            tmpFunction = PKMFunctions.truncateDataDict(aAttr.sFunction)
            ' if we find a match, return that attribute
            If tmpFunction.ToUpper = attrFunction.ToUpper Then Return aAttr
        Next

        ' otherwise loop through all the folders inside this entity and look there (recursive)
        Dim FoundAttr As KMEntAttribute
        For Each aEnt As KMEntity In StartEnt.SubEntityList
            FoundAttr = PKMFunctions.FindAttrByFunction(aEnt, attrFunction)
            If FoundAttr IsNot Nothing Then Return FoundAttr

        Next
        Return Nothing
    End Function

    Public Shared Function FindEntByName(ByVal StartEnt As KMEntity, ByVal entName As String, _
                                         ByVal partUID As String, _
                                         Optional ByVal bPartialName As Boolean = False) As KMEntity


        ' first check to see if this item itself is the one being looked for
        If StartEnt.Name.ToUpper = entName.ToUpper And StartEnt.UID.ToUpper.StartsWith(partUID.ToUpper) Then Return StartEnt

        ' iterate through all of the subentities of this entity and perform a recursive search

        For Each aEnt As KMEntity In StartEnt.SubEntityList
            ' As in FindEntByFunction, only children get prefix name matching; partUID is always a
            ' prefix test, so an empty partUID accepts any UID.
            If Not bPartialName And aEnt.Name.ToUpper = entName.ToUpper And aEnt.UID.ToUpper.StartsWith(partUID.ToUpper) Then Return aEnt
            If bPartialName And aEnt.Name.ToUpper.StartsWith(entName.ToUpper) And aEnt.UID.ToUpper.StartsWith(partUID.ToUpper) Then Return aEnt

            Dim FoundEnt As KMEntity = Nothing
            FoundEnt = PKMFunctions.FindEntByName(aEnt, entName, partUID, bPartialName)
            If FoundEnt IsNot Nothing Then Return FoundEnt

        Next
        Return Nothing
    End Function

    Public Shared Function FindEntByNameOnly(ByVal StartEnt As KMEntity, ByVal entName As String, _
                                         Optional ByVal bPartialName As Boolean = False) As KMEntity


        ' first check to see if this item itself is the one being looked for
        If StartEnt.Name.ToUpper = entName.ToUpper Then Return StartEnt

        ' iterate through all of the subentities of this entity and perform a recursive search

        For Each aEnt As KMEntity In StartEnt.SubEntityList
            ' Children are tested before descending into them; the recursive call rechecks each
            ' child exactly as its own root.
            If Not bPartialName And aEnt.Name.ToUpper = entName.ToUpper Then Return aEnt
            If bPartialName And aEnt.Name.ToUpper.StartsWith(entName.ToUpper) Then Return aEnt

            Dim FoundEnt As KMEntity = PKMFunctions.FindEntByNameOnly(aEnt, entName, bPartialName)
            If FoundEnt IsNot Nothing Then Return FoundEnt

        Next
        Return Nothing
    End Function

End Class

' Builds and orders the search form's MatchList of hits for the Find What text. Each
' Add...ToMatchList helper tests text against the box without regard to case and appends a
' MatchPtr holding the owner, the full text, its text kind, the matched slice and an index.
' SortMatchList then rebuilds MatchList by walking the current PKM's entity tree from the root, so
' hits come out in tree order. The helpers and the sort share the MatchList field.
Imports ElbeVik
Imports ReportBuilder
Imports TXTextControl

Partial Public Class frmSearch
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Adds the hits owned by this node, then those owned by each of its attributes in attribute
   ''' order, then recurses into sub-entities, so the result is in pre-order. Owners are matched
   ''' with Is, so equal but distinct objects do not count.
   ''' </summary>
   Private Sub SortFromNode(ByVal Node As ElbeVik.KMEntity, ByVal sCol As Collection)
      'Add New matches to Collection 
      Dim cMatch As MatchPtr
      For Each cMatch In MatchList
         If cMatch.ParentTag Is Node Then
            sCol.Add(cMatch)
         End If
      Next

      'If Node has a smatch Attribute then add if it matches
      Dim att As KMEntAttribute
      Dim amatch As MatchPtr
      For Each att In Node.AttributeList
         ' Rescans the whole MatchList for every attribute, so cost grows with attributes times
         ' hits.
         For Each amatch In MatchList
            If amatch.ParentTag Is att Then
               sCol.Add(amatch)
            End If
         Next
      Next


      Dim SubEnt As KMEntity
      For Each SubEnt In Node.SubEntityList
         SortFromNode(SubEnt, sCol)
      Next
   End Sub

   Private Sub SortMatchList()
      Dim newCol As New Collection

      SortFromNode(frmPKMMain.CurrentPKM.RootEntity, newCol)

      ' Only hits whose ParentTag is an entity or attribute reached from the root are carried into
      ' the new list.
      MatchList = newCol
   End Sub

   Private Sub AddCommentToMatchList(ByVal Parent As Object, ByVal Comment As String, ByVal ind As Integer, Optional ByVal var As KMReference = Nothing, Optional ByVal tatt As KMEntAttribute = Nothing)
      Dim pp As Integer
      ' InStr gives a 1-based position, or 0 when the text is absent. Example: "Hello World" with
      ' "world" gives 7, and Substring(6, 5) yields "World" in the source's own casing.
      pp = InStr(Comment.ToString(), Me.cboFTFindWhat.Text, CompareMethod.Text)
      If pp <> 0 Then
         Dim newMl As MatchPtr
         newMl = New MatchPtr(Parent, Comment.ToString(), KMTextType.Comment, Comment.ToString().Substring(pp - 1, cboFTFindWhat.Text.Length), ind)

         ' With an attribute given, the hit also records that attribute and its owning object.
         If Not tatt Is Nothing Then
            newMl.parentAttributeTag = tatt
            newMl.parentEntityTag = tatt.ParentObject
         End If

         newMl.ParentVariableTag = var

         MatchList.Add(newMl)
      End If
   End Sub

   ''' <summary>
   ''' Runs the same test over the file's alias, name, notes and path in turn. Each field that
   ''' contains the text adds its own entry tagged with that field's text kind, so one file can add
   ''' up to four.
   ''' </summary>
   Private Sub AddRefFileToMatchList(ByVal Parent As Object, ByVal RefFile As KMReferenceFile, ByVal ind As Integer, Optional ByVal var As KMReference = Nothing, Optional ByVal tatt As KMEntAttribute = Nothing)
      Dim pp As Integer
      pp = InStr(RefFile.FileAlias.ToString(), cboFTFindWhat.Text, CompareMethod.Text)
      If pp <> 0 Then
         Dim newMl As MatchPtr
         newMl = New MatchPtr(Parent, RefFile.FileAlias.ToString(), KMTextType.RefFileAlias, RefFile.FileAlias.ToString().Substring(pp - 1, cboFTFindWhat.Text.Length), ind)
         If Not tatt Is Nothing Then
            newMl.parentAttributeTag = tatt
            newMl.parentEntityTag = tatt.ParentObject
         End If
         newMl.ParentVariableTag = var

         MatchList.Add(newMl)
      End If

      pp = InStr(RefFile.FileName.ToString(), Me.cboFTFindWhat.Text, CompareMethod.Text)
      If pp <> 0 Then
         Dim newMl As MatchPtr
         newMl = New MatchPtr(Parent, RefFile.FileName.ToString(), KMTextType.RefFileName, RefFile.FileName.ToString().Substring(pp - 1, cboFTFindWhat.Text.Length), ind)
         If Not tatt Is Nothing Then
            newMl.parentAttributeTag = tatt
            newMl.parentEntityTag = tatt.ParentObject
         End If
         newMl.ParentVariableTag = var

         MatchList.Add(newMl)
      End If

      pp = InStr(RefFile.Notes.ToString(), Me.cboFTFindWhat.Text, CompareMethod.Text)
      If pp <> 0 Then
         Dim newMl As MatchPtr
         newMl = New MatchPtr(Parent, RefFile.Notes.ToString(), KMTextType.RefFileNotes, RefFile.Notes.ToString().Substring(pp - 1, cboFTFindWhat.Text.Length), ind)
         If Not tatt Is Nothing Then
            newMl.parentAttributeTag = tatt
            newMl.parentEntityTag = tatt.ParentObject
         End If
         newMl.ParentVariableTag = var

         MatchList.Add(newMl)
      End If

      pp = InStr(RefFile.Path.ToString(), Me.cboFTFindWhat.Text, CompareMethod.Text)
      If pp <> 0 Then
         Dim newMl As MatchPtr
         newMl = New MatchPtr(Parent, RefFile.Path.ToString(), KMTextType.RefFilePathname, RefFile.Path.ToString().Substring(pp - 1, cboFTFindWhat.Text.Length), ind)
         If Not tatt Is Nothing Then
            newMl.parentAttributeTag = tatt
            newMl.parentEntityTag = tatt.ParentObject
         End If
         newMl.ParentVariableTag = var

         MatchList.Add(newMl)
      End If
   End Sub
End Class

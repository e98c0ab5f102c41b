' Pastes copied model content (comments, reference files, entities, attributes, variables,
' derivation rules or dropped files) into whatever the user has targeted in the form's tree view
' or grids. Paste_At_Node first turns its source into XML: text or a collection of lines becomes a
' Comment-List document, and otherwise an XmlDocument is taken from the caller or from the
' clipboard. It then works out a target type from the highlighted or selected tree node, or from
' the caller. Grid pastes are redirected by CurrentItem. A two-level Select on target type and
' copy type then hands the payload nodes to Add_* helpers, which act on form-level state such as
' CurrentEntity, CurrentAttribute, CurrentVariable, CurrentDerivation and the CurrentCopied*
' lists, so that state must be set before the call.
Imports System.Xml

Partial Public Class frmPKMMain
    Inherits Form

#Region "Copy Paste Actions"

    ''' <summary>
    ''' CopyNodeType chooses the source. A "New" prefix builds comments from ClipText or
    ''' ClipCollection, "FileDrop" treats ClipCollection as the dropped items, and any other value
    ''' reads XML from xDOM, or from the clipboard when xDOM is Nothing. A SubPosition of 0 means
    ''' the insertion point is computed from the current selection where a branch supports that. A
    ''' non-empty TargetType replaces the type derived from the tree node.
    ''' </summary>
    Public Sub Paste_At_Node(ByVal CopyNodeType As String, Optional ByVal SubPosition As Integer = 0 _
                         , Optional ByVal ClipText As String = "", Optional ByVal ClipCollection As Collection = Nothing, Optional ByVal TargetType As String = "", Optional ByVal xDOM As XmlDocument = Nothing)
        Dim pasteDOM As XmlDocument = Nothing
        Dim pastedName As String
        Dim ReferredName As String
        Dim ReferredUID As String
        ' Position copies the caller's SubPosition here. Grid pastes later overwrite SubPosition
        ' with the selected row, but Position keeps the original value unless a branch resets it.
        Dim Position As Integer = SubPosition
        Dim targetNT As nTag = Nothing
        Dim targetXDOM As XmlNode = Nothing
        Dim xNode As XmlNode
        Dim sourceType As String = ""
        ' FirstLine and WasBlank carry state across the ClipCollection loop so that leading blank
        ' lines, and every blank line after the first in a run, are dropped.
        Dim FirstLine As Boolean = True
        Dim WasBlank As Boolean = False
        Try
            'initialize for rtfLinks
            PasteErrorFlag = True
            Dim commentString As String
            'If you are pasting at a node extracted from xml, the targetType may be given as TargetType
            'Otherwise paste starts at the text in ClipBoard, and we look for the target node as the selected node in the tree
            If CopyNodeType.StartsWith("New") Then
                'If value passed in as function parameter is NewKMComment or NewKMCommentGrid
                ' ignore clipboard and create XML from it.
                sourceType = CopyNodeType.Substring(3)
                ' Only the two comment kinds are handled. Any other "New" suffix leaves targetXDOM
                ' as Nothing, and the later loops that read it then fail into the outer Catch.
                Select Case sourceType
                    Case "KMComment", "KMCommentGrid"
                        ' Create XML from text
                        If ClipCollection Is Nothing Then
                            ' Single-text path: the whole ClipText, after parseStringForXML,
                            ' becomes one Comment element.
                            commentString = "<Comment-List>" & "<Comment>" & ElbeVik.PKM.parseStringForXML(ClipText) & "</Comment>" & "</Comment-List>"
                        Else
                            commentString = "<Comment-List>" & "<Comment>"
                            Dim lineSoFar As Integer = 0
                            For Each line As String In ClipCollection
                                line = ElbeVik.PKM.parseStringForXML(line)
                                ' A blank line is skipped when nothing has been kept yet or when
                                ' the previous kept line was blank, so a run of blank lines
                                ' shrinks to at most one.
                                If (Trim(line) = "" Or Trim(line) = vbCrLf) And (FirstLine Or WasBlank) Then
                                    'if first line is blank, skip that too.
                                Else
                                    lineSoFar = lineSoFar + 1
                                    ' Every kept line after the first is preceded by the separator
                                    ' entity. For example, lines "a", "", "", "b" give
                                    ' "a&#10;&#13;&#10;&#13;b": one blank line is kept and the
                                    ' second is skipped.
                                    If lineSoFar > 1 Then commentString = commentString & "&#10;&#13;"
                                    ' Tabs become four spaces before WasBlank is computed, so a
                                    ' line holding only tabs counts as blank for the next
                                    ' iteration even though it was kept.
                                    line = Replace(line, vbTab, "    ")
                                    commentString = commentString & line

                                    WasBlank = Trim(line) = ""
                                    FirstLine = False
                                End If
                            Next
                            ' The closing tags are added after the loop. An all-blank collection
                            ' therefore still yields a valid, empty Comment element.
                            commentString = commentString & "</Comment>" & "</Comment-List>"
                        End If
                        pasteDOM = New XmlDocument
                        Try
                            ' LoadXml throws if the assembled text is not well-formed XML. The
                            ' Catch shows the text and leaves with Exit Sub, which also skips the
                            ' node image refresh at the end.
                            pasteDOM.LoadXml(commentString)
                            ' FirstChild is the Comment-List element, so its ChildNodes are the
                            ' Comment elements that the KMCommentGrid branch below turns into
                            ' KMComment objects.
                            targetXDOM = pasteDOM.FirstChild
                            ReferredName = ClipText
                            ReferredUID = ClipText
                            ' Both KMComment and KMCommentGrid are normalised to KMCommentGrid, so
                            ' text-built comments follow the same path as comments copied from a
                            ' grid.
                            sourceType = "KMCommentGrid"
                        Catch ex As Exception
                            TextCust.CkMsg.Display(
                            "frmPKMMain.Paste_At_Node.1", "", {commentString})
                            Exit Sub
                        End Try

                End Select
                ' Only this "New" branch rewrites CopyNodeType. In the XML branch the caller's
                ' CopyNodeType stays in force and sourceType is only read from the document.
                CopyNodeType = sourceType

            ElseIf CopyNodeType <> "FileDrop" Then
                If xDOM Is Nothing Then
                    pasteDOM = GetXMLFromClipboard()
                Else
                    pasteDOM = xDOM
                End If
                ' The document must hold an xbody root with a copysource element whose type, seg
                ' and cell attributes describe the copy. A missing attribute makes
                ' SelectSingleNode return Nothing, and the resulting exception is shown in a
                ' message box without stopping the paste.
                xNode = pasteDOM.SelectSingleNode("xbody/copysource")
                Try
                    sourceType = xNode.SelectSingleNode("attribute::type").Value
                    ReferredName = xNode.SelectSingleNode("attribute::seg").Value
                    ReferredUID = xNode.SelectSingleNode("attribute::cell").Value
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
                ' The payload is the second child of the document's first node. Every ChildNodes
                ' loop below iterates its children, one per copied item.
                targetXDOM = pasteDOM.FirstChild.ChildNodes(1)

            End If

            ' When no tree view is current, the data-view tree is used, so the node lookup below
            ' always has a view to query.
            If CurrentTreeDV Is Nothing Then CurrentTreeDV = TreeViewDataView

            Try
                ' The last lightly highlighted node is preferred over the selected node. If both
                ' lookups fail, targetNT stays Nothing, and reading targetNT.kmObject below throws
                ' into the outer Catch.
                targetNT = CurrentTreeDV.previousLightHighlightedNode.Tag

            Catch ex1 As Exception
                Try
                    targetNT = CurrentTreeDV.SelectedNode.Tag

                Catch ex2 As Exception
                    WarnOf("No selected node can be found")
                End Try
            End Try
            If TargetType = "" Then
                ' VB names are case-insensitive, so targetType is the TargetType parameter itself.
                ' It is filled here from the runtime type name of the node's object only when the
                ' caller left it empty.
                targetType = TypeName(targetNT.kmObject)
                ' A String object on the tag marks a list node rather than a model item, so the
                ' tree view's name decides between the global list and the entity list.
                If targetType = "String" Then
                    ' nTag Strings indicate Global List
                    If CurrentTreeDV.Name = "DVGlobals" Then
                        targetType = "DVGlobals"
                    Else
                        targetType = "DVEntities"
                    End If
                End If
            Else
                targetType = TargetType
            End If

            ' For comment and reference-file grid pastes, CurrentItem overrides the target type
            ' and the insertion row, even when the caller supplied TargetType. For example, with
            ' CurrentItem = Local and row 3 selected in frmLocal, the target becomes KMReference
            ' with SubPosition 3. Any other CurrentItem leaves both unchanged.
            If CopyNodeType = "KMCommentGrid" Or CopyNodeType = "KMRefFileGrid" Then
                Select Case CurrentItem
                    Case ItemType.AttributeDerivation
                        targetType = "KMDerivationGrid"
                        SubPosition = frmDerivation.flexGrid.RowSel
                    Case ItemType.Local
                        targetType = "KMReference"
                        SubPosition = frmLocal.flexGrid.RowSel
                    Case ItemType.Variable
                        targetType = "KMReference"
                        SubPosition = 0
                End Select
            End If

            ' This first pass builds the copied lists that the second dispatch hands to the Add_*
            ' helpers. FileDrop is handled completely here and jumps to Success, skipping the
            ' target dispatch.
            Select Case CopyNodeType
                Case "KMCommentGrid"

                    ' The form-level copied list is replaced rather than appended to. After this
                    ' paste it holds only the comments just parsed, and later Add_Comments_* calls
                    ' read it.
                    CurrentCopiedCommentList = New ElbeVik.KMCommentList
                    For Each xNode In targetXDOM.ChildNodes
                        CurrentCopiedCommentList.Add(New ElbeVik.KMComment(xNode, Nothing))
                    Next
                Case "KMRefFileGrid"
                    CurrentCopiedRefFileList = New ElbeVik.KMReferenceFileList
                    For Each xNode In targetXDOM.ChildNodes
                        CurrentCopiedRefFileList.Add(New ElbeVik.KMReferenceFile(xNode, Nothing))
                    Next

                Case "FileDrop"
                    Select Case targetType
                        Case "KMEntity"
                            ' Dropped items reach only the current entity or the current
                            ' attribute. Any other target type does nothing before the jump.
                            AppendDroppedFiles(CurrentEntity, ClipCollection)
                        Case "KMEntAttribute"
                            AppendDroppedFiles(CurrentAttribute, ClipCollection)
                    End Select
                    GoTo Success
            End Select
            '==================================================================================================================================
            Select Case targetType
                Case "DVGlobals"
                    Select Case CopyNodeType
                        Case "DVGlobals"
                            ' Each pasted global is given consecutive positions from 0 (0, 1, 2
                            ' and so on), so a multi-item paste keeps its copied order at the head
                            ' of the list.
                            Position = 0
                            For Each xNode In targetXDOM.ChildNodes
                                ' The name passed on comes from the node's UID attribute through
                                ' GetRefNameFromUID. The node's inner XML carries the rest of the
                                ' variable.
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                Add_Variable_To_Global("Global", pastedName, xNode.InnerXml, False, Position)
                                Position = Position + 1
                            Next

                        Case "KMReference"
                            Position = 0 ' new variable does not have name, so assume it is ahead of this.
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                Add_Variable_To_Global(CopyNodeType, pastedName, xNode.InnerXml, False, Position)
                                Position = Position + 1
                            Next

                        Case "KMLocalGrid", "KMGlobalGrid"
                            ' Grid-sourced globals start at SubPosition and advance one per node,
                            ' with the fourth argument True instead of False as in the two cases
                            ' above.
                            Position = SubPosition
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                Add_Variable_To_Global(CopyNodeType, pastedName, xNode.InnerXml, True, Position)
                                Position = Position + 1
                            Next
                        Case Else
                            WarnOf("Undefined Operation: Paste TargetNodeType=" & targetType & "  CopyNodeType=" & CopyNodeType)
                    End Select
                Case "KMEntity"
                    Select Case CopyNodeType
                        Case "KMEntity"
                            ' A new KMEntity is built from each payload node and added under
                            ' CurrentEntity. After the loop CurrentCopiedEntity refers to the last
                            ' one built.
                            CurrentCopiedEntity = Nothing
                            For Each xNode In targetXDOM.ChildNodes
                                CurrentCopiedEntity = New ElbeVik.KMEntity(Nothing, xNode, CurrentPKM)
                                Add_Entity_To_Entity(CurrentEntity, CurrentCopiedEntity)
                            Next

                        Case "KMEntAttribute", "KMAttGrid"
                            CurrentCopiedAttribute = Nothing

                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = xNode.SelectSingleNode("Att-Name").InnerText
                                ' Every pasted attribute is passed the same SubPosition, since no
                                ' counter is advanced in this loop.
                                Add_Attribute_To_Entity(CurrentEntity, pastedName, xNode.InnerXml, False, SubPosition)
                            Next
                        Case "KMDerivationGrid"
                        Case "KMRefFileGrid"
                            ' The reference-file and comment cases reuse the lists built in the
                            ' first Select, so they depend on that pass having run for the same
                            ' CopyNodeType.
                            Add_RefFiles_To_Anything(CurrentEntity, CurrentCopiedRefFileList, SubPosition)
                        Case "KMCommentGrid"
                            Add_Comments_To_Anything(CurrentEntity, CurrentCopiedCommentList, SubPosition)
                        Case Else
                            WarnOf("Undefined Operation: Paste TargetNodeType=" & targetType & "  CopyNodeType=" & CopyNodeType)
                    End Select
                Case "KMEntAttribute", "KMAttGrid"
                    Select Case CopyNodeType
                        Case "KMEntity"
                            WarnOf("Illegal Operation. Cannot paste Entity to Attribute.")
                        Case "KMEntAttribute", "KMAttGrid"
                            CurrentCopiedAttribute = Nothing
                            ' With SubPosition 0, Position counts attributes up to and including
                            ' the current one, so the paste lands right after it. For attributes
                            ' A, B, C with B current, Position becomes 2 and two pasted items take
                            ' positions 2 and 3. With no current attribute, the paste goes to the
                            ' end.
                            If SubPosition = 0 Then
                                If Not CurrentAttribute Is Nothing Then
                                    For Each att_ As ElbeVik.KMEntAttribute In CurrentEntity.AttributeList
                                        Position = Position + 1
                                        If att_.Name = CurrentAttribute.Name Then
                                            Exit For
                                        End If
                                    Next
                                Else
                                    Position = CurrentEntity.AttributeList.Length
                                End If
                            End If
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = xNode.SelectSingleNode("Att-Name").InnerText
                                Add_Attribute_To_Entity(CurrentEntity, pastedName, xNode.InnerXml, True, Position)
                                Position = Position + 1
                            Next
                        Case "KMReference", "KMLocalGrid", "KMGlobalGrid"
                            ' Variables pasted onto an attribute always start at position 0 of its
                            ' local list, whatever the selection.
                            Position = 0
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                Add_Variable_To_Attribute(CurrentAttribute, pastedName, xNode.InnerXml, False, Position)
                                Position = Position + 1
                            Next
                        Case "KMDerivationGrid"
                            ' The derivation list is CurrentCopiedDExpressionList, a form-level
                            ' list this method never fills. It must come from an earlier copy.
                            Add_Derivations_To_Attribute(CurrentAttribute, CurrentCopiedDExpressionList)
                        Case "KMRefFileGrid"
                            Add_RefFiles_To_Anything(CurrentAttribute, CurrentCopiedRefFileList, SubPosition)
                        Case "KMCommentGrid"
                            Add_Comments_To_Anything(CurrentAttribute, CurrentCopiedCommentList, SubPosition)
                        Case Else
                            WarnOf("Undefined Operation: Paste TargetNodeType=" & targetType & "  CopyNodeType=" & CopyNodeType)
                    End Select
                Case "KMReference"
                    Select Case CopyNodeType
                        Case "KMEntity"
                            WarnOf("Illegal Operation. Cannot paste Entity to a Variable.")
                        Case "KMEntAttribute"
                            WarnOf("Illegal Operation. Cannot paste Attribute to Variable.")
                        Case "KMReference", "KMLocalGrid", "KMGlobalGrid"

                            ' The tree view's name decides whether the variable target is a global
                            ' or a local of CurrentAttribute.
                            If CurrentTreeDV.Name = "DVGlobals" Then
                                If SubPosition = 0 Then
                                    Position = 0
                                    ' As with attributes, the scan counts through the current
                                    ' variable, so the paste goes after it. For globals g1, g2, g3
                                    ' with g2 current, Position becomes 2.
                                    For Each ref As ElbeVik.KMReference In CurrentPKM.GlobalReferenceList
                                        Position = Position + 1
                                        If ref.name = CurrentVariable.name Then Exit For
                                    Next
                                End If
                                For Each xNode In targetXDOM.ChildNodes
                                    pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                    ' The first argument here is "KMReference.KMReference",
                                    ' because targetType still holds "KMReference" at this point.
                                    Add_Variable_To_Global(targetType & ".KMReference", pastedName, xNode.InnerXml, True, Position)
                                    ' The flag is set on each inserted global, so the global list
                                    ' is marked for redisplay whenever at least one node was
                                    ' pasted.
                                    ReDisplay_Globals = True
                                    Position = Position + 1
                                Next
                            Else
                                'KMLocalGrid
                                If SubPosition = 0 Then
                                    Position = 0
                                    ' Same counting as for globals, applied to CurrentAttribute's
                                    ' local list, so locals are also pasted after the current
                                    ' variable.
                                    For Each ref As ElbeVik.KMReference In CurrentAttribute.LocalReferenceList
                                        Position = Position + 1
                                        If ref.name = CurrentVariable.name Then Exit For
                                    Next
                                End If
                                For Each xNode In targetXDOM.ChildNodes
                                    pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                    Add_Variable_To_Attribute(CurrentAttribute, pastedName, xNode.InnerXml, True, Position)
                                    Position = Position + 1
                                Next
                            End If
                        Case "KMDerivationGrid"
                            ' Derivations and the copied references list are attached to the
                            ' variable through the generic Add_Item1_To_Item2. Both lists come
                            ' from earlier copies.
                            Add_Item1_To_Item2(CurrentVariable, CurrentCopiedDExpressionList)
                        Case "KMRefFileGrid"
                            Add_RefFiles_To_Variable(CurrentVariable, CurrentCopiedRefFileList)
                        Case "KMCommentGrid"
                            Add_Comments_To_Variable(CurrentVariable, CurrentCopiedCommentList, SubPosition)
                        Case "KMLocalGrid"
                            Add_Item1_To_Item2(CurrentVariable, CurrentCopiedReferencesList)
                        Case Else
                            WarnOf("Error TargetNodeType=" & targetType & "  CopyNodeType=" & CopyNodeType)
                    End Select
                Case "KMDerivationGrid"
                    Select Case CopyNodeType
                        Case "KMRefFileGrid"
                            Add_RefFiles_To_Rule(CurrentDerivation, CurrentCopiedRefFileList, SubPosition)
                        Case "KMCommentGrid"
                            Add_Comments_To_Rule(CurrentDerivation, CurrentCopiedCommentList, SubPosition)
                        Case "KMDerivationGrid"
                            For Each xNode In pasteDOM.FirstChild.ChildNodes
                            Next
                            ' Rules are read straight from the document's second child, the same
                            ' node used as targetXDOM in the XML path, and passed with SubPosition
                            ' as the insertion row.
                            Add_Rules_To_Rule(CurrentDerivation, pasteDOM.FirstChild.ChildNodes(1).ChildNodes, SubPosition)
                        Case Else
                            WarnOf("Undefined Operation: Paste " & CopyNodeType & " to " & targetType)
                    End Select
                Case "KMLocalGrid"
                    Select Case CopyNodeType
                        Case "KMReference"

                            ' targetType is replaced with the runtime type name of the node's
                            ' object.
                            targetType = TypeName(targetNT.kmObject)
                            ' In this grid the counter increases only after the name check, so the
                            ' paste goes before the current variable. For locals x, y, z with y
                            ' current, Position is 1, while the global grid below would give 2.
                            ' With no current variable, the paste is appended at the end.
                            If SubPosition = 0 Then
                                Position = 0
                                If CurrentVariable Is Nothing Then
                                    Position = CurrentAttribute.LocalReferenceList.Length
                                Else
                                    For Each ref As ElbeVik.KMReference In CurrentAttribute.LocalReferenceList
                                        If ref.name = CurrentVariable.name Then Exit For
                                        Position = Position + 1
                                    Next
                                End If
                            End If
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                Add_Variable_To_Attribute(CurrentAttribute, pastedName, xNode.InnerXml, True, Position)
                                Position = Position + 1
                            Next
                            ' Clean_Up runs once after all locals are inserted, not once per item.
                            Clean_Up()
                        Case Else
                            WarnOf("Undefined Operation: Paste " & CopyNodeType & " to " & targetType)
                    End Select
                Case "KMGlobalGrid"
                    Select Case CopyNodeType
                        Case "KMReference"
                            ' The object's runtime type name becomes the prefix of the first
                            ' argument to Add_Variable_To_Global, for example
                            ' "KMReference.KMReference" when the node holds a KMReference.
                            targetType = TypeName(targetNT.kmObject)
                            If SubPosition = 0 Then
                                If CurrentVariable Is Nothing Then
                                    ' With no current variable, globals are appended after the
                                    ' last entry. Otherwise they go after the current one, using
                                    ' the same count as the KMReference branch above.
                                    Position = CurrentPKM.GlobalReferenceList.Length
                                Else
                                    Position = 0
                                    For Each ref As ElbeVik.KMReference In CurrentPKM.GlobalReferenceList
                                        Position = Position + 1
                                        If ref.name = CurrentVariable.name Then Exit For
                                    Next
                                End If
                            End If
                            For Each xNode In targetXDOM.ChildNodes
                                pastedName = GetRefNameFromUID(xNode.SelectSingleNode("attribute::UID").Value)
                                ReDisplay_Globals = True
                                Add_Variable_To_Global(targetType & ".KMReference", pastedName, xNode.InnerXml, True, Position)
                                Position = Position + 1
                            Next
                            Clean_Up()
                        Case Else
                            WarnOf("Undefined Operation: Paste " & CopyNodeType & " to " & targetType)
                    End Select
                Case "KMRefFileGrid"
                    Select Case CopyNodeType
                        Case "KMRefFileGrid"
                            ' The reference-file list is rebuilt from the XML a second time and
                            ' always attached to CurrentEntity at position 0, whatever row is
                            ' selected.
                            CurrentCopiedRefFileList = New ElbeVik.KMReferenceFileList
                            For Each xNode In targetXDOM.ChildNodes
                                CurrentCopiedRefFileList.Add(New ElbeVik.KMReferenceFile(xNode, Nothing))
                            Next
                            Add_RefFiles_To_Anything(CurrentEntity, CurrentCopiedRefFileList, 0)
                        Case "FileDrop"
                            AppendDroppedFiles(CurrentEntity, ClipCollection)
                        Case "KMCommentGrid"
                            ' Comments pasted onto the files panel go to the attribute or the
                            ' entity according to CurrentItem. Other item kinds do nothing.
                            Select Case CurrentItem
                                Case ItemType.Attribute
                                    Add_Comments_To_Anything(CurrentAttribute, CurrentCopiedCommentList, SubPosition)
                                Case ItemType.Entity
                                    Add_Comments_To_Anything(CurrentEntity, CurrentCopiedCommentList, SubPosition)
                            End Select
                        Case Else
                            ' Any other content pasted on the files panel gets a user-facing
                            ' explanation of the two ways to add a file, instead of the generic
                            ' WarnOf message.
                            MsgBox(AppType.ToString() & " does not recognize the content you are trying to paste as a file. You can add a file by" & vbCrLf & "1) clicking the Add File button or" & vbCrLf & "2) dropping a file, folder, URL, or email onto the Files panel.", MsgBoxStyle.Exclamation)
                    End Select
                Case Else
                    WarnOf("Undefined Operation(a): Paste " & CopyNodeType & " to " & targetType)
            End Select
' Success is reached by falling through from any branch or by the FileDrop jump above.
Success:    '==========================================================================================================================
        Catch ex As Exception
            ' Any exception in the whole paste, such as a missing target node, a missing Att-Name
            ' or UID attribute, or a Nothing current item, is reported here rather than passed to
            ' the caller. Items already inserted before the failure stay in place.
            WarnOf("Paste_At_Node:" & vbCrLf & ex.ToString)

        End Try
        ' This line is outside the Try, so it runs after both success and a caught failure. Only
        ' the Exit Sub after a comment XML load error bypasses it.
        CurrentTreeDV.SetSelectedNodeImage()
    End Sub


#End Region


End Class

' Paste and drop handlers for the main form take copied or dropped model items and append them to
' a target model object: entities, attributes, comments, reference files, derivation expressions
' and variables. Each handler works the same way. It appends the item's XML or a copy of it to the
' target, adds a matching node in CurrentTreeDV when the item shows in the tree, and refreshes the
' open detail form. On success it clears PasteErrorFlag; on failure the flag is left as it was.
' Tree-bearing handlers use CurrentTreeDV.SelectedNode as the insertion point, so the caller must
' select the target's node first. GetAttCopyName builds "Copy n of" names for duplicate
' attributes, and DisableEditMenus turns off every edit command.
#Region "Imports statements"
Imports PKM = ElbeVik
Imports PKM.KMClassStorage
Imports PKM.MappingObjects
Imports PKM.clsKMOption
Imports System.IO
Imports System.Math
Imports System.Xml
Imports CodeBase
Imports SharedFileModule
Imports landetraDataView.KMDataViewSetUp
Imports CMXMLClasses
Imports System.Collections.ObjectModel
Imports EpiInfo.Plugin
#End Region  ' Imports statements

#Region "Events and Enums"
Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Attaches each dropped file path to CurrentItem as a reference file and refreshes the
    ''' reference-file form only when at least one path was given.
    ''' </summary>
    Private Sub AppendDroppedFiles(ByVal CurrentItem As PKM.KMBaseObject, ByVal FileNameCollection As Collection)

        ' The shared CurrentCopiedRefFileList is replaced by a new, empty list on every drop,
        ' whatever it held before.
        CurrentCopiedRefFileList = New PKM.KMReferenceFileList

        Dim sVirtFile As String
        Dim sFile As String

        For Each sFile In FileNameCollection

            ' The path is passed through translateDriveLetter, and that translated path is what
            ' gets stored on the item.
            sVirtFile = translateDriveLetter(sFile)
            CurrentItem.AppendReferenceFile(sVirtFile, Nothing, "")

        Next

        If FileNameCollection.Count > 0 Then
            ' Any exception from the refresh is swallowed, so the files stay attached even if the
            ' form cannot redraw.
            Try
                frmRefFile.DisplayPKMData()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Does nothing outside the data view. Setting the selected node to Nothing and then back
    ''' changes the TreeView selection twice, so selection handling runs again for the same node
    ''' before the headers and status bar are reset.
    ''' </summary>
    Public Sub Clean_Up()
        If Not isDataView Then
            Exit Sub
        End If

        Dim sNode As TreeNode
        sNode = CurrentTreeDV.SelectedNode
        CurrentTreeDV.SelectedNode = Nothing
        CurrentTreeDV.SelectedNode = sNode
        MainForm.UpdateFormHeaders(KMGridType.NoGrid)
        UpdateStatusBar(MainForm)

    End Sub

    ''' <summary>
    ''' Pastes cEnt as a sub entity of pEnt and adds its node under CurrentTreeDV.SelectedNode,
    ''' which must be pEnt's node. If nothing is selected, the exception lands in the message below.
    ''' </summary>
    Public Sub Add_Entity_To_Entity(ByVal pEnt As PKM.KMEntity, ByVal cEnt As PKM.KMEntity)

        '''Create a new treenode on curent treeview
        '''A new object must be added to the data model as a sub item of the current entity
        Dim AtID As Integer = 1
        Dim sCopyName As String
        sCopyName = cEnt.Name

        Try

            ' UIDs are regenerated on cEnt itself before its XML is copied, so the appended sub
            ' entity gets the new UID rather than the one the source had.
            cEnt.RegenerateUIDs()
            Dim tNode As TreeNode
            tNode = CurrentTreeDV.SelectedNode.Nodes.Add(sCopyName)
            Dim nTg As Object
            nTg = New nTag
            ' Only the inner XML of the copy is appended, together with the source's UID and
            ' expanded state.
            nTg.kmObject = pEnt.AppendSubEntity(cEnt.Copy.pr_SourceNode.InnerXml, cEnt.UID, cEnt.Expanded, Nothing)
            tNode.Tag = nTg
            tNode.ForeColor = MainForm.entityColor
            ' System-defined entities are shown in italics.
            If nTg.kmObject.sysdef Then
                tNode.NodeFont = New Font(CurrentTreeDV.Font, FontStyle.Italic)
            End If
            ' The new object's name is set to the name read from cEnt before regeneration and
            ' copying.
            tNode.Tag.kmObject.name = sCopyName

            ' For the design and drawing application types, a timer is set up and started to fetch
            ' notes and files. The calls are late-bound through CObj(Me), so these members are
            ' resolved only at run time.
            If AppType = ApplicationType.brilaNoDesign Or AppType = ApplicationType.brilaNoDrawing Then
                CObj(Me).tmrGetNotesAndFilesSetup()
                CObj(Me).tmrGetNotesAndFiles.Start()
            End If

            ' Fills the new node's children, then expands the parent node so the pasted entity is
            ' visible.
            CurrentTreeDV.DisplayEntities(tNode)
            CurrentTreeDV.SelectedNode.Expand()

            ' Re-enabler
            PasteErrorFlag = False


        Catch ex As Exception
            MsgBox("Add_Entity_To_Entity:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends copies of cComs to pEnt's comment list. InsertAt 0, the default, appends with no
    ''' reference position. A positive value uses the existing comment at that index as the
    ''' reference position.
    ''' </summary>
    Public Sub Add_Comments_To_Anything(ByVal pEnt As PKM.KMBaseObject, ByVal cComs As PKM.KMCommentList, Optional ByVal InsertAt As Integer = 0)
        Dim cCom As PKM.KMComment
        Dim ReferencePosition As PKM.KMComment = Nothing

        If InsertAt > 0 Then
            ' This lookup sits outside the Try, so an exception it raises goes to the caller
            ' instead of to the message below.
            ReferencePosition = pEnt.CommentList(InsertAt)
        End If

        Try
            For Each cCom In cComs
                ' Each comment goes through pnlGrid.ConvertComment before its XML is appended.
                pnlGrid.ConvertComment(cCom)
                pEnt.AppendComment(True, cCom.pr_SourceNode.InnerXml, ReferencePosition)
            Next
            ' If the comments form is not open, clicking the View Comments menu item opens it;
            ' otherwise the open form is refreshed.
            If frmComments Is Nothing Then
                MMViewComments.PerformClick()
            Else
                frmComments.DisplayPKMData()
            End If
            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("The item you are trying to paste cannot be displayed as a comment. To include it in your model, save it as a file and add it as a reference file.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Appends comments to one expression of the derivation, chosen by RuleNumber, always with no
    ''' reference position. The comments form is refreshed only if it is already open.
    ''' </summary>
    Public Sub Add_Comments_To_Rule(ByVal pRule As PKM.KMAttDerivation, ByVal cComs As PKM.KMCommentList, ByVal RuleNumber As Integer)
        Dim cCom As PKM.KMComment
        Dim ReferencePosition As PKM.KMComment = Nothing

        Try
            For Each cCom In cComs
                pRule.ExpressionList(RuleNumber).AppendComment(True, cCom.pr_SourceNode.InnerXml, ReferencePosition)
            Next
            If frmComments IsNot Nothing Then
                frmComments.DisplayPKMData()
            End If
            ' Re-enabler
            PasteErrorFlag = False
        Catch ex As Exception
            MsgBox("The item you are trying to paste cannot be displayed as a comment. To include it in your model, save it as a file and add it as a reference file.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' The insert position is looked up in pVar.EmbAttribute.CommentList, but the comments are
    ''' appended through pVar itself.
    ''' </summary>
    Public Sub Add_Comments_To_Variable(ByVal pVar As PKM.KMReference, ByVal cComs As PKM.KMCommentList, Optional ByVal InsertAt As Integer = 0)
        Dim cCom As PKM.KMComment
        Dim ReferencePosition As PKM.KMComment = Nothing

        If InsertAt > 0 Then
            ReferencePosition = pVar.EmbAttribute.CommentList(InsertAt)
        End If

        Try
            For Each cCom In cComs
                pVar.AppendComment(True, cCom.pr_SourceNode.InnerXml, ReferencePosition)
            Next
            If frmComments IsNot Nothing Then
                frmComments.DisplayPKMData()
            End If

            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("The item you are trying to paste cannot be displayed as a comment. To include it in your model, save it as a file and add it as a reference file.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' pEnt is late-bound, so any object that exposes ReferenceFileList and AppendReferenceFile can
    ''' be passed. A missing member fails only at run time, inside the Try.
    ''' </summary>
    Public Sub Add_RefFiles_To_Anything(ByVal pEnt As Object, ByVal cRefs As PKM.KMReferenceFileList, Optional ByVal InsertAt As Integer = 0)
        Dim cRef As PKM.KMReferenceFile
        Dim ReferencePosition As PKM.KMReferenceFile = Nothing

        If InsertAt > 0 Then
            ReferencePosition = pEnt.ReferenceFileList.Item(InsertAt)
        End If

        Try
            For Each cRef In cRefs
                pEnt.AppendReferenceFile(True, cRef.pr_SourceNode.InnerXml, ReferencePosition)
            Next
            ' The reference-file form is refreshed unconditionally, so it must exist when this
            ' runs.
            frmRefFile.DisplayPKMData()

            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("Add_RefFiles_To_Anything:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends each reference file's XML to the variable with no insert position, then refreshes
    ''' the reference-file form.
    ''' </summary>
    Public Sub Add_RefFiles_To_Variable(ByVal pVar As PKM.KMReference, ByVal cRefs As PKM.KMReferenceFileList)
        Dim cRef As PKM.KMReferenceFile

        Try
            For Each cRef In cRefs
                pVar.AppendReferenceFile(True, cRef.pr_SourceNode.InnerXml)
            Next
            frmRefFile.DisplayPKMData()
            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("Add_RefFiles_To_Variable:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the files to the expression at RuleNumber in pRule's ExpressionList, not to the
    ''' derivation as a whole.
    ''' </summary>
    Public Sub Add_RefFiles_To_Rule(ByVal pRule As PKM.KMAttDerivation, ByVal cRefs As PKM.KMReferenceFileList, ByVal RuleNumber As Integer)
        Dim cRef As PKM.KMReferenceFile

        Try
            For Each cRef In cRefs
                pRule.ExpressionList(RuleNumber).AppendReferenceFile(True, cRef.pr_SourceNode.InnerXml)
            Next
            frmRefFile.DisplayPKMData()
            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("Add_Comments_To_Anything:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the text between an element's opening tag and the first matching closing tag. For
    ''' example, with s = "&lt;note id=""1""&gt;abc&lt;/note&gt;", the first space is at 6, so s2 =
    ''' "&lt;/note&gt;". Cutting after the first "&gt;" leaves "abc&lt;/note&gt;", and cutting
    ''' before s2 returns "abc".
    ''' </summary>
    Private Function StripOuterTag(ByVal s As String) As String
        Dim iPos As Integer
        Dim s2 As String

        ' The opening tag must contain a space after the element name. With none, InStr returns 0
        ' and Strings.Left receives -1, which raises an ArgumentException.
        iPos = InStr(s, " ")
        s2 = Strings.Left(s, iPos - 1)
        s2 = "</" + Mid(s2, 2) + ">"

        iPos = InStr(s, ">")
        s = Mid(s, iPos + 1)

        iPos = InStr(s, s2)
        s = Strings.Left(s, iPos - 1)

        Return s

    End Function

    ''' <summary>
    ''' Pastes each XML node in zNodes as a new expression of pRule, giving each one a fresh ID of
    ''' "D" followed by a new GUID. Exceptions are swallowed silently, so a failed paste leaves
    ''' PasteErrorFlag unchanged and shows no message.
    ''' </summary>
    Public Sub Add_Rules_To_Rule(ByVal pRule As PKM.KMAttDerivation, ByRef zNodes As XmlNodeList, ByVal RuleNumber As Integer)

        Dim cNord As XmlNode
        Dim aGuid As Guid
        Dim sGuid As String
        Dim iCount As Integer
        Dim cDexp As PKM.KMDExp

        Try

            For iCount = 1 To pRule.ExpressionList.Length
            Next

            ' When later expressions exist, the expression after RuleNumber is passed as the
            ' reference position; otherwise the nodes are appended with none. For example, with 3
            ' expressions, RuleNumber 1 uses expression 2 and RuleNumber 3 appends.
            If pRule.ExpressionList.Length > RuleNumber Then
                cDexp = pRule.ExpressionList(RuleNumber + 1)
                For Each cNord In zNodes
                    aGuid = System.Guid.NewGuid
                    sGuid = "D" + aGuid.ToString
                    pRule.AppendExpression(True, cNord.InnerXml, sGuid, cDexp)
                Next
            Else
                For Each cNord In zNodes
                    aGuid = System.Guid.NewGuid
                    sGuid = "D" + aGuid.ToString
                    pRule.AppendExpression(True, cNord.InnerXml, sGuid)
                Next
            End If

            frmDerivation.DisplayPKMData()
            PasteErrorFlag = False

        Catch ex As Exception
        End Try

    End Sub

    Public Sub Add_Item1_To_Item2(ByVal Item2 As Object, ByVal Item1 As Object)
        Try

        Catch ex As Exception
            MsgBox("Add_Item1_To_Item2:" + ControlChars.CrLf + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a copy of each derivation expression, in list order and with no reference position,
    ''' to the attribute's derivation.
    ''' </summary>
    Public Sub Add_Derivations_To_Attribute(ByVal pAtt As PKM.KMEntAttribute, ByVal cDerivs As PKM.KMAttDerivationExpressionList)
        Dim cDerExp As PKM.KMDExp
        Try
            For Each cDerExp In cDerivs
                pAtt.Derivation.AppendExpression(cDerExp.Copy, Nothing)
            Next
            frmDerivation.DisplayPKMData()
            ' Re-enabler
            PasteErrorFlag = False


        Catch ex As Exception
            MsgBox("Add_RefFiles_To_Anything:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Pastes a copy of cAtt into pEnt. The node is inserted at index 0 under the selected node, or
    ''' under its parent when RaiseLevel is True.
    ''' </summary>
    Public Sub Add_Attribute_To_Entity(ByVal pEnt As PKM.KMEntity, ByVal cAtt As PKM.KMEntAttribute, Optional ByVal RaiseLevel As Boolean = False)
        Dim sCopyName As String
        ' If the name is already taken, it is replaced with a "Copy n of" name, both on the node
        ' and on the appended object.
        sCopyName = GetAttCopyName(pEnt, cAtt.Name)
        Dim tNode As New TreeNode(sCopyName)

        Try
            If RaiseLevel Then
                CurrentTreeDV.SelectedNode.Parent.Nodes.Insert(0, tNode)
            Else
                CurrentTreeDV.SelectedNode.Nodes.Insert(0, tNode)
            End If
            Dim nTg As New nTag
            nTg.kmObject = pEnt.AppendAttribute(cAtt.Copy, Nothing)
            tNode.Tag = nTg
            tNode.ForeColor = MainForm.attributeColor
            tNode.Tag.kmObject.name = sCopyName
            CurrentTreeDV.DisplayAttributes(tNode)
            CurrentTreeDV.SelectedNode.Expand()
            If frmAtt IsNot Nothing Then
                frmAtt.DisplayPKMData()
            End If

            ' Re-enabler
            PasteErrorFlag = False

        Catch ex As Exception
            MsgBox("Add_Attribute_To_Entity:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns IncomingName unchanged unless pEnt already has an attribute with that name, compared
    ''' without regard to case.
    ''' </summary>
    Public Function GetAttCopyName(ByVal pEnt As PKM.KMEntity, ByVal IncomingName As String) As String

        GetAttCopyName = IncomingName

        Dim iNewID As Integer = 1
        Try
            For Each p As PKM.KMEntAttribute In pEnt.AttributeList
                If String.Compare(p.Name, IncomingName, True) = 0 Then
                    Dim IncremenT As Integer = 1
                    ' Looks for names that contain IncomingName after a prefix starting with
                    ' "Copy", with a case-sensitive IndexOf. It reads the three characters at
                    ' offset 5 as a number and keeps the largest value plus one. Names that are
                    ' too short or not numeric there are skipped by the inner Catch.
                    For Each cAtt As PKM.KMEntAttribute In pEnt.AttributeList
                        Dim i As Integer = cAtt.Name.IndexOf(IncomingName)
                        If i > 0 AndAlso cAtt.Name.Substring(0, i).StartsWith("Copy") Then
                            Try
                                iNewID = CDbl(cAtt.Name.Substring(5, 3)) + 1
                                If iNewID > IncremenT Then
                                    IncremenT = iNewID
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                    ' The number is padded to three characters so that Substring(5, 3) can read it
                    ' back. For example, with "Age" and "Copy 1   of Age" present, "1  " parses as
                    ' 1, giving "Copy 2   of Age".
                    Dim s As String = CStr(IncremenT)
                    If s.Length = 1 Then
                        s = s & "  "
                    ElseIf s.Length = 2 Then
                        s = s & " "
                    End If
                    GetAttCopyName = "Copy " & s & " of " & IncomingName
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Pastes an attribute from its XML under a new "A"-prefixed GUID. If the tree has no
    ''' selection, the last lightly highlighted node is used as the parent.
    ''' </summary>
    Public Sub Add_Attribute_To_Entity(ByVal pEnt As PKM.KMEntity, ByVal IncomingName As String, ByVal sAttXml As String, Optional ByVal RaiseLevel As Boolean = False, Optional ByVal SubPosition As Integer = 0)

        Dim sGuid As String

        sGuid = GenerateGUID("A")
        Dim sCopyName As String = GetAttCopyName(pEnt, IncomingName)
        Dim tNode As New TreeNode(sCopyName)

        Try

            Dim tParentNode As TreeNode
            If CurrentTreeDV.SelectedNode Is Nothing Then
                tParentNode = CurrentTreeDV.previousLightHighlightedNode
            Else
                tParentNode = CurrentTreeDV.SelectedNode
            End If
            ' With RaiseLevel, the node goes in at SubPosition among the parent's siblings, or
            ' under the parent itself if it is a root. Otherwise it is inserted at the entity's
            ' attribute count, read before the new attribute is appended.
            If RaiseLevel Then
                If tParentNode.Parent Is Nothing Then
                    tParentNode.Nodes.Insert(SubPosition, tNode)
                Else
                    tParentNode.Parent.Nodes.Insert(SubPosition, tNode)
                End If
            Else
                tParentNode.Nodes.Insert(pEnt.AttributeList.Length, tNode)
            End If
            Dim nTg As New nTag
            Dim kmaExisting As PKM.KMEntAttribute
            ' Only when 0 < SubPosition < count is the attribute at SubPosition + 1 used as the
            ' reference position. For example, with 4 attributes, SubPosition 2 passes attribute
            ' 3, while SubPosition 0 or 4 appends with no reference.
            If SubPosition > 0 And SubPosition < pEnt.AttributeList.Length Then
                kmaExisting = pEnt.AttributeList(SubPosition + 1)
                nTg.kmObject = pEnt.AppendAttribute(True, sAttXml, sGuid, kmaExisting)
            Else
                nTg.kmObject = pEnt.AppendAttribute(True, sAttXml, sGuid)
            End If

            tNode.Tag = nTg
            tNode.ForeColor = MainForm.attributeColor
            tNode.Tag.kmObject.name = sCopyName
            CurrentTreeDV.DisplayAttributes(tNode)
            tParentNode.Expand()
            If frmAtt IsNot Nothing Then
                frmAtt.DisplayPKMData()
            End If

            ' The node's expanded state is made to match the pasted object's Expanded flag, and
            ' the tree is redrawn.
            If nTg.kmObject.Expanded Then
                tNode.Expand()
                TreeViewDataView.Refresh()
            Else
                tNode.Collapse()
                TreeViewDataView.Refresh()
            End If
            ' Runs only after the node and its tag are fully set up, and uses the newly appended
            ' object as its source.
            CreateGlobalFromSource(tNode.Tag.kmObject)

            ' Re-enabler
            PasteErrorFlag = False


        Catch ex As Exception
            MsgBox("Add_Attribute_To_Entity:" + ControlChars.CrLf + ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Pastes each variable in turn with the same RaiseLevel. An exception stops the remaining
    ''' variables and leaves PasteErrorFlag unchanged.
    ''' </summary>
    Public Sub Add_Variables_To_Attribute(ByVal pAtt As PKM.KMEntAttribute, ByVal cVarList As PKM.KMReferenceList, Optional ByVal RaiseLevel As Boolean = False)
        Dim cVar As PKM.KMReference

        Try
            For Each cVar In cVarList
                Add_Variable_To_Attribute(pAtt, cVar, RaiseLevel)
            Next

            ' Re-enabler
            PasteErrorFlag = False


        Catch ex As Exception
            MsgBox("Add_Variables_To_Attribute:" + ControlChars.CrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Disables undo, cut, copy, paste and delete across the main menu, toolbar and context menu,
    ''' and clears their shortcut keys. Code that re-enables these commands must restore both the
    ''' Enabled state and the shortcuts.
    ''' </summary>
    Friend Sub DisableEditMenus()
        MMUndo.ShortcutKeys = Keys.None
        MMUndo.Enabled = False
        UndoToolStripButton.Enabled = False

        MMCut.ShortcutKeys = Keys.None
        MMCut.Enabled = False
        CutToolStripButton.Enabled = False

        MMCopy.ShortcutKeys = Keys.None
        MMCopy.Enabled = False
        CopyToolStripButton.Enabled = False

        MMPaste.ShortcutKeys = Keys.None
        MMPaste.Enabled = False
        PasteToolStripButton.Enabled = False

        MMDelete.Enabled = False
        MMDelete.ShortcutKeys = Keys.None
        CMDelete.Enabled = False
        CMDelete.ShortcutKeys = Keys.None
        DeleteToolStripButton.Enabled = False

        CMUndo.ShortcutKeys = Keys.None
        CMUndo.Enabled = False

        CMCut.ShortcutKeys = Keys.None
        CMCut.Enabled = False

        CMCopy.ShortcutKeys = Keys.None
        CMCopy.Enabled = False

        CMPaste.ShortcutKeys = Keys.None
        CMPaste.Enabled = False

    End Sub

End Class
#End Region

#Region " Base Tag Class "

#End Region

#Region "Treeview update gridline changes by attribute type events"

#End Region   'Treeview update gridline changes by attribute type events

#Region "Delete record event and related methods/properties"

#End Region   'Delete record event and related methods/properties

' Implements copy and paste of flexGrid rows for attributes, derivation expressions, reference
' files, comments and references. The copy methods first reorder the grid selection so that Row is
' the top and RowSel the bottom. They then add a Copy() of each selected list item to a shared
' Copied list. The paste methods walk those Copied lists and pass each item's source XML to the
' owner's Append method, either at the end or before the item under the current row. A paste only
' uses what earlier copies put into the shared lists, and the frmPKMMain setCurrent calls must run
' before the current lists they fill are read.
Imports ElbeVik
Imports episTree.GUIModules

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Grid row N reads item N of CurrentAttList. Nothing here clears CopiedAttributeList, so new
    ''' copies go after whatever it already holds.
    ''' </summary>
    Public Sub CopyPKMAttributeData()
        Dim SelectStart As Integer
        Dim SelectEnd As Integer
        Dim Offset As Integer

        ' set the selection items in the grid
        If flexGrid.RowSel < flexGrid.Row Then
            Offset = flexGrid.Row - flexGrid.RowSel + 1
            SelectStart = flexGrid.RowSel
            SelectEnd = flexGrid.Row

            flexGrid.Row = SelectStart
            flexGrid.RowSel = SelectEnd
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            ' Offset counts the selected rows, both ends included. Row 2 and RowSel 5 give 4.
            Offset = flexGrid.RowSel - flexGrid.Row + 1
            SelectStart = flexGrid.Row
        End If

        'copy the attributes starting with to First one second
        For TempRowIndex = flexGrid.Row To flexGrid.RowSel
            Dim TempAttritubeToCopy As KMEntAttribute
            ' The list stores the result of Copy(), not the attribute object bound to the row.
            TempAttritubeToCopy = CType(CurrentAttList.Item(TempRowIndex).Copy(), KMEntAttribute)
            CType(CopiedAttributeList, KMAttributeList).Add(TempAttritubeToCopy)
        Next
    End Sub
    ''' <summary>
    ''' Uses the same selection handling as attribute copying, but reads
    ''' CurrentDerivation.ExpressionList and adds to CopiedDExpressionList.
    ''' </summary>
    Public Sub CopyPKMDExpressionData(Optional ByVal xDragMode As Boolean = False)
        Dim SelectStart As Integer
        Dim SelectEnd As Integer
        Dim Offset As Integer

        ' RestoreDragSelection runs before the selection is read, so the range handled below is
        ' whatever that call leaves in Row and RowSel.
        If xDragMode Then RestoreDragSelection()
        ' set the selection items in the grid
        If flexGrid.RowSel < flexGrid.Row Then
            Offset = flexGrid.Row - flexGrid.RowSel + 1
            SelectStart = flexGrid.RowSel
            SelectEnd = flexGrid.Row

            flexGrid.Row = SelectStart
            flexGrid.RowSel = SelectEnd
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            Offset = flexGrid.RowSel - flexGrid.Row + 1
            SelectStart = flexGrid.Row
        End If

        'copy the attributes starting with to First one second
        For TempRowIndex = flexGrid.Row To flexGrid.RowSel
            Dim TempAttritubeToCopy As KMDExp
            TempAttritubeToCopy = CurrentDerivation.ExpressionList(TempRowIndex).Copy()
            CType(CopiedDExpressionList, KMAttDerivationExpressionList).Add(TempAttritubeToCopy)
        Next

    End Sub
    ''' <summary>
    ''' Copies the selected rows of frmPKMMain.CurrentRefFileList into CopiedRefFileList.
    ''' </summary>
    Public Sub CopyPKMRefrenceFileData(Optional ByVal xDragMode As Boolean = False)
        Dim SelectStart As Integer
        Dim SelectEnd As Integer
        Dim Offset As Integer

        Dim RowIndex As Integer
        If xDragMode Then RestoreDragSelection()

        ' set the selection items in the grid
        If flexGrid.RowSel < flexGrid.Row Then
            Offset = flexGrid.Row - flexGrid.RowSel + 1
            SelectStart = flexGrid.RowSel
            SelectEnd = flexGrid.Row

            flexGrid.Row = SelectStart
            flexGrid.RowSel = SelectEnd
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            Offset = flexGrid.RowSel - flexGrid.Row + 1
            SelectStart = flexGrid.Row

        End If
        ' This call runs after the selection is fixed and before the loop, so Item(RowIndex) reads
        ' the list it leaves in CurrentRefFileList.
        frmPKMMain.setCurrentRefFileList()

        ' Row 0 is never copied. If either end of the selection is row 0, nothing is added.
        If flexGrid.Row > 0 And flexGrid.RowSel > 0 Then
            For RowIndex = flexGrid.Row To flexGrid.RowSel
                Dim TempRefFileToCopy As KMReferenceFile
                TempRefFileToCopy = frmPKMMain.CurrentRefFileList.Item(RowIndex).Copy
                CType(CopiedRefFileList, KMReferenceFileList).Add(TempRefFileToCopy)

            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies the selected rows of frmPKMMain.CurrentCommentList into CopiedCommentList, with the
    ''' same drag and row 0 handling as reference files.
    ''' </summary>
    Public Sub CopyPKMCommentData(Optional ByVal xDragMode As Boolean = False)
        Dim SelectStart As Integer
        Dim SelectEnd As Integer
        Dim Offset As Integer
        Dim RowIndex As Integer
        If xDragMode Then RestoreDragSelection()

        ' set the selection items in the grid
        If flexGrid.RowSel < flexGrid.Row Then
            Offset = flexGrid.Row - flexGrid.RowSel + 1
            SelectStart = flexGrid.RowSel
            SelectEnd = flexGrid.Row

            flexGrid.Row = SelectStart
            flexGrid.RowSel = SelectEnd
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            Offset = flexGrid.RowSel - flexGrid.Row + 1
            SelectStart = flexGrid.Row

        End If
        ' Fills CurrentCommentList before the loop reads it by row index.
        frmPKMMain.setCurrentCommentList()

        If flexGrid.Row > 0 And flexGrid.RowSel > 0 Then
            For RowIndex = flexGrid.Row To flexGrid.RowSel
                Dim TempCommentToCopy As KMComment
                TempCommentToCopy = frmPKMMain.CurrentCommentList.Item(RowIndex).Copy
                CType(CopiedCommentList, KMCommentList).Add(TempCommentToCopy)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies selected references into CopiedReferenceList. Unlike reference files and comments,
    ''' there is no row 0 check here.
    ''' </summary>
    Public Sub CopyPKMReferences(Optional ByVal xDragMode As Boolean = False)
        Dim SelectStart As Integer
        Dim SelectEnd As Integer
        Dim Offset As Integer
        Dim RowIndex As Integer
        If xDragMode Then RestoreDragSelection()

        ' set the selection items in the grid
        If flexGrid.RowSel < flexGrid.Row Then
            Offset = flexGrid.Row - flexGrid.RowSel + 1
            SelectStart = flexGrid.RowSel
            SelectEnd = flexGrid.Row

            flexGrid.Row = SelectStart
            flexGrid.RowSel = SelectEnd
            flexGrid.ColSel = flexGrid.Cols.Count - 1
        Else
            Offset = flexGrid.RowSel - flexGrid.Row + 1
            SelectStart = flexGrid.Row

        End If

        ' A local grid reads the current attribute's LocalReferenceList, and any other grid type
        ' reads CurrentPKM's GlobalReferenceList. The choice stays in
        ' frmPKMMain.CurrentReferenceList after this method returns.
        If tKMGT = KMGridType.KMLocalGrid Then
            frmPKMMain.CurrentReferenceList = CurrentAttribute.LocalReferenceList
        Else
            frmPKMMain.CurrentReferenceList = CurrentPKM.GlobalReferenceList
        End If

        For RowIndex = flexGrid.Row To flexGrid.RowSel
            Dim TempReferenceToCopy As KMReference
            TempReferenceToCopy = frmPKMMain.CurrentReferenceList.Item(RowIndex).Copy
            CType(CopiedReferenceList, KMReferenceList).Add(TempReferenceToCopy)
        Next

    End Sub

    ''' <summary>
    ''' Adds each entry of CopiedAttributeList to CurrentEntity with fresh identifiers, at the end
    ''' or before the attribute under the current row.
    ''' </summary>
    Public Sub PastePKMAttributeData()
        Dim currentAttributeGUID As String
        Dim AppendToEnd As Boolean
        Dim AttributePosition As KMEntAttribute
        Dim PastedAttribute As KMEntAttribute
        Dim PastedDExpression As KMDExp
        Dim PastedReferenceFile As KMReference
        Dim AttributeToBePasted As KMEntAttribute


        ' default will be that we wedill append the attributes to the list 
        If flexGrid.Rows.Count = 1 Then
            AppendToEnd = True
        Else
            AppendToEnd = False
            'Position is the Insert Position
            AttributePosition = CurrentAttList.Item(flexGrid.Row)

        End If

        ' if the attribute grid is open then clear it
        If frmAtt IsNot Nothing Then
            RemoveAllRows(frmAtt.controls.item(0))
        End If


        For Each AttributeToBePasted In CopiedAttributeList
            ' Identifiers are set on the result of Copy(), not on the stored entry, so the same
            ' copied list can be pasted again.
            PastedAttribute = CType(AttributeToBePasted.Copy(), KMEntAttribute)
            ' Attributes get an ID generated with prefix "A", and each derivation expression gets
            ' one with prefix "D". Local references get "L", then the reference name, then an ID
            ' generated with an empty prefix; a reference named Src becomes "L" & "Src" & the
            ' generated value.
            currentAttributeGUID = tMainForm.GenerateGUID("A")
            PastedAttribute.UID = currentAttributeGUID
            For Each PastedDExpression In PastedAttribute.Derivation.ExpressionList
                currentAttributeGUID = tMainForm.GenerateGUID("D")
                PastedDExpression.UID = currentAttributeGUID
            Next
            For Each PastedReferenceFile In PastedAttribute.LocalReferenceList
                currentAttributeGUID = tMainForm.GenerateGUID("")
                currentAttributeGUID = "L" & PastedReferenceFile.name & currentAttributeGUID
                PastedReferenceFile.UID = currentAttributeGUID
            Next
            If AppendToEnd Then
                ' Passing Nothing as the position appends. The other branch passes the anchor
                ' attribute read before the loop.
                CurrentEntity.AppendAttribute(True, PastedAttribute.pr_SourceNode.InnerXml, PastedAttribute.UID, Nothing)
            Else
                CurrentEntity.AppendAttribute(True, PastedAttribute.pr_SourceNode.InnerXml, PastedAttribute.UID, AttributePosition)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds each copied derivation expression to CurrentDerivation, at the end or before the
    ''' expression under the current row.
    ''' </summary>
    Public Sub PastePKMDExpressionData()
        Dim currentAttributeGUID As String
        Dim AppendToEnd As Boolean
        Dim AttExpressionPosition As KMDExp
        Dim PastedDExpression As KMDExp
        Dim DExpressionToBePasted As KMDExp


        ' default will be that we wedill append the attributes to the list 
        If flexGrid.Rows.Count = 1 Then
            ' With only one grid row every expression is appended. Otherwise the expression at the
            ' current row is the shared anchor for all pasted items.
            AppendToEnd = True
        Else
            AppendToEnd = False
            'Position is the Insert Position
            AttExpressionPosition = CurrentDerivation.ExpressionList(flexGrid.Row)

        End If

        ' if the attribute grid is open then clear it
        If frmDerivation IsNot Nothing Then
            RemoveAllRows(frmDerivation.controls.item(0))
        End If


        For Each DExpressionToBePasted In CopiedDExpressionList
            PastedDExpression = CType(DExpressionToBePasted.Copy(), KMDExp)
            currentAttributeGUID = tMainForm.GenerateGUID("D")
            ' The new "D" value is stored in GUID, while AppendExpression below receives the
            ' copy's source XML and its UID.
            PastedDExpression.GUID = currentAttributeGUID
            If AppendToEnd Then
                CurrentDerivation.AppendExpression(True, PastedDExpression.pr_SourceNode.InnerXml, PastedDExpression.UID)
            Else
                CurrentDerivation.AppendExpression(True, PastedDExpression.pr_SourceNode.InnerXml, PastedDExpression.UID, AttExpressionPosition)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds copied reference files to whichever item frmPKMMain reports as current.
    ''' </summary>
    Public Sub PastePKMReferenceFileData()
        ' Must run before the next lines, which take CurrentRefFileList and read the anchor from
        ' it.
        frmPKMMain.setCurrentRefFileList()
        Dim AppendToEnd As Boolean
        Dim ReferenceFileLst As KMReferenceFileList = frmPKMMain.CurrentRefFileList ' Global/Local/L-Code
        Dim RefFilePosition As KMReferenceFile
        Dim RefFileToBePasted As KMReferenceFile

        ' default will be that we wedill append the attributes to the list 
        If flexGrid.Rows.Count = 1 Then
            AppendToEnd = True
        Else
            AppendToEnd = False
            'Position is the Insert Position
            RefFilePosition = ReferenceFileLst.Item(flexGrid.Row)

        End If

        'Insert Into Attribute and Append to End of Attribute

        ' if the attribute grid is open then clear it
        If frmRefFile IsNot Nothing Then
            RemoveAllRows(frmRefFile.controls.item(0))
        End If
        ' setCurrentItem picks the owner that the Select Case below uses for every pasted file. A
        ' current item other than Entity, Attribute, AttributeDerivation or Variable matches no
        ' case, so nothing is pasted.
        frmPKMMain.setCurrentItem()
        For Each RefFileToBePasted In CopiedRefFileList
            Select Case frmPKMMain.CurrentItem
                Case ItemType.Entity
                    If AppendToEnd Then
                        ' Each file is copied and the copy's source XML is passed. Entity and
                        ' attribute owners also take a position, Nothing meaning the end, and an
                        ' empty string.
                        CurrentEntity.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, Nothing, "")
                    Else
                        CurrentEntity.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, RefFilePosition, "")
                    End If

                Case ItemType.Attribute
                    If AppendToEnd Then
                        CurrentAttribute.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, Nothing, "")
                    Else
                        CurrentAttribute.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, RefFilePosition, "")
                    End If
                Case ItemType.AttributeDerivation
                    If AppendToEnd Then

                        ' Derivation expressions and variables use the shorter call, with the
                        ' position left out when appending.
                        CurrentDExpression.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentDExpression.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, RefFilePosition)
                    End If
                Case ItemType.Variable
                    If AppendToEnd Then

                        CurrentVariable.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml)
                    Else
                        CurrentVariable.AppendReferenceFile(True, RefFileToBePasted.Copy.pr_SourceNode.InnerXml, RefFilePosition)
                    End If
            End Select
        Next
    End Sub
End Class

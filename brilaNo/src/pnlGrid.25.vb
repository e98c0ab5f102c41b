#Region "Imports"

Imports ElbeVik
Imports ValueFormatLib
Imports brilaNo.TextCust
Imports brilaNo.GUIModules
Imports C1.Win.C1FlexGrid

#End Region

Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

#Region "Definitions"

#Region "Arrow Key Management"

#End Region

#End Region
#Region "Private"

#Region "FindSource Hub - lines [ 516 - 544 ]"

    'This function checks to see if an ENTIIY attribute in a local grid
    'has a source attribute given the attribute ENTITY object and the 
    'attribute object. That is all is has to be, just not all
    'Returns the Attribute specification

    Private Function findSourceAttribute(ByVal pkmModel As PKM, ByVal ent As KMEntity, _
            ByVal attr As KMEntAttribute, ByVal attrName As String, ByVal isGlobalVar As Boolean) As AttributeSpec

        ' Any exception while walking the lists makes the function return Nothing, the same result
        ' as no match.
        Try
            If Not isGlobalVar Then  'Then it must be a Local type Variable
                ' The entity's own attributes are checked before its local references, so a
                ' same-named attribute wins. Names match without regard to case, and the first
                ' match is returned.
                For Each attrMatch As KMEntAttribute In ent.AttributeList
                    If attrMatch.Name.ToUpper = attrName.ToUpper Then
                        findSourceAttribute = New AttributeSpec(pkmModel, ent, attrMatch)
                        Exit Function
                    End If
                Next
                'Then it could be an embedded local type Variable
                For Each localRef As KMReference In attr.LocalReferenceList
                    If localRef.name.ToUpper = attrName.ToUpper Then
                        Dim kmvLocalvar As New KMLocalVar(localRef, tMainForm)
                        'get the source pkm model
                        Dim fileName As String = kmvLocalvar.SourceFilePath
                        Dim pkmSourceModel As PKM
                        If kmvLocalvar.SourceFilePath = "." Then 'same source file
                            pkmSourceModel = pkmModel
                        Else
                            'get the source file name and open it if not open
                            pkmSourceModel = findOpenedPKM(fileName, tMainForm)
                            If pkmSourceModel Is Nothing Then
                                pkmSourceModel = findClosedPKM(fileName)
                                If pkmSourceModel Is Nothing Then
                                    Return Nothing
                                End If
                            End If
                        End If
                        'find the entity in the imbedded refList
                        Dim srcAttr As KMEntAttribute = localRef.DirectSourceAttribute
                        ' When the reference has no direct source attribute, srcEnt stays Nothing
                        ' and an AttributeSpec is still built with both left empty.
                        Dim srcEnt As KMEntity
                        If Not srcAttr Is Nothing Then
                            srcEnt = srcAttr.ParentObject
                        End If
                        'put results into attribute specification and return
                        Dim aSpec As New AttributeSpec(pkmSourceModel, srcEnt, srcAttr)
                        Return aSpec
                    End If
                Next
            Else 'this is for a global type Variable

                For Each globalRef As KMReference In pkmModel.GlobalReferenceList
                    If globalRef.name.ToUpper = attrName.ToUpper Then
                        Dim kmvGlobalvar As New KMGlobalVar(globalRef, tMainForm)
                        'get the source pkm model
                        Dim pkmSourceModel As PKM
                        If kmvGlobalvar.SourceFilePath = "." Then 'same source file
                            pkmSourceModel = pkmModel
                        Else
                            'get the source file name and open it if not open
                            pkmSourceModel = findOpenedPKM(kmvGlobalvar.SourceFilePath, tMainForm)
                            If pkmSourceModel Is Nothing Then
                                pkmSourceModel = findClosedPKM(kmvGlobalvar.SourceFilePath)
                                If pkmSourceModel Is Nothing Then
                                    Return Nothing
                                End If
                            End If
                        End If
                        'find the entity in the imbedded refList
                        Dim srcAttr As KMEntAttribute = globalRef.DirectSourceAttribute
                        Dim srcEnt As KMEntity
                        If Not srcAttr Is Nothing Then
                            srcEnt = srcAttr.ParentObject
                        End If
                        'put results into attribute specification and return
                        Dim aSpec As New AttributeSpec(pkmSourceModel, srcEnt, srcAttr)
                        Return aSpec
                    End If
                Next
            End If  'test if this is a Global variable
        Catch ex As Exception
            Return Nothing
        End Try

        ' Reached only when no name matched in the list that was searched.
        Return Nothing

    End Function


#End Region
#Region "Other support modules"


#End Region

#End Region
#Region "Protected"


#End Region
#Region "Friends"

#End Region
#Region "public"
#End Region


#Region "Classes"
#End Region

#Region "Procedures"

#Region "PathName variable Contains [ . | tMainForm.RefPath ::  .Model fullName]"

    'The current arrangemnt of these procedures assume that if the
    '   path.model has a / then it is in the episerver directory. Otherwise
    '   it is in the local standard directory.
    '
    '    Check to see if model name is in a cr6stal path
    '               yes - proceed
    '               no - move it into the cr6 directory  and show user

    '' update the full path name in the dataGide KMREF object
    Private Sub SetLocalVarPathname(ByVal SourceFilePath As String, ByVal SourceEntityPath As String)
        ' Nothing is changed while a search is running.
        If tMainForm.SearchFlag Then Exit Sub
        Dim refList As KMReferenceList = frmPKMMain.CurrentAttribute.LocalReferenceList
        ' Grid row N maps to list item N, because row 0 is the header row.
        Dim row As KMReference = refList.Item(flexGrid.Row)
        ''Find the entity, split the datagide entitypath on "::" , get the last element.
        ''The source path in the epitext is relative to this facility_active.cr6 path and it is
        '' set on the ballon , so all we have to do is find the entity in the facility_active .cr6
        ''original pathName ".::.model::.entity::element".
        ''replace with reference file path with source path.
        ''.NET splits with a character array. "::",first char is colon. VB6 version used "::",string
        If SourceFilePath <> "." Then  'different source file
            ' The file path and entity path are joined with "::", so "a.cr6" and "m::e" give
            ' "a.cr6::m::e".
            row.PathName = SourceFilePath & "::" & SourceEntityPath
        Else  'same source file
            ' No "::" is added after the dot here, unlike the other branch, so SourceEntityPath
            ' follows the dot exactly as passed.
            row.PathName = "." & SourceEntityPath
        End If
    End Sub
    '' update the full path Name in the dataGide KMREF object
    Private Sub SetGlobalVarPathname(ByVal SourceFilePath As String, ByVal SourceEntityPath As String)
        If tMainForm.SearchFlag Then Exit Sub
        Dim refList As KMReferenceList = frmPKMMain.CurrentPKM.GlobalReferenceList
        Dim row As KMReference = refList.Item(flexGrid.Row)
        ''Find the entity, split the datagide entitypath on "::" , get the last element.
        ''The source path in the epitext is relative to this facility_active.cr6 path and it is
        '' set on the balon , so all we have to do is find the entity in the facility_active .cr6
        ''original pathName ".::.model::.entity::element".
        ''replace with reference file path with source path.
        ''.NET splits with a character array. "::",first char is colon. VB6 version used "::",string
        If SourceFilePath <> "." Then  'different source file
            row.PathName = SourceFilePath & "::" & SourceEntityPath
        Else  'same source file
            row.PathName = "." & SourceEntityPath
        End If
    End Sub


#End Region

#End Region
#Region "Functions"

    'Search the string variable str for the string variable txt
    'looking forwards from the first character to the last.
    'Returns the position index of the first character in str otherwise -1
    '
    Private Function upperIndexOf(ByVal str As String, ByVal txt As String) As Int32
        Dim iStart As Int32
        Dim i As Int32
        Dim ln As Int32

        ln = txt.Length       ' Get length of string to find
        ' When txt is longer than str, iStart is negative, the loop never runs, and -1 is
        ' returned. An empty txt returns 0.
        iStart = (str.Length - ln)            ' Get start of string to new find position
        For i = 0 To iStart
            ' txt must already be uppercase, since only the slice of str is uppercased. For str
            ' "abcDef" and txt "CD", slice 2 is "cD", giving 2.
            If str.Substring(i, ln).ToUpper.Equals(txt) Then Return i
            'txt Is already upperCase
        Next
        Return -1   'not found
    End Function


#End Region
#Region "Event Procedures"

    Public Sub highlightTextSaved()
        ' The saved index, length and style are applied to the cell at savedRow and savedCol.
        flexGrid.Select(savedRow, savedCol)
        highlightTextInRowCell(savedFirstIndex, savedNumberofChars, savedHighlight)
    End Sub


    Public Sub highlightTextInRowCell(ByVal firstIndex As Int32, ByVal NumberofChars As Int32, ByVal highlight As TextHighlightStyle)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' This routine highlights the text in a grid cell
        '' the coordinates are firstIndex, and NumberofChars
        '' the highlight styles are defined as an emumerated constant
        ''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If flexGrid.Row < 1 Then Exit Sub
        flexGrid.Select(flexGrid.Row, flexGrid.Col)
        ' inAutoEditing is held True while editing is started from code, so the edit is not taken
        ' for user input.
        inAutoEditing = True
        flexGrid.StartEditing()
        Dim gE As Control = flexGrid.Editor
        Dim g As Graphics = Nothing

        Try
            ' If the editor is not a TextBox, this cast throws and the catch below ignores it, so
            ' nothing is highlighted.
            Dim txtBox As TextBox = CType(gE, TextBox)
            g = txtBox.CreateGraphics
            Dim s1 As String = New String(txtBox.Text)
            ' The range must fit the cell text: with 10 characters, index 8 and count 3 give 11,
            ' so nothing is saved or selected and the last saved values stay as they were.
            If (firstIndex + NumberofChars) > s1.Length Then Exit Sub
            '' set the globals for the onLostFocus procedure for recall
            ''*****************************************************************************
            savedFirstIndex = firstIndex
            savedNumberofChars = NumberofChars
            savedHighlight = highlight
            savedRow = flexGrid.Row
            savedCol = flexGrid.Col
            ''*****************************************************************************
            Dim sF As System.Drawing.StringFormat = New StringFormat
            ' One range covers exactly the characters that will be selected.
            Dim cr() As CharacterRange = {New CharacterRange(firstIndex, NumberofChars)}
            sF.SetMeasurableCharacterRanges(cr)
            Dim mfc(1) As System.Drawing.Region
            Dim Bounds As New RectangleF(-1, 0, txtBox.Width, txtBox.Height)
            Dim objBounds As Object = Bounds
            mfc = g.MeasureCharacterRanges(s1, txtBox.Font, objBounds, sF)
            Dim blkBox As RectangleF = mfc(0).GetBounds(g)
            Dim matrix As New System.Drawing.Drawing2D.Matrix
            Dim regions As RectangleF() = mfc(0).GetRegionScans(matrix)
            Select Case highlight
                ' Only this style selects text. Every other style leaves the selection unchanged.
                Case TextHighlightStyle.SelectTextInCell
                    txtBox.SelectionStart = firstIndex
                    txtBox.SelectionLength = NumberofChars
                    txtBox.ScrollToCaret()
                Case Else

            End Select
        Catch ex As Exception

        Finally
            If g IsNot Nothing Then g.Dispose()
            inAutoEditing = False
        End Try

    End Sub


#Region "flexGrid_EnterCell [ 1036 - 1219]"


    'New grid values are assigned.
    'The Variable grids get the new derivations text in the derivation Form.
    'Attribute grids get the new drivations, Comments, Reference lists getting updated
    'Navigate the Arraws experiance problems because I need better control of the routines
    'that are running.
    '
    Private Sub flexGrid_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles flexGrid.EnterCell
        ' Cell entries raised while data is being displayed, dragged or moved do nothing.
        If tMainForm.inDisplayPKMDataFlag Then Exit Sub
        If isDragged Then Exit Sub
        If MoveInProgressFlag Then Exit Sub
        'by default reset the flag
        tMainForm.inArrowEdit = False
        Dim RefFileFlg As Boolean = False
        Dim AttGridFlg As Boolean = False
        Dim DerivationFormFlg As Boolean = False
        Dim LocalGridFlg As Boolean = False
        ''**************************************************************************************************
        ''This is to fix the problem "grid refuses to create new line"
        ''when this grid is empty all you have to do is hit tab key it automatically inserts a new line.
        ''when a grid is not empty this procedure will have inserted at least line 1 and
        ''the row will be greater than 0 , and the last cell will disallow creating a new row
        ''by changing this behavior to insert a row. The grid is limited in function but the solution
        ''is adequate here.
        ''These two statements toggle backwards and forward. One behaves normally, the other
        ''will insert a new row when tab is depressed.
        If inResizeFlag Then Exit Sub  '' better wait on user to finish resizing the table
        Try
            '' we want this to remain false when we are at the last cell in the grid so that
            '' the grid will continue to build with the tab key
            If flexGrid.Col = flexGrid.Cols.Count - 1 And flexGrid.Row = flexGrid.Rows.Count - 1 Then
                flexGrid.KeyActionTab = KeyActionEnum.MoveAcrossOut
            Else
                flexGrid.KeyActionTab = KeyActionEnum.MoveAcross
            End If
            '' update the formHeader and then
            ''fill in derivation window. Must have a message queue because you
            ''  change the form then you have to drop through these message if's
            ''  without changing the focus yet.
            ''This change must be last.
            If flexGrid.Row > 0 And Not RemoveFlag And Not TreeClick _
                And Not inUpdatingVariable Then
                Select Case tKMGT
                    '' ONLY Attributes and Attributes cell contents can get a variable name
                    '' increment it when the form is not being opened
                    Case KMGridType.KMDerivationGrid
                        ' A list length of at least Row means items are indexed from 1 like the
                        ' grid rows: length 3 allows rows 1 to 3.
                        If CurrentDerivation.ExpressionList.length >= flexGrid.Row And _
                      Not tMainForm.inDisplayPKMDataFlag Then
                            CurrentDExpression = CType(CurrentDerivation.ExpressionList, KMAttDerivationExpressionList)(flexGrid.Row)
                        End If
                    Case KMGridType.KMGlobalGrid
                        If CurrentPKM.GlobalReferenceList.Length >= flexGrid.Row And _
                  Not tMainForm.inDisplayPKMDataFlag Then
                            CurrentVariable = CurrentPKM.GlobalReferenceList.Item(flexGrid.Row)
                            frmPKMMain.setCurrentDerivation()
                        End If
                    Case KMGridType.KMLocalGrid
                        If Not CurrentAttribute Is Nothing And _
                      Not tMainForm.inDisplayPKMDataFlag Then
                            If CurrentAttribute.LocalReferenceList.Length >= flexGrid.Row Then
                                CurrentVariable = CurrentAttribute.LocalReferenceList.Item(flexGrid.Row)
                                frmPKMMain.setCurrentDerivation()
                            End If
                        End If
                    Case Else
                        '' do nothing
                End Select
            End If

            ' The flag is consumed once. Only the flags set here decide which linked windows
            ' refresh below, and all four stay False unless an up or down key came first.
            If afterKeyUpDownFlag And Not MoveInProgressFlag Then
                afterKeyUpDownFlag = False
                Select Case tKMGT
                    Case KMGridType.KMAttGrid
                        '''''''''' clear whatever dexpr was displayed in the derivation text box
                        ''up to this point the previous dExpr will have been displayed
                        '''''''''' Not Conditional but will be done with one Line each time called
                        ''reset the dexpression to nothing. GlobalVariable Name at this point is
                        ''going to be empty
                        '' this is here rather than in the derivation form resize
                        ''because it has to happen first always and the message queue
                        '' is created there. So to be sure it happens every time the
                        '' tab arrow key is used, we make it happen here.
                        CurrentDExpression = Nothing
                        RefFileFlg = True
                        AttGridFlg = True
                        DerivationFormFlg = True
                        LocalGridFlg = True
                    ' A derivation grid refreshes only the reference file and comments windows.
                    Case KMGridType.KMDerivationGrid
                        RefFileFlg = True
                        AttGridFlg = True
                    Case Else
                        '' no action
                End Select
                tMainForm.UpdateFormHeaders(KMGridType.NoGrid)
            End If
            ''''''''''''''''''' End of Message Queue Control
            ' ''do not call grid until window is redrawn
            If Not frmPKMMain.frmDerivation Is Nothing And DerivationFormFlg Then
                frmDerivation.DisplayPKMData()
            End If
            If Not frmPKMMain.frmRefFile Is Nothing And RefFileFlg Then
                frmRefFile.DisplayPKMData()
            End If

            If Not frmPKMMain.frmComments Is Nothing And AttGridFlg Then
                frmComments.DisplayPKMData()
            End If

            If Not frmPKMMain.frmLocal Is Nothing And LocalGridFlg Then
                frmLocal.DisplayPKMData()
            End If
            ''*******************************************************************************
            '' Now set the focus to this grid so they get a little marker border color
            flexGrid.Focus()
        Catch ex As Exception
            ' The message box is shown between frmTopOff and frmTopOn.
            tMainForm.frmTopOff()
            MsgBox(TextCust.GetMessageText("pnlGrid.flexGrid_EnterCell.1") & ex.Message, , TextCust.GetMessageText("MessageHeader"))
            tMainForm.frmTopOn()
        End Try  ' trap error variable is already used
        Exit Sub

    End Sub
#End Region
#Region "flexGrid_BeforeEdit "

    '''''''''''''''
    'this sub triggers when the cursor enters a cell.  Its location is below
    'the general variables so that we can see at first glance what variable are
    'accessible by this sub.
    '''''''''''''''
    Private Sub flexGrid_BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles flexGrid.BeforeEdit
        If inResizeFlag Then Exit Sub
        ' One call is skipped each time the flag is set, and the flag is then cleared.
        If flexGrid_SetList Then
            flexGrid_SetList = False
            Exit Sub
        End If
        userEntry = ""
        Try
            ' The header row is never editable.
            flexGrid.Rows(0).AllowEditing = False
            If flexGrid.Editor Is Nothing Then
                '' no editor to set up
            ElseIf flexGrid.Editor.GetType.ToString = "C1.Win.C1FlexGrid.GridEditorComboBox" Then
                currentComboBox = CType(flexGrid.Editor, ComboBox)
                tMainForm.isComboBox = True
                ' While a dropdown editor is in use, the timer runs every 30 ms.
                tmrDroppedCombobox.Enabled = True
                tmrDroppedCombobox.Interval = 30
            Else
                currentGridTextBox = CType(flexGrid.Editor, TextBox)
                currentGridTextBox.Font = flexGrid.Font
            End If

            '' value list of the embedded attribute for a global variable
            If tKMGT = KMGridType.KMGlobalGrid And flexGrid.Col = 4 Then
                If Not tMainForm.inDisplayPKMDataFlag And flexGrid.Row > 0 And frmPKMMain.CurrentPKM.GlobalReferenceList.Length > 0 Then
                    Dim globalRow As KMReference = CurrentPKM.GlobalReferenceList.Item(flexGrid.Row)
                    ' This call fills pipedAttributeList, which the next line reads.
                    SetAttributeValuesList(globalRow.EmbAttribute, 4)
                    ' A "|" in the list means it has several choices to offer. Without one, the
                    ' cell gets an empty list and no selection is set.
                    If pipedAttributeList.IndexOf("|") > -1 Then
                        assignList(globalRow.EmbeddedDescription, pipedAttributeList)
                        assignSelection(globalRow.EmbeddedDescription, globalRow.EmbeddedValue)
                    Else
                        assignList(globalRow.EmbeddedDescription, "")
                    End If
                End If
            End If

            '' value list of the embedded attribute for a local variable
            If tKMGT = KMGridType.KMLocalGrid And flexGrid.Col = 4 Then
                ' Row 0 and an empty reference list are skipped, so Item is only read for a data
                ' row.
                If Not tMainForm.inDisplayPKMDataFlag And flexGrid.Row > 0 And CurrentAttribute.LocalReferenceList.Length > 0 Then
                    Dim localRow As KMReference = frmPKMMain.CurrentAttribute.LocalReferenceList.Item(flexGrid.Row)
                    SetAttributeValuesList(localRow.EmbAttribute, 4)
                    If pipedAttributeList.IndexOf("|") > -1 Then
                        assignList(localRow.EmbeddedDescription, pipedAttributeList)
                        assignSelection(localRow.EmbeddedDescription, localRow.EmbeddedValue)
                    Else
                        assignList(localRow.EmbeddedDescription, "")
                    End If
                End If
            End If

            '' source attribute list for a local variable
            If Not tMainForm.inDisplayPKMDataFlag And tKMGT = KMGridType.KMLocalGrid And flexGrid.Col = 2 Then
                If Not frmLocal Is Nothing And Not CurrentAttribute Is Nothing Then
                    If flexGrid.Row > 0 And CurrentAttribute.LocalReferenceList.Length > 0 Then
                        SetSourceAttributesList(frmPKMMain.CurrentAttribute.LocalReferenceList.Item(flexGrid.Row))
                    End If
                End If
            End If

            '' source attribute list for a global variable
            If Not tMainForm.inDisplayPKMDataFlag And tKMGT = KMGridType.KMGlobalGrid And flexGrid.Col = 2 Then
                If Not frmGlobal Is Nothing And Not CurrentPKM Is Nothing Then
                    If flexGrid.Row > 0 And frmPKMMain.CurrentPKM.GlobalReferenceList.Length > 0 Then
                        SetSourceAttributesList(CurrentPKM.GlobalReferenceList.Item(flexGrid.Row))
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "currentComboBox_ComboDropDown"

    Private Sub currentComboBox_ComboDropDown(ByVal sender As Object, ByVal e As EventArgs) Handles currentComboBox.DropDown
        ' The other two grids get alreadyFocusedGrid reset so they take focus again the next time
        ' they are used.
        Select Case tKMGT
            Case KMGridType.KMAttGrid
                If Not frmGlobal Is Nothing Then
                    frmGlobal.alreadyFocusedGrid = False
                End If
                If Not frmLocal Is Nothing Then
                    frmLocal.alreadyFocusedGrid = False
                End If
            Case KMGridType.KMGlobalGrid
                If Not frmAtt Is Nothing Then
                    frmAtt.alreadyFocusedGrid = False
                End If
                If Not frmLocal Is Nothing Then
                    frmLocal.alreadyFocusedGrid = False
                End If
            Case KMGridType.KMLocalGrid
                If Not frmAtt Is Nothing Then
                    frmAtt.alreadyFocusedGrid = False
                End If
                If Not frmGlobal Is Nothing Then
                    frmGlobal.alreadyFocusedGrid = False
                End If
        End Select

        ' This grid is selected only once until its own flag is reset.
        If Not alreadyFocusedGrid Then
            alreadyFocusedGrid = True
            Me.flexGrid.Select()
        End If

    End Sub

#End Region

#End Region

End Class

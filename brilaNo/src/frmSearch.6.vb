' Drives the search form's result lists. It builds the flat display lists from per-category
' collections, finds which open model a search should use, and moves the main window to the object
' behind a chosen result row. The list builders write a heading, the names and a dashes separator
' into allNames for each checked category, in a fixed order. The go-to code first makes the
' searched model's tab current through FindPKMforLI, opening the file in a tab if no loaded model
' matches. It then ends any edit in the active grid and dispatches on the type of the object
' tagged in column 3 of the selected row. btnLTGoTo_Click raises Mainform.SearchGoToFlag for the
' length of a go-to and lowers it on each of its exits.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Windows.Forms

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes each category block in the result lists, and btnLTGoTo_Click treats it as a row that
    ''' cannot be navigated to, so its text must match what the list builders add.
    ''' </summary>
    Private Const dashes As String = "__________________________________________________________________________________"

    ''' <summary>
    ''' Holds the list-grid row picked by the last go-to. Mark-only calls do not refresh it and act
    ''' on this stored row.
    ''' </summary>
    Private SelIndex As Integer

    ''' <summary>
    ''' Derivation-expression texts that MakeAllNamesForLT copies into allNames when that category
    ''' is checked.
    ''' </summary>
    Private dervexpText As Collection
    ''' <summary>
    ''' Set by FindPKMforLT only when it had to open the named file itself.
    ''' </summary>
    Private LTPKM As ElbeVik.PKM

    ''' <summary>
    ''' With bMarkOnly False it navigates to the selected row's object. With bMarkOnly True it only
    ''' adds the object to the current group (bMarkVal True) or removes it (bMarkVal False), with no
    ''' navigation.
    ''' </summary>
    Private Sub GoToOrMarkSelectedListedItem(ByVal bMarkOnly As Boolean,
                                             ByVal bMarkVal As Boolean)

        If Not bMarkOnly Then
            ' Only a navigation call takes a fresh row; a mark-only call keeps the row stored
            ' earlier.
            SelIndex = fgLIListDisplay.RowSel

            Try
                ' Switching to the searched model must happen before the tagged objects are used,
                ' because the Select calls below act on the current model's grids.
                FindPKMforLI()
            Catch ex As System.Exception
                Mainform.frmTopOff()
                Dim mymessage As String = TextCust.GetMessageText("frmSearch.1")
                Dim mymessage2 As String = TextCust.GetMessageText("frmSearch_btnLIListItems_Click.1")
                Dim myheader As String = TextCust.GetMessageText("MessageHeader")
                MsgBox(mymessage & txtLIKMName.Text & mymessage2, MsgBoxStyle.Critical, myheader)
                Mainform.frmTopOn()
                ' A model that can't be found or opened ends the go-to here, so no grid is left
                ' and nothing is selected.
                Mainform.SearchGoToFlag = False
                Exit Sub
            End Try
        End If

        ' Ending the edit in whichever grid is active, through its Leave handler, comes before the
        ' selection changes below. Each check also needs the grid form to exist.
        Dim CheckInEvent As System.EventArgs
        If frmPKMMain.CurrentGridType = KMGridType.KMDerivationGrid Then
            If frmPKMMain.frmDerivation IsNot Nothing Then _
                frmPKMMain.frmDerivation.flexGrid_Leave(Me, CheckInEvent)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMCommentGrid Then
            If frmPKMMain.frmComments IsNot Nothing Then _
                frmPKMMain.frmComments.flexGrid_Leave(Me, CheckInEvent)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMRefFileGrid Then
            If Not frmPKMMain.frmRefFile Is Nothing Then _
                frmPKMMain.frmRefFile.flexGrid_Leave(Me, CheckInEvent)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMGlobalGrid Then
            If Not frmPKMMain.frmGlobal Is Nothing Then _
                frmPKMMain.frmGlobal.flexGrid_Leave(Me, CheckInEvent)
        End If
        If frmPKMMain.CurrentGridType = KMGridType.KMLocalGrid Then
            If Not frmPKMMain.frmLocal Is Nothing Then _
                frmPKMMain.frmLocal.flexGrid_Leave(Me, CheckInEvent)
        End If

        Dim foundIndex As Integer = -1
        ' Column 3 of each row carries the result object and its context: the parent variable,
        ' attribute and derivation tags, plus gridIndex, the row position used for reference
        ' files.
        Dim foundObject As Object = fgLIListDisplay.Item(SelIndex,
                                             3).tag
        Dim paramV As ElbeVik.KMReference = fgLIListDisplay.Item(SelIndex,
                                             3).parentVariableTag
        Dim paramA As ElbeVik.KMEntAttribute = fgLIListDisplay.Item(SelIndex,
                                             3).parentAttributeTag
        Dim paramDEXP As ElbeVik.KMDExp = fgLIListDisplay.Item(SelIndex,
                                             3).parentDerivationTag
        foundIndex = fgLIListDisplay.Item(SelIndex, _
                                             3).gridIndex
        If foundObject IsNot Nothing Then
            ' Marking uses the group of CurrentPKM, which is the searched model only if an earlier
            ' navigation call switched to it.
            If bMarkOnly Then
                If bMarkVal = True Then
                    With foundObject
                        .includeInGroup(frmPKMMain.CurrentPKM.currentGroup)
                    End With
                Else
                    With foundObject
                        .deleteFromGroup(frmPKMMain.CurrentPKM.currentGroup)
                    End With
                End If
            End If
            ' Dispatch compares type names as strings, so renaming a ElbeVik type
            ' silently stops navigation for it.
            If Not bMarkOnly AndAlso foundObject.GetType.FullName = "ElbeVik.KMEntity" Then
                'FoundObject is an Entity
                SelectKMEntity(foundObject)
                fgLIListDisplay.Select()
                Me.Focus()
            ElseIf Not bMarkOnly AndAlso foundObject.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                'foundObject is an Attribute
                Dim parentobject As ElbeVik.KMEntity = _
                      foundObject.ParentObject
                ' The owning entity is selected before the attribute, so the attribute grid shows
                ' that entity's attributes.
                SelectKMEntity(parentobject)
                SelectKMEntAttribute(parentobject, foundObject)
                fgLIListDisplay.Select()
                Me.Focus()
            ElseIf Not bMarkOnly AndAlso foundObject.GetType.FullName = "ElbeVik.KMReference" Then
                ' A True result from SelectGlobal means the reference was found among the globals.
                ' Otherwise it is handled as a local of the attribute held in ParentTag, whose
                ' entity and attribute are selected first.
                If SelectGlobal(foundObject, False) Then
                    'nothing more to do here
                Else
                    Dim ParentTag As Object = fgLIListDisplay.Item(SelIndex, _
                       3).ParentTag
                    Dim parentobject As Object = ParentTag.ParentObject()
                    SelectKMEntAttribute(ParentTag.ParentObject(), ParentTag)
                    SelectLocal(ParentTag, foundObject, False)
                End If

                fgLIListDisplay.Select()
                Me.Focus()
            ElseIf Not bMarkOnly AndAlso foundObject.GetType.FullName = "ElbeVik.KMReferenceFile" Then
                Dim parentTagFile As Object = fgLIListDisplay.Item(SelIndex, _
                  3).ParentTag
                ' A reference file hangs under an entity, an attribute or a variable. The entity
                ' case needs only the entity selected before picking the file by gridIndex.
                If parentTagFile.GetType.FullName = "ElbeVik.KMEntity" Then
                    Dim PO As ElbeVik.KMEntity = _
                         parentTagFile
                    SelectKMEntity(PO)
                    SelectKMReferenceFileByIndex(foundIndex)
                    fgLIListDisplay.Select()
                    Me.Focus()
                Else
                    'either a global or a local variable
                    If paramV Is Nothing Then
                        'must be attribute parent?
                        If parentTagFile.GetType.FullName = "ElbeVik.KMEntAttribute" Then
                            SelectKMEntity(parentTagFile.ParentObject)
                            SelectKMEntAttribute(parentTagFile.ParentObject, parentTagFile)
                        End If
                    ElseIf paramV.UID.StartsWith("G") Then
                        SelectGlobal(paramV, False)
                        ' When the file belongs to a derivation expression, that expression is
                        ' also selected in the variable's embedded derivation list.
                        If paramDEXP IsNot Nothing Then
                            SelectKMDExp(paramV.EmbAttribute.Derivation.ExpressionList, _
                               paramDEXP)
                        End If
                    Else
                        SelectKMEntity(paramA.ParentObject)
                        SelectKMEntAttribute(paramA.ParentObject, paramA)
                        SelectLocal(paramA, paramV, False)
                        If paramDEXP IsNot Nothing Then
                            SelectKMDExp(paramV.EmbAttribute.Derivation.ExpressionList, _
                               paramDEXP)
                        End If

                    End If
                    ' The file row is chosen last, after its owner has been made current, because
                    ' foundIndex is a position in that owner's reference-file grid.
                    SelectKMReferenceFileByIndex(foundIndex)
                    fgLIListDisplay.Select()
                    Me.Focus()
                End If
            End If
        Else
            'no found item, exit
        End If
    End Sub

    ''' <summary>
    ''' Appends to allNames, in the order entities, attributes, reference files, globals, locals,
    ''' each checked category as a heading, its names and a dashes line. For example, entities
    ''' checked with two names and attributes checked with none gives "Entities ...", name1, name2,
    ''' dashes, "Attributes ...", dashes.
    ''' </summary>
    Private Sub MakeAllNamesForLI()
        Dim i As Integer = 0
        If cbxLIEntities.CheckState = CheckState.Checked Then
            allNames.Add("Entities ...")
            If entNames.Count > 0 Then
                ' The name collections are 1-based, so the loop runs from 1 to Count.
                For i = 1 To entNames.Count
                    allNames.Add(entNames.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
        If cbxLIAttributes.CheckState = CheckState.Checked Then
            allNames.Add("Attributes ...")
            If attNames.Count > 0 AndAlso allNames.Count > 0 Then
                For i = 1 To attNames.Count
                    allNames.Add(attNames.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
        If cbxLIRefFiles.CheckState = CheckState.Checked Then
            allNames.Add("Reference Files ...")
            If refNames.Count > 0 AndAlso allNames.Count > 0 Then
                For i = 1 To refNames.Count
                    allNames.Add(refNames.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
        If cbxLIGlobalVars.CheckState = CheckState.Checked Then
            allNames.Add("Global Variables ...")
            If gloNames.Count > 0 AndAlso allNames.Count > 0 Then
                For i = 1 To gloNames.Count
                    allNames.Add(gloNames.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
        If cbxLILocalVars.CheckState = CheckState.Checked Then
            allNames.Add("Local Variables ...")
            If locNames.Count > 0 AndAlso allNames.Count > 0 Then
                For i = 1 To locNames.Count
                    allNames.Add(locNames.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
    End Sub

    ''' <summary>
    ''' Builds the text-search list the same way, for comments and then derivation expressions. The
    ''' heading strings used here are the ones btnLTGoTo_Click rejects as targets.
    ''' </summary>
    Private Sub MakeAllNamesForLT()
        Dim i As Integer = 0
        If cbxLTComments.CheckState = CheckState.Checked Then
            allNames.Add("Comments ...")
            If commentText.Count > 0 Then
                For i = 1 To commentText.Count
                    allNames.Add(commentText.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
        If cbxLTDervExps.CheckState = CheckState.Checked Then
            allNames.Add("Derivation Expressions ...")
            If dervexpText.Count > 0 Then
                For i = 1 To dervexpText.Count
                    allNames.Add(dervexpText.Item(i))
                Next i
            End If
            allNames.Add(dashes)
        End If
    End Sub

    ''' <summary>
    ''' Matches the text box against property 2 of each loaded model. The loop counter doubles as
    ''' the tab index, which assumes tab pages are in PKMList order.
    ''' </summary>
    Private Sub FindPKMforLI()
        Dim i As Integer = 0
        Dim foundFlag As Boolean = False
        For Each PKM As ElbeVik.PKM In PKMList
            If txtLIKMName.Text = PKM.PropertyList.Item(2).Value Then
                foundFlag = True
                Dim TC As TabControl = CurrentTP.Parent
                ' The loop exits early only when a tab switch happens; if the match is already
                ' selected, the scan simply continues.
                If TC.SelectedIndex <> i Then
                    TC.SelectedTab = TC.TabPages.Item(i)
                    Exit For
                End If
            End If
            i = i + 1
        Next
        If Not foundFlag Then
            ' With no loaded match, the file is opened as a new model and started in the main
            ' form.
            CurrentPKM = New ElbeVik.PKM(txtLIKMName.Text, False)
            Dim strFileName As String
            Mainform.StartPKM(CurrentPKM.PropertyList(2).Value)
            strFileName = getFileName(CurrentPKM.PropertyList(2).Value)
            ' Drops the last four characters when ".kmm" appears anywhere in the name, ignoring
            ' case, so "Plan.KMM" becomes the tab title "Plan".
            If InStr(strFileName, ".kmm", CompareMethod.Text) Then
                strFileName = strFileName.Substring(0, Len(strFileName) - 4)
            End If
            CurrentTP.Parent.SelectedTab.Name = strFileName
            CurrentTP.Parent.SelectedTab.Text = strFileName
        End If
        ' LIPKM gets CurrentPKM as it stands after the tab switch or the new open.
        LIPKM = CurrentPKM
    End Sub

    ''' <summary>
    ''' Same lookup as FindPKMforLI, but without the early exit, and LTPKM is set only when a new
    ''' model was opened.
    ''' </summary>
    Private Sub FindPKMforLT()
        Dim i As Integer = 0
        Dim foundFlag As Boolean = False
        For Each PKM As ElbeVik.PKM In PKMList
            If txtLTKMName.Text = PKM.PropertyList.Item(2).Value Then
                foundFlag = True
                Dim TC As TabControl = CurrentTP.Parent
                If TC.SelectedIndex <> i Then
                    TC.SelectedTab = TC.TabPages.Item(i)
                End If
            End If
            i = i + 1
        Next
        If Not foundFlag Then
            CurrentPKM = New ElbeVik.PKM(txtLTKMName.Text, False)
            Dim strFileName As String
            Mainform.StartPKM(CurrentPKM.PropertyList(2).Value)
            strFileName = getFileName(CurrentPKM.PropertyList(2).Value)
            If InStr(strFileName, ".kmm", CompareMethod.Text) Then
                strFileName = strFileName.Substring(0, Len(strFileName) - 4)
            End If
            CurrentTP.Parent.SelectedTab.Name = strFileName
            CurrentTP.Parent.SelectedTab.Text = strFileName
            LTPKM = CurrentPKM
        End If
    End Sub

    Private Sub btnLIBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLIBrowse.Click
        OpenFileDialog1.Filter = "episTree files (*.kmm)|*.kmm"

        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        If result = DialogResult.Cancel Then
            Return
        Else
            ' A browsed file replaces the list target, and the old results are cleared because
            ' they belonged to another model.
            txtLIKMName.Text = OpenFileDialog1.FileName
            flgBrowsedList = True
            LIListItemsClear()
        End If

    End Sub

    Private Sub btnLIReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLIReset.Click
        ' Reset points the list search back at the current model's name taken from property 2 and
        ' clears its results.
        txtLIKMName.Text = CurrentPKM.PropertyList(2).Value
        flgBrowsedList = False
        LIListItemsClear()
    End Sub

    Private Sub btnLTReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLTReset.Click
        ' Reset points the text search back at the current model and clears its results.
        txtLTKMName.Text = CurrentPKM.PropertyList(2).Value
        flgBrowsedText = False
        LTListTextClear()
    End Sub

    Private Sub btnLTGoTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLTGoTo.Click
        Mainform.SearchGoToFlag = True
        ' Column 0 is made editable again at the start of every go-to attempt, including ones
        ' rejected below.
        fgLTListDisplay.Cols.Item(0).AllowEditing = True
        ' Row 0 is the grid's fixed row, so a value under 1 means no result is selected.
        If fgLTListDisplay.Row < 1 Then
            Mainform.frmTopOff()
            Dim mymessage As String = TextCust.GetMessageText("frmSearch.2")
            Dim myheader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(mymessage, MsgBoxStyle.Information, myheader)
            Mainform.frmTopOn()
            Mainform.SearchGoToFlag = False
            fgLTListDisplay.Select()
            Me.Focus()
            Exit Sub
        End If
        ' Heading and separator rows have no object behind them. The strings compared here must
        ' stay identical to those written by MakeAllNamesForLT.
        If fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = _
                    "Comments ..." _
              Or fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = _
                    "Derivation Expressions ..." _
              Or fgLTListDisplay.GetData(fgLTListDisplay.Row, 1) = _
                    dashes Then
            Mainform.frmTopOff()
            Dim mymessage As String = TextCust.GetMessageText("frmSearch.2")
            Dim myheader As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(mymessage, MsgBoxStyle.Information, myheader)
            Mainform.frmTopOn()
            Mainform.SearchGoToFlag = False
            fgLTListDisplay.Select()
            Me.Focus()
            Exit Sub
        End If
        ' Navigation only (False, False), not marking, and the flag is lowered once it returns.
        GoToOrMarkSelectedListedTextitems(False, False)
        Mainform.SearchGoToFlag = False
    End Sub

End Class

' Fills the list-items grid fgLIListDisplay with the items of one document when btnLIListItems is
' clicked. The handler first picks the source: the open CurrentPKM itself, or a file path held in
' its property 47, which counts as a browsed list. A missing browsed file is reported and property
' 47 is reset to property 2. It then clears the grid, resolves LIPKM and rebuilds a fresh name
' collection for each checked category. Last it writes each category as a header row followed by
' indented item rows, with dashes rows between categories and each item's ItemPtr and UID kept in
' columns 3 and 4.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports ElbeVik
Imports System.Text.RegularExpressions
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.IO
Imports C1.Win.C1FlexGrid

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form




    Private Sub btnLIListItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLIListItems.Click

        ' Starts each group as True and drops to False on the first unmarked item, so a group
        ' header is checked only when every item under it is marked.
        Dim flgItemWasMarked As Boolean
        Dim ctr As Integer
        ' Holds the index of the grid row last written; every Rows.Add below is paired with a
        ' write at rowCtr.
        Dim rowCtr As Object

        ' When no document is open, flgBrowsedList keeps its value from the last click. If that
        ' was True, the path still in txtLIKMName is listed again.
        If CurrentPKM Is Nothing Then
            ' No document is open, so the name and the browsed flag keep their values.
        ElseIf Not CurrentPKM.PropertyList(2).Value.startswith("KMM") And Not System.IO.File.Exists(CurrentPKM.PropertyList(47).Value) Then

            Mainform.frmTopOff()
            Dim msg As String = TextCust.GetMessageText("frmSearch.1")
            Dim msg2 As String = TextCust.GetMessageText("frmSearch_InitializeCheckBoxes.1")
            Dim msg3 As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(msg & CurrentPKM.PropertyList(47).Value & msg2, MsgBoxStyle.Information, msg3)
            Mainform.frmTopOn()

            ' Falls back to the document's own name so the list shows the open document instead of
            ' the missing file.
            Me.txtLIKMName.Text = CurrentPKM.PropertyList(2).Value
            ' After this the two properties are equal, so the list is not a browsed one.
            CurrentPKM.PropertyList(47).Value = CurrentPKM.PropertyList(2).Value
            flgBrowsedList = False

        Else

            ' Shows the browsed path, or the document name when the two properties match.
            Me.txtLIKMName.Text = CurrentPKM.PropertyList(47).Value

            ' Example: property 2 "Plant" with property 47 "C:\lists\Other.km" gives a browsed
            ' list. Property 2 "KMM..." never does, whatever property 47 holds.
            If Not CurrentPKM.PropertyList(2).Value.startswith("KMM") And Not CurrentPKM.PropertyList(47).Value.Equals(CurrentPKM.PropertyList(2).Value) Then
                flgBrowsedList = True
            Else
                flgBrowsedList = False
            End If

        End If

        '''''''''''''''''hide the column numbers when running dataview'''''''''''''
        If Mainform.isDataView Then
            ' In data view, column 0 is hidden on both grids and columns 1 to 4 become read-only.
            Me.fgLIListDisplay.Cols(0).Visible = False
            Me.fgLTListDisplay.Cols(0).Visible = False
            Me.fgLIListDisplay.Cols(1).AllowEditing = False  'crude but effective - to override the 2-click editing
            Me.fgLIListDisplay.Cols(2).AllowEditing = False
            Me.fgLIListDisplay.Cols(3).AllowEditing = False
            Me.fgLIListDisplay.Cols(4).AllowEditing = False
            Me.fgLTListDisplay.Cols(1).AllowEditing = False  'crude but effective - to override the 2-click editing
        End If

        Me.fgLIListDisplay.ScrollBars = ScrollBars.None  'stops the flicker
        Call LIListItemsClear() 'removes any unchecked items!
        Me.fgLIListDisplay.ScrollBars = ScrollBars.Both

        ' Stops here with the grid already cleared, so no items are listed when there is neither
        ' an open document nor a browsed list.
        If flgBrowsedList = False And CurrentPKM Is Nothing Then Exit Sub  'no document was opened

        If flgBrowsedList = True Then    'nothing opened - or opened document(s) not checked

            ' A browsed file must exist on disk before it is loaded below. Otherwise the error is
            ' shown and the grid stays empty.
            If System.IO.File.Exists(Me.txtLIKMName.Text) = False Then

                Mainform.frmTopOff()
                Dim msg As String = TextCust.GetMessageText("frmSearch.1")
                Dim msg2 As String = TextCust.GetMessageText("frmSearch_btnLIListItems_Click.1")
                Dim msg3 As String = TextCust.GetMessageText("MessageHeader")

                MsgBox(msg + Me.txtLIKMName.Text + msg2, MsgBoxStyle.Critical, msg3)
                Mainform.frmTopOn()

                Exit Sub
            End If
        End If

        ' Group membership is purely positional, since a header is found by counting back from its
        ' last item. Sorting these columns would move items away from their header and separator
        ' rows.
        Me.fgLIListDisplay.Cols(0).AllowSorting = False 'don't allow sorting on this column!
        Me.fgLIListDisplay.Cols(1).AllowSorting = False

        Me.fgLIListDisplay.Cols(1).AllowEditing = False  'crude but effective - to override the 2-click editing
        Me.fgLIListDisplay.Cols(0).AllowEditing = False

        If flgBrowsedList = False Then
            ' LIPKM is the document whose items are collected below.
            LIPKM = CurrentPKM
        Else
            ' Reuses a document already opened in the main form for this path. A new PKM is loaded
            ' from the file only when none is found.
            LIPKM = Mainform.findOpenedPKM(txtLIKMName.Text)
            If LIPKM Is Nothing Then
                LIPKM = New PKM(txtLIKMName.Text, False)
            End If
            Me.fgLIListDisplay.Cols(0).AllowEditing = False  'only allow marking/unmarking of current KM
        End If

        If cbxLIEntities.CheckState = CheckState.Checked Then
            ' Each collection is recreated on every click, so repeated clicks replace the list
            ' instead of appending duplicates. For entities, the root entity goes first with 0,
            ' ahead of whatever BuildEntList adds.
            entNames = New Collection  'or you get more values
            entNames.Add(New ItemPtr(LIPKM.RootEntity, 0))
            BuildEntList(LIPKM.RootEntity)
        End If

        If cbxLIAttributes.CheckState = CheckState.Checked Then
            attNames = New Collection  ' or you get more values
            BuildAttList(LIPKM.RootEntity)
        End If

        If cbxLIRefFiles.CheckState = CheckState.Checked Then
            refNames = New Collection  'or you get more values
            BuildRefList(LIPKM.RootEntity)
            BuildReferenceFileListForGlobalVariables()
        End If

        If cbxLIGlobalVars.CheckState = CheckState.Checked Then
            gloNames = New Collection  'or you get more values
            ' Global variables come straight from the document's GlobalReferenceList, one ItemPtr
            ' per KMReference, with no tree walk.
            For Each KMRef As KMReference In LIPKM.GlobalReferenceList
                Dim ip As New ItemPtr(KMRef, LIPKM, 0)
                gloNames.Add(ip)
            Next
        End If

        If cbxLILocalVars.CheckState = CheckState.Checked Then
            locNames = New Collection  'or you get more values
            BuildLocList(LIPKM.RootEntity)
        End If

        ' Row 0 is left as it is, so the first group header lands on row 1. This assumes the clear
        ' left exactly one row.
        rowCtr = 1
        ctr = 0

        If cbxLIEntities.CheckState = CheckState.Checked Then
            Me.fgLIListDisplay.Rows.Add()
            Me.fgLIListDisplay.SetData(rowCtr, 1, "Entities ...", True) 'true enables easy mark of group
            Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)

            flgItemWasMarked = True

            For Each ip As ItemPtr In entNames
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                ' The three leading spaces indent items under their group header. Column 3 keeps
                ' the ItemPtr itself so later actions on a row can reach the item.
                Me.fgLIListDisplay.SetData(rowCtr, 1, "   " & ip.Name)
                Me.fgLIListDisplay(rowCtr, 3) = ip 'store the reference here
                Me.fgLIListDisplay(rowCtr, 4) = ip.UID 'store the reference UID for quick finds

                If ip.Mark Then
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Checked)
                Else
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)
                    flgItemWasMarked = False
                End If

            Next

            ' Works back from the last item row to its header. Example: header at row 1 with 3
            ' entities in rows 2 to 4 gives 4 - 3 = 1. An empty group keeps its header unchecked.
            If flgItemWasMarked = True And entNames.Count > 0 Then Me.fgLIListDisplay.SetCellCheck(rowCtr - entNames.Count, 0, CheckEnum.Checked)
        End If

        If cbxLIAttributes.CheckState = CheckState.Checked Then
            ' A separator is added only when some row already follows row 0. Example: entities
            ' ending at row 4 put the dashes on row 5 and the Attributes header on row 6.
            If Me.fgLIListDisplay.Rows.Count > 1 Then
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, dashes, True)
                rowCtr += 1
            End If
            Me.fgLIListDisplay.Rows.Add()
            Me.fgLIListDisplay.SetData(rowCtr, 1, "Attributes ...", True) 'true enables easy mark of group
            Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)

            flgItemWasMarked = True

            For Each ip As ItemPtr In attNames
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, "   " & ip.Name)
                ' From attributes on, column 2 also shows the item's value. Entity rows leave it
                ' empty.
                Me.fgLIListDisplay.SetData(rowCtr, 2, ip.Value)
                Me.fgLIListDisplay(rowCtr, 3) = ip
                Me.fgLIListDisplay(rowCtr, 4) = ip.UID 'store the reference UID for quick finds

                If ip.Mark Then
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Checked)
                Else
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)
                    flgItemWasMarked = False
                End If

            Next

            ' Same back-count as for entities. The separator sits above the header, so it is never
            ' the row found.
            If flgItemWasMarked = True And attNames.Count > 0 Then Me.fgLIListDisplay.SetCellCheck(rowCtr - attNames.Count, 0, CheckEnum.Checked)
        End If

        If cbxLIRefFiles.CheckState = CheckState.Checked Then
            ' This check, the dashes row and the header row follow the same pattern as attributes,
            ' so the first checked category never gets a separator above it.
            If Me.fgLIListDisplay.Rows.Count > 1 Then
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, dashes, True)
                rowCtr += 1
            End If
            Me.fgLIListDisplay.Rows.Add()
            Me.fgLIListDisplay.SetData(rowCtr, 1, "Reference Files ...", True) 'true enables easy mark of group
            Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)

            flgItemWasMarked = True

            For Each ip As ItemPtr In refNames
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()

                Me.fgLIListDisplay.SetData(rowCtr, 1, "   " & ip.Name)
                Me.fgLIListDisplay.SetData(rowCtr, 2, ip.Value)
                Me.fgLIListDisplay(rowCtr, 3) = ip
                Me.fgLIListDisplay(rowCtr, 4) = ip.UID 'store the reference UID for quick finds

                If ip.Mark Then
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Checked)
                Else
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)
                    flgItemWasMarked = False
                End If

            Next

            ' Checks the Reference Files header only when every listed reference file is marked.
            If flgItemWasMarked = True And refNames.Count > 0 Then Me.fgLIListDisplay.SetCellCheck(rowCtr - refNames.Count, 0, CheckEnum.Checked)
        End If

        If cbxLIGlobalVars.CheckState = CheckState.Checked Then
            ' Global variables get a separator only when an earlier category already added rows.
            If Me.fgLIListDisplay.Rows.Count > 1 Then
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, dashes, True)
                rowCtr += 1
            End If
            Me.fgLIListDisplay.Rows.Add()
            Me.fgLIListDisplay.SetData(rowCtr, 1, "Global Variables ...", True) 'true enables easy mark of group
            Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)


            flgItemWasMarked = True

            For Each ip As ItemPtr In gloNames
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, "   " & ip.Name)
                Me.fgLIListDisplay.SetData(rowCtr, 2, ip.Value)
                Me.fgLIListDisplay(rowCtr, 3) = ip
                Me.fgLIListDisplay(rowCtr, 4) = ip.UID 'store the reference UID for quick finds

                If ip.Mark Then
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Checked)
                Else
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)
                    flgItemWasMarked = False
                End If

            Next

            ' Checks the Global Variables header only when every listed global variable is marked.
            If flgItemWasMarked = True And gloNames.Count > 0 Then Me.fgLIListDisplay.SetCellCheck(rowCtr - gloNames.Count, 0, CheckEnum.Checked)
        End If

        If cbxLILocalVars.CheckState = CheckState.Checked Then
            ' Local variables follow the same separator, header and mark rules as the groups
            ' above.
            If Me.fgLIListDisplay.Rows.Count > 1 Then
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, dashes, True)
                rowCtr += 1
            End If
            Me.fgLIListDisplay.Rows.Add()
            Me.fgLIListDisplay.SetData(rowCtr, 1, "Local Variables ...", True) 'true enables easy mark of group
            Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)

            flgItemWasMarked = True

            For Each ip As ItemPtr In locNames
                rowCtr += 1
                Me.fgLIListDisplay.Rows.Add()
                Me.fgLIListDisplay.SetData(rowCtr, 1, "   " & ip.Name)
                Me.fgLIListDisplay.SetData(rowCtr, 2, ip.Value)
                Me.fgLIListDisplay(rowCtr, 3) = ip
                Me.fgLIListDisplay(rowCtr, 4) = ip.UID 'store the reference UID for quick finds

                If ip.Mark Then
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Checked)
                Else
                    Me.fgLIListDisplay.SetCellCheck(rowCtr, 0, CheckEnum.Unchecked)
                    flgItemWasMarked = False
                End If

            Next

            ' Checks the Local Variables header only when every listed local variable is marked.
            If flgItemWasMarked = True And locNames.Count > 0 Then Me.fgLIListDisplay.SetCellCheck(rowCtr - locNames.Count, 0, CheckEnum.Checked)
        End If

        ' Moves focus to the filled grid so it can be used right away.
        Me.fgLIListDisplay.Select()
    End Sub
End Class

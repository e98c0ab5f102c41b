' Keeps the search form's list-item filter checkboxes in step with slots 4 to 9 of
' CurrentPKM.PropertyList, which are stored as the strings "True" and "False". Every change clears
' the results grid and the name collections, and normally marks the main form modified. flgNew
' makes the handlers do nothing. fromAllItems lets the "all items" box set the other boxes while
' they skip their own MarkModified. individualUncheck lets one box clear "all items" without that
' box clearing all the others.
Imports C1.Win.C1FlexGrid
Imports cPKM.PropertyManager
Imports System.Windows.Forms

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' When True, every checkbox handler returns before writing to PropertyList.
    ''' </summary>
    Private flgNew As Boolean
    ''' <summary>
    ''' Name collections for the listed items, all reset together by LIListItemsClear.
    ''' </summary>
    Private entNames, attNames, refNames, gloNames, locNames, allNames As Microsoft.VisualBasic.Collection
    Private individualUncheck, fromAllItems As Boolean

#End Region

    'LIST ITEM COMPONENTS


    Private Sub cbxLIAllItems_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLIAllItems.CheckedChanged
        ' A single box is clearing "all items", so only slot 4 is reset and the other boxes keep
        ' their state. The flag is cleared first so the next change is handled normally.
        If individualUncheck Then
            individualUncheck = False
            CurrentPKM.PropertyList(4).Value = "False"
            Exit Sub
        End If
        ' The grid is cleared before the flgNew and flgInitializing checks, so it empties even
        ' when no setting changes.
        LIListItemsClear()
        If flgNew Then
            Exit Sub
        End If
        If flgInitializing Then
            Exit Sub
        End If
        ' Each box set below fires its own handler, and this flag makes those handlers skip
        ' MarkModified so it runs once at the end.
        fromAllItems = True
        If cbxLIAllItems.CheckState = CheckState.Checked Then
            cbxLIEntities.Checked = True
            cbxLIRefFiles.Checked = True

            ' For these two application types, the attribute and variable boxes and slots 6, 8 and
            ' 9 are left as they are.
            Select Case brilaNo.frmPKMMain.AppType
                Case ApplicationType.brilaNo, ApplicationType.evmeTra
                    'Search Options are all set when the project is loaded.
                Case Else
                    cbxLIAttributes.Checked = True
                    cbxLIGlobalVars.Checked = True
                    cbxLILocalVars.Checked = True
                    CurrentPKM.PropertyList(6).Value = "True"
                    CurrentPKM.PropertyList(8).Value = "True"
                    CurrentPKM.PropertyList(9).Value = "True"

            End Select
            ' Slots 4, 5 and 7 are set for every application type.
            CurrentPKM.PropertyList(4).Value = "True"
            CurrentPKM.PropertyList(5).Value = "True"
            CurrentPKM.PropertyList(7).Value = "True"
        Else
            ' Unchecking "all items" clears every box and all six slots, whatever the application
            ' type.
            cbxLIEntities.Checked = False
            cbxLIAttributes.Checked = False
            cbxLIRefFiles.Checked = False
            cbxLIGlobalVars.Checked = False
            cbxLILocalVars.Checked = False
            CurrentPKM.PropertyList(4).Value = "False"
            CurrentPKM.PropertyList(5).Value = "False"
            CurrentPKM.PropertyList(6).Value = "False"
            CurrentPKM.PropertyList(7).Value = "False"
            CurrentPKM.PropertyList(8).Value = "False"
            CurrentPKM.PropertyList(9).Value = "False"

        End If
        Mainform.MarkModified()
        fromAllItems = False
    End Sub

    ''' <summary>
    ''' Mirrors the entities box into slot 5. The attributes, reference-file, global and local
    ''' handlers below repeat this pattern for slots 6, 7, 8 and 9.
    ''' </summary>
    Private Sub cbxLIEntities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLIEntities.CheckedChanged
        If flgNew Then
            Exit Sub
        End If
        LIListItemsClear()
        If cbxLIEntities.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(5).Value = "True"
        Else

            CurrentPKM.PropertyList(5).Value = "False"
            ' For example, if "all items" is checked and the user unchecks entities, slot 5
            ' becomes "False". The "all items" handler then sets only slot 4 to "False" and
            ' returns, and this handler calls MarkModified.
            If cbxLIAllItems.Checked Then
                individualUncheck = True
                cbxLIAllItems.Checked = False
            End If
        End If
        ' When "all items" is driving the change, it calls MarkModified itself once it is done.
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub

    Private Sub cbxLIAttributes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLIAttributes.CheckedChanged
        If flgNew Then
            Exit Sub
        End If
        LIListItemsClear()
        If cbxLIAttributes.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(6).Value = "True"

        Else

            CurrentPKM.PropertyList(6).Value = "False"
            ' Same cascade as for entities.
            If cbxLIAllItems.Checked Then
                individualUncheck = True
                cbxLIAllItems.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub

    Private Sub cbxLIRefFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLIRefFiles.CheckedChanged
        If flgNew Then
            Exit Sub
        End If
        LIListItemsClear()
        If cbxLIRefFiles.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(7).Value = "True"

        Else

            CurrentPKM.PropertyList(7).Value = "False"
            ' Same cascade as for entities.
            If cbxLIAllItems.Checked Then
                individualUncheck = True
                cbxLIAllItems.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub

    Private Sub cbxLIGlobalVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLIGlobalVars.CheckedChanged
        If flgNew Then
            Exit Sub
        End If
        LIListItemsClear()
        If cbxLIGlobalVars.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(8).Value = "True"

        Else

            CurrentPKM.PropertyList(8).Value = "False"
            ' Same cascade as for entities.
            If cbxLIAllItems.Checked Then
                individualUncheck = True
                cbxLIAllItems.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub

    Private Sub cbxLILocalVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLILocalVars.CheckedChanged
        If flgNew Then
            Exit Sub
        End If
        LIListItemsClear()
        If cbxLILocalVars.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(9).Value = "True"

        Else
            CurrentPKM.PropertyList(9).Value = "False"
            ' Same cascade as for entities.
            If cbxLIAllItems.Checked Then
                individualUncheck = True
                cbxLIAllItems.Checked = False
            End If
        End If
        If fromAllItems Then Exit Sub
        Mainform.MarkModified()
    End Sub







    Private Sub txtLIKMName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLIKMName.TextChanged
        ' Text can change before a PKM is loaded, so the write to slot 47 is skipped when there is
        ' none.
        If CurrentPKM Is Nothing Then Exit Sub
        CurrentPKM.PropertyList(47).Value = txtLIKMName.Text
    End Sub

    ''' <summary>
    ''' The grid is hidden while its rows are removed and shown again afterwards. The collections
    ''' are replaced with new empty ones, so the next fill starts from nothing.
    ''' </summary>
    Public Sub LIListItemsClear()
        fgLIListDisplay.Visible = False
        GUIModules.RemoveAllRows(fgLIListDisplay)
        fgLIListDisplay.Visible = True
        entNames = New Microsoft.VisualBasic.Collection
        attNames = New Microsoft.VisualBasic.Collection
        refNames = New Microsoft.VisualBasic.Collection
        gloNames = New Microsoft.VisualBasic.Collection
        locNames = New Microsoft.VisualBasic.Collection
        allNames = New Microsoft.VisualBasic.Collection
    End Sub


End Class

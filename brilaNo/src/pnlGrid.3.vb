' Configures one shared C1FlexGrid, with its header label and button panel, for one of five modes:
' derivation, comments, reference files, local variables and global variables. Each Setup method
' sets the column count first, then captions, widths, editing, sorting, dragging and drop
' behaviour. Captions and the header text come from TextCust lookups and are applied only when the
' lookup is non-empty. All setups except SetupRefFileGrid start with HideButtons and then re-show
' only what they need. pluginData writes a single cell and pushes it through the grid's edit
' cycle.
Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

#Region " GRID TYPES "

	Public Sub SetupDerivationGrid()
        HideButtons()
        ' The count must be set before Cols(1) and Cols(2) are indexed below, because a grid left
        ' with fewer columns by another mode would otherwise throw.
        flexGrid.Cols.Count = 3
        'Col 1 is labeled Derivation
        Dim sCap As String = TextCust.GetControlText("pnlGrid.fgCol1Cap.Derivation.Text")
        ' An empty lookup keeps whatever caption the column already has, which may be left over
        ' from the mode the grid was last set up for.
        If sCap.Length > 0 Then
            flexGrid.Cols(1).Caption = sCap
        End If

        flexGrid.Cols(0).Width = 30
        ' The Double result is implicitly converted to the Integer width, which rounds half to
        ' even; with a grid width of 535, 505 * 0.9 = 454.5 becomes 454.
        flexGrid.Cols(1).Width = (flexGrid.Width - 30) * 0.9
        flexGrid.Cols(2).Caption = ""
        ' Columns fit without scrolling only when 30 + 0.9*(W-30) + 50 <= W, that is a grid width
        ' of at least 530; at 530 the widths are 30, 450 and 50.
        flexGrid.Cols(2).Width = 50

        'disallow resizing and editting of the last column
        flexGrid.Cols(2).AllowResizing = False
        flexGrid.Cols(2).AllowEditing = False

        ' disallow editting of the header rows
        flexGrid.Rows(0).AllowEditing = False

        sCap = TextCust.GetControlText("pnlGrid.lblHeader.Derivation.Text")
        If sCap.Length > 0 Then
            lblHeader.Text = sCap
        End If

        ' disallow dragging rows
        flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None

        ' do not resort columns on click
        flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

        ' allow data to be dropped on the grid
        flexGrid.AllowDrop = True
        ' In Automatic mode the grid handles drops itself, unlike the reference-file layout, which
        ' uses Manual.
        flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic

    End Sub

	Public Sub SetupCommentsGrid()
        HideButtons()

        flexGrid.Cols.Count = 3
        flexGrid.Cols(2).Visible = False 'Col 3 (2) is to be hidden; the 3rd column is to draw the bitmap
        flexGrid.Cols(1).Caption = ""

        ' With a grid width of 400, column 1 gets 370, leaving 10 pixels beside the two visible
        ' columns.
        flexGrid.Cols(0).Width = 20  'col 1 (0) is for the checkbox
        flexGrid.Cols(1).Width = flexGrid.Width - 30 'we don't need a lot of room for the bitmap

        Dim sCap As String = TextCust.GetControlText("pnlGrid.lblHeader.Comment.Text")

        If sCap.Length > 0 Then
            lblHeader.Text = sCap
        End If

        ' This leaves column 0 as the only editable visible column below the header.
        flexGrid.Cols(1).AllowEditing = False
        flexGrid.Rows(0).AllowEditing = False

        flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

        flexGrid.AllowDrop = True
        flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic
        ' With ScrollTrack off, the grid repositions when the scroll thumb is released rather than
        ' while it is dragged.
        flexGrid.ScrollTrack = False

    End Sub

    ''' <summary>
    ''' HideButtons is not called here, so buttons keep the visibility the previous mode left them
    ''' with; the panel is given height 31 so they show.
    ''' </summary>
    Public Sub SetupRefFileGrid()
        pnlButtons.Height = 31

        flexGrid.Cols.Count = 5
        ' col 1 is labeled 'name'
        Dim sCap As String = TextCust.GetControlText("pnlGrid.fgCol1Cap.RefFile.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(1).Caption = sCap
        End If

        'col 2 is the file name (path)
        sCap = TextCust.GetControlText("pnlGrid.fgCol2Cap.RefFile.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(2).Caption = sCap
        End If
        'col 3 is the text description
        sCap = TextCust.GetControlText("pnlGrid.fgCol3Cap.RefFile.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(3).Caption = sCap
        End If
        'col 4 is the category
        sCap = TextCust.GetControlText("pnlGrid.fgCol4Cap.RefFile.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(4).Caption = sCap
        End If

        'set the column widths in proportion to the grid width
        flexGrid.Cols(0).Width = 30
        ' The four fractions add up to 0.93 of the width after column 0; at a grid width of 330
        ' they give 60, 60, 60 and 99, leaving 21 pixels unused.
        flexGrid.Cols(1).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(2).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(3).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(4).Width = (flexGrid.Width - 30) * 0.33

        sCap = TextCust.GetControlText("pnlGrid.lblHeader.RefFile.Text")
        If sCap.Length > 0 Then
            lblHeader.Text = sCap
        End If

        ' disallow editting of the header rows
        flexGrid.Rows(0).AllowEditing = False

        'disallow editting of the file path column.
        flexGrid.Cols(2).AllowEditing = False

        ' disallow dragging rows
        flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None

        ' do not resort columns on click
        flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

        ' allow data to be dropped on the grid
        flexGrid.AllowDrop = True
        ' Manual mode leaves drop processing to the control's drag-and-drop event handling instead
        ' of the grid's own.
        flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual

        ' These three buttons are disabled but not hidden, so they stay visible and greyed out.
        btnOpen.Enabled = False
        btnOpenOptions.Enabled = False
        btnReplace.Enabled = False

    End Sub

    Public Sub SetupLocalRefGrid()
        HideButtons()
        ' This must come after HideButtons, which collapses the panel to zero height; the reverse
        ' order would leave bDefineSource inside an invisible panel.
        pnlButtons.Height = 31
        bDefineSource.Show()

        flexGrid.Cols.Count = 7
        ' Column 2 is shown again because SetupCommentsGrid hides it on the same grid.
        flexGrid.Cols(2).Visible = True
        Dim sCap As String = TextCust.GetControlText("pnlGrid.fgCol1Cap.LocalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(1).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol2Cap.LocalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(2).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol3Cap.LocalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(3).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol4Cap.LocalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(4).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol5Cap.LocalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(5).Caption = sCap
        End If

        flexGrid.Cols(6).Caption = ""

        flexGrid.Cols(0).Width = 30
        ' The five fractions sum to 1.0 of the width after column 0, so with the fixed 30 and 50
        ' the columns total the grid width plus 50; at a width of 530 the proportional columns are
        ' 100, 100, 125, 50 and 125.
        flexGrid.Cols(1).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(2).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(3).Width = (flexGrid.Width - 30) * 0.25
        flexGrid.Cols(4).Width = (flexGrid.Width - 30) * 0.1
        flexGrid.Cols(5).Width = (flexGrid.Width - 30) * 0.25
        flexGrid.Cols(6).Width = 50

        sCap = TextCust.GetControlText("pnlGrid.lblHeader.LocalVar.Text")
        If sCap.Length > 0 Then
            lblHeader.Text = sCap
        End If

        ' Editing is set explicitly both ways because a previous mode may have locked columns 1 to
        ' 5, for example column 2 in the reference-file layout.
        flexGrid.Cols(1).AllowEditing = True
        flexGrid.Cols(2).AllowEditing = True
        flexGrid.Cols(3).AllowEditing = True
        flexGrid.Cols(4).AllowEditing = True
        flexGrid.Cols(5).AllowEditing = True
        flexGrid.Cols(6).AllowEditing = False
        flexGrid.Rows(0).AllowEditing = False

        flexGrid.Cols(6).AllowResizing = False
        flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        flexGrid.AllowDrop = True

        flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic

    End Sub

    ''' <summary>
    ''' Identical to SetupLocalRefGrid apart from the GlobalVar text keys, so layout changes should
    ''' be made to both.
    ''' </summary>
    Public Sub SetupGlobalRefGrid()
        HideButtons()
        pnlButtons.Height = 31
        bDefineSource.Show()

        flexGrid.Cols.Count = 7
        flexGrid.Cols(2).Visible = True
        Dim sCap As String = TextCust.GetControlText("pnlGrid.fgCol1Cap.GlobalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(1).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol2Cap.GlobalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(2).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol3Cap.GlobalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(3).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol4Cap.GlobalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(4).Caption = sCap
        End If

        sCap = TextCust.GetControlText("pnlGrid.fgCol5Cap.GlobalVar.Text")
        If sCap.Length > 0 Then
            flexGrid.Cols(5).Caption = sCap
        End If

        flexGrid.Cols(6).Caption = ""

        flexGrid.Cols(0).Width = 30
        flexGrid.Cols(1).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(2).Width = (flexGrid.Width - 30) * 0.2
        flexGrid.Cols(3).Width = (flexGrid.Width - 30) * 0.25
        flexGrid.Cols(4).Width = (flexGrid.Width - 30) * 0.1
        flexGrid.Cols(5).Width = (flexGrid.Width - 30) * 0.25
        flexGrid.Cols(6).Width = 50

        sCap = TextCust.GetControlText("pnlGrid.lblHeader.GlobalVar.Text")
        If sCap.Length > 0 Then
            lblHeader.Text = sCap
        End If

        flexGrid.Cols(1).AllowEditing = True
        flexGrid.Cols(2).AllowEditing = True
        flexGrid.Cols(3).AllowEditing = True
        flexGrid.Cols(4).AllowEditing = True
        flexGrid.Cols(5).AllowEditing = True
        flexGrid.Cols(6).AllowEditing = False
        flexGrid.Rows(0).AllowEditing = False

        flexGrid.Cols(6).AllowResizing = False
        flexGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        flexGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        flexGrid.AllowDrop = True
        flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic

    End Sub

#End Region

    Private Sub HideButtons()
        btnBrowseFile.Hide()
        btnReplace.Hide()
        btnBrowseWeb.Hide()
        btnOpen.Hide()
        btnOpenOptions.Hide()
        bDefineSource.Hide()
        cmdVerify.Hide()
        ' Callers that want any button visible must restore the panel height after calling this.
        pnlButtons.Height = 0
    End Sub

    ''' <summary>
    ''' Row and column must lie within the grid's current counts.
    ''' </summary>
    Public Sub pluginData(ByVal targetRow As Integer, ByVal targetCol As Integer, ByVal targetData As String)
        flexGrid.SetData(targetRow, targetCol, targetData)
        ' Opening and immediately closing an editor on the cell commits the value through the
        ' grid's edit path, including its edit events, rather than only storing it.
        flexGrid.StartEditing(targetRow, targetCol)
        flexGrid.FinishEditing()
    End Sub

End Class

' Fills the grid with rows for one of five lists, chosen by tKMGT: derivation expressions,
' comments, reference files, global references or local references. DisplayPKMData is the entry
' point. It clears every data row, creates a fresh HighlightDisplayCommand, then adds one row per
' list item, numbering the rows from 1. For reference-file rows it calls HighlightRefFile with the
' same row number, and that method adds red jagged-line highlights to hdCommand for paths it
' cannot verify. calculateGlobalVarValues recomputes the values of embedded global references, and
' checkApplication asks shell32 whether a file has an associated executable.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports ElbeVik
Imports RichTextBoxLinks
Imports episTreeU

''' <summary>
''' This class represents a flexgrid control configured to display various
''' attribute values and variable values.
''' 
''' It displays the following:
'''    CommentList for an attribute
'''    DerivationExpressionList for an Attribute.
'''    Global Variables
'''    Local Variables
''' This class assumes that the flexgrid is in "normal condition" when initialized.  By this
''' I mean: showtitle = true, highlight = false; sel = false;.
'''  Any subroutines or functions should assume that this holds.  If it does not then something
''' is wrong, it does not need to be fixed in the subroutine, but fix the code that one has to leave the grid
''' in a weird shape.  Also, we assume that for any point of execution the flexgrid is in "normal condition".
''' Any changes should should be reverted back to "normal condition" before execution returns to what ever subrutine
''' calls it.
''' </summary>
''' <remarks></remarks>
Partial Public Class pnlGrid
  Inherits System.Windows.Forms.UserControl

  Private t As Integer


  ''' <summary>
  ''' ANSI shell32 call that writes the path of the program associated with lpFile into the
  ''' caller-allocated lpResult buffer.
  ''' </summary>
  Private Declare Ansi Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" ( _
     ByVal lpFile As String, _
     ByVal lpDirectory As String, _
     ByVal lpResult As String) As Long

  ''' <summary>
  ''' Rebuilds the grid contents for the current grid type and leaves it with no selected row and
  ''' scrolled fully left, so it returns in normal condition.
  ''' </summary>
  Public Sub DisplayPKMData()
    Dim i As Integer
    Dim totalRows As Integer
    ' The Verify button is enabled only when automatic file verification is switched off in the
    ' user properties.
    cmdVerify.Enabled = Not frmPKMMain.userProp.verifyFiles
    ' Raised while rows are rebuilt and lowered after the Select, so other handlers on the main
    ' form can tell a refill is in progress.
    tMainForm.inDisplayPKMDataFlag = True
    Try
      ' If the row count cannot be read, the method returns before touching the grid.
      totalRows = flexGrid.Rows.Count
    Catch ex As Exception
      Exit Sub
    End Try
    If totalRows > 1 Then
      ' Removing row 1 once for each data row deletes all of them and keeps header row 0; with 5
      ' rows, row 1 is removed four times. Errors from single removals are swallowed.
      For i = 1 To totalRows - 1
        Try
          flexGrid.RemoveItem(1)
        Catch ex As Exception
          Dim tmp As String = ex.Message
        End Try
      Next
    End If
    ' A new command drops the highlights of the previous fill before new ones are added.
    hdCommand = New HighlightDisplayCommand
    ' OwnerDraw makes the grid raise OwnerDrawCell events, so cells can be painted by custom code.
    flexGrid.DrawMode = DrawModeEnum.OwnerDraw
    localVarMode = False

    Select Case tKMGT
      Case KMGridType.KMDerivationGrid
        Dim i2 As Integer
        Dim tDExp As KMDExp
        Dim strList As String
        Dim tab As Char = vbTab
        Dim tDerivationExpressionList As New KMAttDerivationExpressionList
        ' With no current derivation the list stays empty and only the header row remains.
        If Not (CurrentDerivation Is Nothing) Then
          tDerivationExpressionList = CurrentDerivation.ExpressionList
        End If
        Me.Cursor = Cursors.WaitCursor
        ' The grid is hidden while rows are added and shown again after the loop.
        flexGrid.Visible = False
        For Each tDExp In tDerivationExpressionList
          i2 += 1
          ' Column 0 holds the row number and column 1 the expression; the check box for group
          ' membership goes in column 2.
          strList = i2 & tab & tDExp.DExpression
          flexGrid.AddItem(strList)
          ' Check boxes appear only when the current tree shows check boxes. They are then ticked
          ' if the expression belongs to the current group.
          If Not tMainForm.CurrentTree.CheckBoxes Then
            flexGrid.SetCellCheck(i2, 2, CheckEnum.None)
          Else
            If tDExp.isInGroup(frmPKMMain.CurrentPKM.currentGroup) Then
              flexGrid.SetCellCheck(i2, 2, CheckEnum.Checked)
            Else
              flexGrid.SetCellCheck(i2, 2, CheckEnum.Unchecked)
            End If
          End If
          ' The parentheses around i2 pass a copy of the value, so the callee cannot change the
          ' loop counter.
          highlightLocalandGlobalVariables((i2), tDExp.DExpression)
          flexGrid.Refresh()

          'set so that the text is wrapped if the row height is too short
          flexGrid.AutoSizeRow(i2)
        Next
        flexGrid.Visible = True
        Me.Cursor = Cursors.Arrow

        Try
          flexGrid.Row = 0
          flexGrid.Rows(0).AllowEditing = False
          flexGrid.Col = 0
          flexGrid.Cols(0).AllowEditing = False
          ' Editing is allowed only when the current attribute permits rule editing. If
          ' CurrentAttribute is Nothing, the exception is caught and Enabled keeps its previous
          ' value.
          flexGrid.Enabled = CurrentAttribute.RuleEdit
        Catch ex As Exception

        End Try
      Case KMGridType.KMCommentGrid
        Dim i2 As Integer
        Dim strList As String
        Dim tab As Char = vbTab
        Dim tComment As KMComment
        Me.Cursor = Cursors.WaitCursor
        flexGrid.Visible = False
        ' Refreshes CurrentCommentList before it is enumerated.
        frmPKMMain.setCurrentCommentList()
        For Each tComment In frmPKMMain.CurrentCommentList
          i2 += 1
          ' Comment rows carry only their number as text; the group check box sits in column 1.
          strList = i2 & tab & ""
          flexGrid.AddItem(strList)
          If Not tMainForm.CurrentTree.CheckBoxes Then
            flexGrid.SetCellCheck(i2, 1, CheckEnum.None)
          ElseIf tComment.isInGroup(frmPKMMain.CurrentPKM.currentGroup) Then
            flexGrid.SetCellCheck(i2, 1, CheckEnum.Checked)
          Else
            flexGrid.SetCellCheck(i2, 1, CheckEnum.Unchecked)
          End If
          ''set so that the text is wrapped if the row height is too short
          flexGrid.AutoSizeRow(i2)
        Next
        flexGrid.Refresh()
        flexGrid.Visible = True
        Me.Cursor = Cursors.Arrow

        Try
          flexGrid.Row = 0
          flexGrid.Rows(0).AllowEditing = False
          flexGrid.Col = 0
          flexGrid.Cols(0).AllowEditing = False
        Catch ex As Exception

        End Try

      Case KMGridType.KMRefFileGrid
        Dim i2 As Integer
        Dim tRefFile As KMReferenceFile
        Dim tab As Char = vbTab
        Dim fileName As String
        Dim strList As String
        ' Refreshes CurrentRefFileList before the Nothing check and the loop.
        frmPKMMain.setCurrentRefFileList()
        tMainForm.Cursor = Cursors.WaitCursor
        flexGrid.Visible = False
        If Not frmPKMMain.CurrentRefFileList Is Nothing Then
          For Each tRefFile In frmPKMMain.CurrentRefFileList
            i2 += 1
            fileName = getFileName(tRefFile.Path)
            ' Columns are number, alias, file name, notes and full path. HighlightRefFile relies
            ' on this order when it rewrites columns 2 and 4.
            strList = i2 & tab & tRefFile.FileAlias & tab & fileName & tab & tRefFile.Notes & tab & tRefFile.Path
            flexGrid.AddItem(strList)
            ' Must run after AddItem, because it may write into cells of row i2.
            HighlightRefFile(i2)
            flexGrid.AutoSizeRow(i2)
          Next
        End If
        flexGrid.Visible = True
        tMainForm.Cursor = Cursors.Arrow

        Try
          flexGrid.Row = 0
          flexGrid.Rows(0).AllowEditing = False
          ' Col -1 leaves no column current in the reference-file grid.
          flexGrid.Col = -1
          flexGrid.Cols(0).AllowEditing = False
        Catch ex As Exception

        End Try
        flexGrid.AutoSizeCol(0)
      Case KMGridType.KMGlobalGrid
        Dim tReference As KMReference
        Dim i2 As Integer
        Dim tGlobal As KMGlobalVar
        Dim attName As String
        Dim strList As String
        Dim tab As Char = vbTab
        ' An empty global reference list skips the loop, leaving only the header row.
        If (frmPKMMain.CurrentPKM.GlobalReferenceList.Length <> 0) Then
          Me.Cursor = Cursors.WaitCursor
          flexGrid.Visible = False
          For Each tReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            i2 += 1
            tGlobal = New KMGlobalVar(tReference, tMainForm)
            ' The attribute name comes from the direct source attribute when there is one,
            ' otherwise from the variable object.
            If Not tReference.DirectSourceAttribute Is Nothing Then
              attName = tReference.DirectSourceAttribute.Name
            Else
              attName = tGlobal.SourceAttributeName
            End If

            ' There are three row layouts, with columns number, name, attribute, path, value and
            ' description. An embedded reference has empty attribute and path cells and shows the
            ' embedded value. A reference in the same file (".\") has an empty path. Any other
            ' reference shows its path.
            If (tReference.DirectSourceAttribute Is Nothing) Then
              strList = i2 & tab & tGlobal.name & tab & tab & tab & tReference.EmbeddedValue & tab & getDescription(tReference.EmbeddedDescription)
            ElseIf tGlobal.Pathname = ".\" Then  ' same file
              strList = i2 & tab & tGlobal.name & tab & attName & tab & tab & tReference.DirectSourceAttribute.Value & tab & getDescription(tReference.EmbeddedDescription)
            Else
              strList = i2 & tab & tGlobal.name & tab & attName & tab & tGlobal.Pathname & tab & tReference.DirectSourceAttribute.Value & tab & getDescription(tReference.EmbeddedDescription)
            End If

            flexGrid.AddItem(strList)
            If Not tMainForm.CurrentTree.CheckBoxes Then
              ' The group check box for variable rows is in column 6, after the description.
              flexGrid.SetCellCheck(i2, 6, CheckEnum.None)
            ElseIf tReference.isInGroup(frmPKMMain.CurrentPKM.currentGroup) Then
              flexGrid.SetCellCheck(i2, 6, CheckEnum.Checked)
            Else
              flexGrid.SetCellCheck(i2, 6, CheckEnum.Unchecked)
            End If
            flexGrid.AutoSizeRow(i2)
          Next
          flexGrid.Visible = True
          Me.Cursor = Cursors.Arrow
        End If

        Try
          flexGrid.Row = 0
          flexGrid.Col = 0
          flexGrid.Rows(0).AllowEditing = False
          flexGrid.Cols(0).AllowEditing = False
        Catch ex As Exception

        End Try
      Case KMGridType.KMLocalGrid
        Dim tReference As KMReference
        Dim i2 As Integer
        Dim tLocal As KMLocalVar
        Dim attName As String
        Dim strList As String
        Dim tab As Char = vbTab
        ' Loads the reference list for the current context before the Nothing check.
        setCurrentReferenceList()
        If Not frmPKMMain.CurrentReferenceList Is Nothing Then
          Me.Cursor = Cursors.WaitCursor
          flexGrid.Visible = False
          For Each tReference In frmPKMMain.CurrentReferenceList
            i2 += 1
            tLocal = New KMLocalVar(tReference, tMainForm)
            If Not tReference.DirectSourceAttribute Is Nothing Then
              attName = tReference.DirectSourceAttribute.Name
            Else
              attName = tLocal.SourceAttributeName
            End If

            ' Same three layouts as the global grid, using the local variable's name and path.
            If (tReference.DirectSourceAttribute Is Nothing) Then
              strList = i2 & tab & tLocal.name & tab & tab & tab & tReference.EmbeddedValue & tab & getDescription(tReference.EmbeddedDescription)
            ElseIf tLocal.Pathname = ".\" Then  ' same file
              strList = i2 & tab & tLocal.name & tab & attName & tab & tab & tReference.DirectSourceAttribute.Value & tab & getDescription(tReference.EmbeddedDescription)
            Else
              strList = i2 & tab & tLocal.name & tab & attName & tab & tLocal.Pathname & tab & tReference.DirectSourceAttribute.Value & tab & getDescription(tReference.EmbeddedDescription)
            End If
            flexGrid.AddItem(strList)
            If Not tMainForm.CurrentTree.CheckBoxes Then
              flexGrid.SetCellCheck(i2, 6, CheckEnum.None)
            ElseIf tReference.isInGroup(frmPKMMain.CurrentPKM.currentGroup) Then
              flexGrid.SetCellCheck(i2, 6, CheckEnum.Checked)
            Else
              flexGrid.SetCellCheck(i2, 6, CheckEnum.Unchecked)
            End If
            flexGrid.AutoSizeRow(i2)
          Next
          flexGrid.Visible = True
          Me.Cursor = Cursors.Arrow
        End If

        Try
          flexGrid.Row = 0
          flexGrid.Col = 0
          flexGrid.Rows(0).AllowEditing = False
          flexGrid.Cols(0).AllowEditing = False
        Catch ex As Exception

        End Try
    End Select

    ' Scrolls back to the leftmost column and keeps the vertical position.
    flexGrid.ScrollPosition = New Point(0, flexGrid.ScrollPosition.Y)
    ' Row -1 clears the current row, so no row is left selected.
    flexGrid.Row = -1

    tMainForm.inDisplayPKMDataFlag = False
  End Sub

  ''' <summary>
  ''' Checks the reference file shown in grid row i, which is also used as the index into
  ''' CurrentRefFileList. It may relink the file, rewrite its path cells or add red highlights.
  ''' </summary>
  Public Sub HighlightRefFile(ByVal i As Integer)
    Dim refFile As KMReferenceFile
    Dim verified As Boolean
    Dim directory As Boolean
    Dim fileChecked As Boolean
    Dim dirFlag As Boolean
    Dim folderFound As Boolean
    Dim found As Boolean

    refFile = frmPKMMain.CurrentRefFileList(i)
    ' An empty path is neither checked nor highlighted.
    If refFile.Path = "" Then Exit Sub
    fileChecked = False
    Try
      ' If the folder test throws, the row is left without highlights.
      directory = frmPKMMain.isFolder(refFile.Path)
    Catch ex As Exception
      Exit Sub
    End Try
    found = False
    ' For an ipLink of "-1", the path is checked at once. If the file or folder is reachable and
    ' AddFileLink succeeds, the document is marked modified and no further checks run.
    If refFile.ipLink = "-1" Then
      verified = frmPKMMain.FileAccessable(refFile.Path)
      fileChecked = True
      If directory Then
        folderFound = frmPKMMain.FolderAccessable(refFile.Path)
        dirFlag = True
      End If
      If verified Or folderFound Then
        If Me.tMainForm.AddFileLink(refFile) = True Then
          tMainForm.MarkModified()
          Exit Sub
        End If
      End If
    End If
    ' The remaining checks and highlights run only when file verification is switched on.
    If Not frmPKMMain.userProp.verifyFiles Then
      Exit Sub
    End If
    ' Reuses the result from the branch above so the file is not tested twice.
    If Not fileChecked Then
      verified = frmPKMMain.FileAccessable(refFile.Path)
    End If
    If Not verified Then
      ' If ResolveFileLink reports success, the path and file name cells are refilled from
      ' refFile.Path, the form is marked modified and the row is repainted.
      found = frmPKMMain.ResolveFileLink(refFile)
      If found = True Then
        flexGrid.SetData(i, 4, refFile.Path)
        flexGrid.SetData(i, 2, getFileName(refFile.Path))
        Me.tMainForm.MarkModified()
        flexGrid.Rows(i).Invalidate()
      End If
      ' Unresolved paths are flagged only when they are non-empty and not the bare C:\ root.
      If found = False And _
         Not refFile.Path = "" And _
         Not refFile.Path.ToUpper = "C:\" Then
        ' dirFlag shows the folder was already tested above, so the test is not repeated.
        If Not dirFlag Then
          If directory Then
            folderFound = frmPKMMain.FolderAccessable(refFile.Path)
          Else
            folderFound = False
          End If
        End If
        ' Web, FTP and file-URL addresses and reachable folders are never underlined; only other
        ' unreachable paths are.
        If Not (refFile.Path.ToUpper.StartsWith("HTTP://") Or _
        refFile.Path.ToUpper.StartsWith("WWW.") Or _
        refFile.Path.ToUpper.StartsWith("HTTPS://") Or _
        refFile.Path.ToUpper.StartsWith("FTP.") Or _
        refFile.Path.ToUpper.StartsWith("FILE:///") Or _
        folderFound) Then
          flexGrid.Select(flexGrid.Row, 4)
          ' The highlight spans the whole full-path text in column 4 and, below, the whole
          ' file-name text in column 2.
          hdCommand.AddHighlight(New HighlightDisplay(i, 4, 0, refFile.Path.Length, TextHighlightStyle.RedJaggedLine))
          flexGrid.Select(flexGrid.Row, 2)
          hdCommand.AddHighlight(New HighlightDisplay(i, 2, 0, getFileName(refFile.Path).Length, TextHighlightStyle.RedJaggedLine))
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Passes a 255-space buffer to FindExecutable and returns False only when the first buffer
  ''' character is a null character after the call. The call's return value is not used.
  ''' </summary>
  Private Function checkApplication(ByVal fileName As String) As Boolean
    Dim buffer As String
    Dim rValue As Long
    Dim charArray() As Char
    Dim directory As String = ""

    buffer = Space(255)
    rValue = FindExecutable(fileName, directory, buffer)
    charArray = buffer.ToCharArray
    If charArray(0) = Chr(0) Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Recalculates the embedded attribute of each global reference without a direct source
  ''' attribute. The reference whose UID matches CurrentVariable is skipped.
  ''' </summary>
  Public Sub calculateGlobalVarValues()
    Dim refA As KMReference
    Dim procceed As Boolean
    For Each refA In frmPKMMain.CurrentPKM.GlobalReferenceList
      If (refA.DirectSourceAttribute Is Nothing) Then
        procceed = False
        If Not (CurrentVariable Is Nothing) Then
          If (CurrentVariable.uid = refA.UID) Then
            procceed = True
          End If
        End If
        If (procceed = False) Then
          calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, refA.EmbAttribute, False)
        End If
      End If
    Next
  End Sub
End Class

' Manages a grid of e-mail alerts for the current PKM document, with a message box beside it, and
' keeps the grid rows, CurrentPKM.UserAlertList and the main form's menus in step. The constructor
' reads the sender address from a user XML file and fills the grid. Clicks and arrow keys go
' through performClick, which loads the selected alert's text into tbMessage, and edits flow back
' to the alerts through AfterEdit and TextChanged. Grid row n (row 0 is the caption row) is used
' directly as the list index for alert n, so every add, insert and delete changes both at the same
' position and then renumbers column 0. Typing "?{" in the message opens a variable picker and
' inserts the chosen name in braces.
Imports C1.Win.C1FlexGrid
Imports System.Xml
Imports ElbeVik
Imports brilaNo.frmPKMMain
Partial Public Class frmAlertMgr

	''' <summary>
	''' Main form that owns this panel; used for its menus, modified flag, undo stack and saved user
	''' properties.
	''' </summary>
	Private tMainForm As frmPKMMain

	''' <summary>
	''' Email settings read in initializeAlerts; its emailAddress is given to every alert created
	''' here.
	''' </summary>
	Dim ec As emailConfig

	''' <summary>
	''' Set by KeyDown when Shift is pressed while the selection spans columns or the cursor is in
	''' column 0; SelChange then widens the selection to whole rows and clears it.
	''' </summary>
	Private isShiftKeyFullrowPressed As Boolean
	''' <summary>
	''' Held while Shift is down, so Insert calls InsertAlert instead of AddAlert; cleared in KeyUp.
	''' </summary>
	Private isShiftKeyPressed As Boolean


	Public Sub New(ByVal MainForm As frmPKMMain)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Must be False before initializeAlerts sets the splitter position, so
		' Splitter1_LocationChanged does not save that restored value back; Load sets it True.
		isInitialized = False
		'Add any initialization after the InitializeComponent() call
		tMainForm = MainForm
		' Needs the designer controls and tMainForm, hence it comes after InitializeComponent and
		' the assignment.
		initializeAlerts()
		PanelFocus.AddFocusHandlers(Me)
	End Sub

	Private Sub pnlHeader_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseClick
		sender.focus()
	End Sub

#Region " Form, Handle Loads/Initializations "

	Private Sub frmAlertMgr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' Column 0 holds the row number, columns 1 to 3 are text, and column 4 is the Active check
		' box.
		Me.C1FlexGrid1.Cols.Count = 5
		Me.C1FlexGrid1.Cols(0).Caption = ""
		Me.C1FlexGrid1.Cols(1).Caption = "Name"
		Me.C1FlexGrid1.Cols(2).Caption = "To"
		Me.C1FlexGrid1.Cols(3).Caption = "Subject"
		Me.C1FlexGrid1.Cols(4).Caption = "Active"
		Me.C1FlexGrid1.Cols(0).Width = 20
		' The three text columns share the width left after 60 pixels for the fixed ones: for a
		' 560-pixel grid that is 500, giving 100, 150 and 245.
		Me.C1FlexGrid1.Cols(1).Width = (Me.C1FlexGrid1.Width - 60) * 0.2
		Me.C1FlexGrid1.Cols(2).Width = (Me.C1FlexGrid1.Width - 60) * 0.3
		Me.C1FlexGrid1.Cols(3).Width = (Me.C1FlexGrid1.Width - 60) * 0.49
		Me.C1FlexGrid1.Cols(4).Width = 40
		' Row numbers in column 0 are rewritten by reorderCol0, so they are not edited by hand.
		Me.C1FlexGrid1.Cols(0).AllowEditing = False
		Me.C1FlexGrid1.Cols(4).AllowResizing = False
		isInitialized = True
	End Sub

	Private Sub frmAlertManager_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		' When floating, the panel entry is cleared here as the window goes away; when docked, the
		' close buttons do it.
		If Not isDocked Then
			tMainForm.clearPanelProp("frmAlertMgr")
		End If
	End Sub

	''' <summary>
	''' Hides the panel and resets the main form's alert menu items; when docked it also gives focus
	''' back to the tree, lays out the main form again and drops the shared formAlertManager
	''' reference.
	''' </summary>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
		'close any docked forms
		CloseDockedForms(Me)
		tMainForm.MMAlertManager.Checked = False
		tMainForm.MMAlertManager.Enabled = True
		tMainForm.CMInsertAlerts.Enabled = False
		If isDocked Then
			tMainForm.clearPanelProp("frmAlertMgr")
			tMainForm.restoreTreeFocus()
			tMainForm.resizeMainForm()
			frmPKMMain.formAlertManager = Nothing
		End If
		tMainForm.MMinsertAlert.Enabled = False
	End Sub

	Private Sub btnUndock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndock.Click
		CloseDockedForms(Me)
		' Opens a floating window for the alert manager grid type, 20 pixels right of and below
		' the main form's corner, 480 by 280.
		Dim tFloatingForm = New frmFloat(tMainForm, KMGridType.NoGrid_AlertManager, New Point(tMainForm.Location.X + 20, tMainForm.Location.Y + 20), New Size(480, 280))
		' From now on the close and dispose handlers take their floating branches.
		isDocked = False
		tMainForm.restoreTreeFocus()
		tMainForm.resizeMainForm()
	End Sub

#End Region

#Region " Alert Display "

	''' <summary>
	''' Rebuilds the grid from UserAlertList: each alert becomes row ndx with its fields in columns
	''' 0 to 3, split by tabs, and its Active box is ticked only when Status is exactly "Active".
	''' </summary>
	Public Sub updateGrid()
		RemoveAllRows(Me.C1FlexGrid1)
		Dim ndx As Integer = 1
		For Each alert As KMAlert In CurrentPKM.UserAlertList
			C1FlexGrid1.AddItem(ndx & vbTab & alert.Name & vbTab & alert.AlertTo & vbTab & alert.AlertSubject)
			If alert.Status = "Active" Then
				C1FlexGrid1.SetCellCheck(ndx, 4, CheckEnum.Checked)
			Else
				C1FlexGrid1.SetCellCheck(ndx, 4, CheckEnum.Unchecked)
			End If
			ndx = ndx + 1
		Next
		'make sure there are at least two rows and make sure the first is active
		If C1FlexGrid1.Rows.Count <= 1 Then
			AddAlert()
			C1FlexGrid1.Select(1, 1)
			tMainForm.MarkModified()
		End If
	End Sub

	Private isInitialized As Boolean


	''' <summary>
	''' Run from the constructor: sets the grid type and shared menus, restores the splitter, reads
	''' the email settings, fills the grid and shows the current alert's text.
	''' </summary>
	Public Sub initializeAlerts()

		'gridtype needs to be set here.
		CurrentGridType = KMGridType.NoGrid_AlertManager
		Me.C1FlexGrid1.ContextMenuStrip = tMainForm.ContextMenu1
		tMainForm.CMDelete.Enabled = True
		tMainForm.MMinsert.Enabled = True
		Me.Splitter1.SplitPosition = userProp.frmAlertMgrSplitterPos
		'Grab email server from EMAIL config file
		ec = New emailConfig

		' Any failure, such as a missing file or element, is swallowed; fields read before the
		' failure keep their values and the rest stay as the new emailConfig left them.
		Try
			Dim xmlDoc As New XmlDocument
			' With no resolver the document does not fetch external resources while loading.
			xmlDoc.XmlResolver = Nothing
			xmlDoc.Load(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\episTree\episTree\userEmailConfig.xml")
			'Collect only emailConfig data
			Dim xmlEmailNode As XmlElement
			Dim xmlNode As XmlElement
			' Expects emailConfig as the root element, with child elements smtpServer,
			' emailAddress, requiresAuth, userName and userPasswd.
			xmlEmailNode = xmlDoc.SelectSingleNode("emailConfig")
			xmlNode = xmlEmailNode.SelectSingleNode("smtpServer")
			ec.smtpServer = xmlNode.InnerText
			xmlNode = xmlEmailNode.SelectSingleNode("emailAddress")
			ec.emailAddress = xmlNode.InnerText
			xmlNode = xmlEmailNode.SelectSingleNode("requiresAuth")
			ec.requiresAuth = xmlNode.InnerText
			xmlNode = xmlEmailNode.SelectSingleNode("userName")
			ec.userName = xmlNode.InnerText
			xmlNode = xmlEmailNode.SelectSingleNode("userPasswd")
			ec.userPasswd = xmlNode.InnerText
		Catch ex As Exception

		End Try

		updateGrid()

		' Row 0 is the caption row, so only a data row has an alert to show.
		If Me.C1FlexGrid1.Row > 0 Then
			Dim alert As KMAlert = CurrentPKM.UserAlertList.Item(Me.C1FlexGrid1.Row)
			tbMessage.Text = alert.AlertText
		End If
	End Sub

	''' <summary>
	''' Shared by clicks and arrow keys: enables the insert-alert menus, turns off cut, copy and
	''' paste, then either creates a first alert, moves the cursor off the caption row to (1,1), or
	''' loads the selected alert's text.
	''' </summary>
	Private Sub performClick()
		tMainForm.MMinsertAlert.Enabled = True
		tMainForm.CMInsertAlerts.Enabled = True

		'disable cut/copy/paste menu items
		MainForm.MMCut.Enabled = False
		MainForm.MMCopy.Enabled = False
		MainForm.MMPaste.Enabled = False
		MainForm.CMCut.Enabled = False
		MainForm.CMCopy.Enabled = False
		MainForm.CMPaste.Enabled = False

		If Me.C1FlexGrid1.Rows.Count <= 1 Then
			AddAlert()
			tMainForm.MarkModified()
		Else
			If Me.C1FlexGrid1.Row < 1 Then
				Me.C1FlexGrid1.Focus()
				Me.C1FlexGrid1.Select(1, 1)
			Else
				If Me.C1FlexGrid1.Row > 0 Then
					Dim alert As KMAlert = CurrentPKM.UserAlertList.Item(Me.C1FlexGrid1.Row)
					' Setting the text raises tbMessage_TextChanged when it differs, which writes
					' it back into the same alert and marks the document modified.
					tbMessage.Text = alert.AlertText
				End If
			End If
		End If
	End Sub

	Public Sub C1FlexGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.Click
		performClick()
	End Sub

#Region " Alerts - Add + Copy + Cut + Paste + Delete "

	''' <summary>
	''' Adds as many alerts as rows are selected, just below the selection, or at the end when the
	''' selection ends on the last row or the cursor is on the caption row. Example: Row 3, RowSel 5
	''' and 8 rows in all give rows = 3 and insertRow = 6, so rows go in at 6, 7 and 8 and the
	''' cursor ends on 6.
	''' </summary>
	Public Sub AddAlert()
		' The snapshot is taken before anything changes, so the whole multi-row add is one undo
		' step.
		tMainForm.saveInUndoStack()
		Dim tname As String = ""
		Dim appended As Boolean
		' The selection size counts both ends and is the same whichever way the user dragged.
		Dim rows As Integer = Me.C1FlexGrid1.RowSel - Me.C1FlexGrid1.Row + 1
		If rows <= 0 Then rows = Me.C1FlexGrid1.Row - Me.C1FlexGrid1.RowSel + 1
		Dim insertRow As Integer
		If Me.C1FlexGrid1.Row < Me.C1FlexGrid1.RowSel Then insertRow = Me.C1FlexGrid1.RowSel Else insertRow = Me.C1FlexGrid1.Row
		Dim lastRow As Boolean
		If (insertRow = Me.C1FlexGrid1.Rows.Count - 1) Or insertRow < 1 Then lastRow = True Else lastRow = False
		If Not lastRow Then insertRow = insertRow + 1
		Dim alert As KMAlert = Nothing
		If Me.C1FlexGrid1.Rows.Count = 1 Then
			appended = True
		Else
			appended = False
			Try
				If Not lastRow Then
					' The alert now at the row below the selection is handed to AppendUserAlert; a
					' failed lookup leaves it Nothing.
					alert = CurrentPKM.UserAlertList.Item(insertRow)
				End If
			Catch ex As Exception
			End Try
		End If
		For i As Integer = 1 To rows
			Dim count As Integer = 1
			' The next free name is one more than the largest number after any "ALERT" prefix;
			' names whose rest is not a number are skipped by the empty Catch. Example: ALERT1,
			' ALERT4 and ALERTx give ALERT5. The scan runs again on every pass, so names added by
			' earlier passes are taken into account.
			For Each xAlert As KMAlert In CurrentPKM.UserAlertList
				If xAlert.Name.StartsWith("ALERT") Then
					Try
						If count <= CInt(xAlert.Name.Substring(5)) Then
							count = CInt(xAlert.Name.Substring(5)) + 1
						End If
					Catch ex As Exception

					End Try
				End If
			Next
			tname = "ALERT" & count.ToString

			If appended Or lastRow Then
				' Nothing is passed when the rows go at the end of the grid.
				CurrentPKM.AppendUserAlert(tname, ec.emailAddress, Nothing)
			Else
				CurrentPKM.AppendUserAlert(tname, ec.emailAddress, alert)
			End If
			If Not lastRow Then
				' Each pass inserts just below the previous new row, and the number in column 0
				' is only temporary until reorderCol0 renumbers rows 1..n.
				Dim success As Boolean = Me.AddGridRow(i & vbTab & tname & vbTab & vbTab, insertRow + i - 1)
			Else
				Dim success As Boolean = Me.AddGridRow(i & vbTab & tname & vbTab & vbTab, Me.C1FlexGrid1.Rows.Count)
			End If
		Next
		' The column 0 values written above are placeholders until this renumbers every row 1 to
		' n.
		reorderCol0()
		If Not lastRow Then
			Me.C1FlexGrid1.Row = insertRow
		Else
			Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Rows.Count - 1
		End If
		' The new alert has no text yet; if the box held text, TextChanged writes the empty text
		' to the newly selected alert.
		Me.tbMessage.Text = ""
	End Sub
	''' <summary>
	''' Like AddAlert, but the new rows go in at the bottom row of the selection, pushing it and the
	''' rows below it down, with row 1 used when the cursor is on the caption row. The alert that
	''' was on that row is handed to AppendUserAlert, and there is no end-of-grid case.
	''' </summary>
	Public Sub InsertAlert()

		Dim tname As String = ""
		Dim appended As Boolean
		Dim rows As Integer = Me.C1FlexGrid1.RowSel - Me.C1FlexGrid1.Row + 1
		If rows <= 0 Then rows = Me.C1FlexGrid1.Row - Me.C1FlexGrid1.RowSel + 1
		Dim insertRow As Integer
		If Me.C1FlexGrid1.Row < Me.C1FlexGrid1.RowSel Then insertRow = Me.C1FlexGrid1.RowSel Else insertRow = Me.C1FlexGrid1.Row
		If insertRow < 1 Then insertRow = 1
		Dim alert As KMAlert = Nothing
		If Me.C1FlexGrid1.Rows.Count = 1 Then
			appended = True
		Else
			appended = False
			Try
				alert = CurrentPKM.UserAlertList.Item(insertRow)
			Catch ex As Exception

			End Try
		End If
		For i As Integer = 1 To rows
			Dim count As Integer = 1
			For Each xAlert As KMAlert In CurrentPKM.UserAlertList
				If xAlert.Name.StartsWith("ALERT") Then
					Try
						If count <= CInt(xAlert.Name.Substring(5)) Then
							count = CInt(xAlert.Name.Substring(5)) + 1
						End If
					Catch ex As Exception

					End Try
				End If
			Next
			tname = "ALERT" & count.ToString
			CurrentPKM.AppendUserAlert(tname, ec.emailAddress, alert)
			' Each pass inserts one row lower, so the new rows keep their creation order above the
			' row that was selected.
			Dim success As Boolean = Me.AddGridRow(i & vbTab & tname & vbTab & vbTab, insertRow + i - 1)
		Next
		reorderCol0()
		Me.C1FlexGrid1.Row = insertRow
		Me.tbMessage.Text = ""
	End Sub
#End Region

#Region " Grid - Add/Delete "

	'Add and Delete rows
	Default Public ReadOnly Property AddGridRow(ByVal data As String, ByVal rowPosition As Integer) As Object
		Get
			' Inserts a tab-separated row at rowPosition and ticks its Active box, so new rows
			' show as active; always returns True.
			Me.C1FlexGrid1.AddItem(data, rowPosition)
			C1FlexGrid1.SetCellCheck(rowPosition, 4, CheckEnum.Checked)
			Return True
		End Get
	End Property

	''' <summary>
	''' Writes each data row's own index into column 0; the last argument asks the grid to coerce
	''' the value to the column's type.
	''' </summary>
	Private Sub reorderCol0()
		'reset the col0 data
		For j As Integer = 1 To Me.C1FlexGrid1.Rows.Count - 1
			Me.C1FlexGrid1.SetData(j, 0, j, True)
		Next
	End Sub

#End Region

#End Region

#Region " Grid - Add/Delete "


	''' <summary>
	''' Copies an edited cell back into the alert at the grid cursor, using the cursor's Row and Col
	''' rather than e's. Any exception, such as a row with no matching alert, is swallowed and the
	''' edit then stays only in the grid.
	''' </summary>
	Private Sub C1FlexGrid1_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.AfterEdit
		If e.Row < 1 Then Exit Sub
		' The caption row stays read-only.
		Me.C1FlexGrid1.Rows(0).AllowEditing = False
		'try Autosizing the text
		Me.C1FlexGrid1.AutoSizeRow(e.Row)

		Dim tRow As Object = Me.C1FlexGrid1.Row
		Dim editText As String = Me.C1FlexGrid1.GetData(Me.C1FlexGrid1.Row, Me.C1FlexGrid1.Col)
		Try
			Dim aAlert As KMAlert = CurrentPKM.UserAlertList.Item(Me.C1FlexGrid1.Row)
			Select Case Me.C1FlexGrid1.Col
				Case 0

				Case 1
					' A new name must differ, ignoring case, from every other alert's name; on a
					' clash the user is told and editText is emptied, so the branch below
					' generates a name instead.
					If Not editText = aAlert.Name Then
						'Check for uniqueness of name
						For Each xalert As KMAlert In CurrentPKM.UserAlertList
							If xalert IsNot aAlert AndAlso xalert.Name.ToUpper.Equals(editText.ToUpper) Then
								tMainForm.frmTopOff()
								Dim msg As String = TextCust.GetMessageText("frmAlertMgr.flexGrid_AfterEdit.1a")
								Dim title As String = TextCust.GetMessageText("frmAlertMgr.flexGrid_AfterEdit.1b")
								Dim header As String = TextCust.GetMessageText("MessageHeader")
								MsgBox("Duplicate name: " & editText, MsgBoxStyle.OkOnly, header)
								tMainForm.frmTopOn()
								editText = ""
								Exit For
							End If
						Next
					End If
					'add name to alert or generate a new one
					If editText.Length > 0 Then
						aAlert.Name = editText
						tMainForm.MarkModified()
					Else
						'find the largest alert index
						'Set AlertName property
						Dim count As Integer = 1
						' An empty or clashing name is replaced with the next free ALERTn, found
						' the same way as in AddAlert.
						For Each xAlert As KMAlert In CurrentPKM.UserAlertList
							If xAlert.Name.StartsWith("ALERT") Then
								Try
									If count <= CInt(xAlert.Name.Substring(5)) Then
										count = CInt(xAlert.Name.Substring(5)) + 1
									End If
								Catch ex As Exception

								End Try
							End If
						Next
						aAlert.Name = "ALERT" & count.ToString
					End If
					If Not aAlert.Name = editText Then tMainForm.MarkModified()
					' Writes the final name back into the cell, so a generated name replaces what
					' was typed, and reselects the Name cell on the same row.
					C1FlexGrid1.SetData(Me.C1FlexGrid1.Row, 1, aAlert.Name)
					Me.C1FlexGrid1.Select(tRow, 1)
				Case 2
					' Only a real change marks the document modified.
					If Not aAlert.AlertTo = editText Then tMainForm.MarkModified()
					aAlert.AlertTo = editText
				Case 3
					If Not aAlert.AlertSubject = editText Then tMainForm.MarkModified()
					aAlert.AlertSubject = editText
				Case 4
					' Ticked means "Active" and anything else "Inactive"; this case always marks
					' the document modified.
					Dim checked As C1.Win.C1FlexGrid.CheckEnum = Me.C1FlexGrid1.GetCellCheck(Me.C1FlexGrid1.Row, Me.C1FlexGrid1.Col)
					If checked = CheckEnum.Checked Then
						aAlert.Status = "Active"
					Else
						aAlert.Status = "Inactive"
					End If
					tMainForm.MarkModified()
			End Select
		Catch ex As Exception
		End Try
	End Sub

	Public Sub C1FlexGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1FlexGrid1.KeyUp
		If e.KeyCode = Keys.ShiftKey Then
			isShiftKeyPressed = False
		End If
		isShiftKeyFullrowPressed = False
	End Sub

	Private Sub C1FlexGrid1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.SelChange
		' Extends the new selection to the last column, so a Shift selection covers whole rows.
		If Me.isShiftKeyFullrowPressed Then Me.C1FlexGrid1.ColSel = Me.C1FlexGrid1.Cols.Count - 1
		Me.isShiftKeyFullrowPressed = False
	End Sub

	''' <summary>
	''' True only between a typed "?" and the next key in tbMessage.
	''' </summary>
	Private isQuestionPressed As Boolean
	''' <summary>
	''' Runs while a cell editor is open: Ctrl+A selects all of the editor's text, and Up and Down
	''' preview the neighbouring alert as KeyDown does. The editor is cast to TextBox, and any error
	''' is shown in a message box.
	''' </summary>
	Public Sub C1FlexGrid1_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1FlexGrid1.KeyDownEdit
		Try
			If e.KeyCode = Keys.A And e.Control Then
				e.Handled = True
				Dim tb As TextBox = CType(Me.C1FlexGrid1.Editor, TextBox)
				tb.SelectAll()
			ElseIf e.KeyCode = Keys.Down Then
				' The next row is made current only so performClick loads its text; Row is then
				' put back.
				If (Me.C1FlexGrid1.Row + 1) < Me.C1FlexGrid1.Rows.Count Then
					Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row + 1
					performClick()
					Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row - 1
				End If
			ElseIf e.KeyCode = Keys.Up Then
				If (Me.C1FlexGrid1.Row - 1) > 0 Then
					Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row - 1
					performClick()
					Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row + 1
				End If
			End If
		Catch ex As Exception
			MsgBox("fC1FlexGrid1_KeyDownEdit: " & ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Handles keys outside edit mode; Ctrl+A selects the editor's text when there is an editor and
	''' ends the handler.
	''' </summary>
	Public Sub C1FlexGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1FlexGrid1.KeyDown
		'Flag that a SHIFT key is pressed to detect Selection change
		Dim key As System.Int32 = e.KeyCode
		If e.KeyCode = Keys.A And e.Control Then
			e.Handled = True
			Dim tb As TextBox = CType(Me.C1FlexGrid1.Editor, TextBox)
			If tb IsNot Nothing Then tb.SelectAll()
			Exit Sub
		End If
		' Shift starts a whole-row selection when the selection already spans columns or the
		' cursor sits on the row-number column.
		If (e.KeyCode = Keys.ShiftKey And (Me.C1FlexGrid1.Col <> Me.C1FlexGrid1.ColSel Or Me.C1FlexGrid1.Col = 0)) Then
			isShiftKeyFullrowPressed = True
		Else
			isShiftKeyFullrowPressed = False
		End If
		If e.KeyCode = Keys.ShiftKey Then isShiftKeyPressed = True

		Select Case key
			' Shift+Insert puts new alerts in at the selection through InsertAlert; plain Insert
			' adds them below it through AddAlert.
			Case Keys.Insert
				If isShiftKeyPressed Then
					Me.InsertAlert()
				Else
					Me.AddAlert()
				End If
				tMainForm.MarkModified()
			Case Keys.Delete
				' Delete goes through the main form's Delete menu item.
				tMainForm.MMDelete.PerformClick()
				tMainForm.MarkModified()
			Case Keys.Up
				' Outside column 0, the row above is briefly made current so performClick shows
				' its text, then Row is put back.
				If Me.C1FlexGrid1.Col <> 0 Then
					If (Me.C1FlexGrid1.Row - 1) > 0 Then
						Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row - 1
						performClick()
						Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row + 1
					End If
				End If
			Case Keys.Down
				If Me.C1FlexGrid1.Col <> 0 Then
					If (Me.C1FlexGrid1.Row + 1) < Me.C1FlexGrid1.Rows.Count Then
						Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row + 1
						performClick()
						Me.C1FlexGrid1.Row = Me.C1FlexGrid1.Row - 1
					End If
				End If
		End Select

	End Sub
	''' <summary>
	''' Deletes every alert in the selected row range. The selection is first turned so Row is its
	''' top, then that same position is removed rows times, since each removal moves the next row
	''' up. Example: rows 2 to 4 give rows = 3, removing the alert and grid row at 2 three times.
	''' </summary>
	Public Sub DeleteAlert()
		' Nothing to delete when only the caption row is left.
		If Me.C1FlexGrid1.Rows.Count = 1 Then Exit Sub
		Dim rows As Integer
		Dim col As Integer
		Dim rowSel As Integer
		If Me.C1FlexGrid1.RowSel < Me.C1FlexGrid1.Row Then
			rows = Me.C1FlexGrid1.Row - Me.C1FlexGrid1.RowSel + 1
			rowSel = Me.C1FlexGrid1.RowSel
			Me.C1FlexGrid1.RowSel = Me.C1FlexGrid1.Row
			Me.C1FlexGrid1.Row = rowSel
		Else
			rows = Me.C1FlexGrid1.RowSel - Me.C1FlexGrid1.Row + 1
			rowSel = Me.C1FlexGrid1.Row
		End If
		If rowSel < 0 Then rowSel = 0
		col = Me.C1FlexGrid1.Col
		If col < 1 Then col = 1
		For i As Integer = 1 To rows
			Dim aAlert As KMAlert = CurrentPKM.UserAlertList.Item(Me.C1FlexGrid1.Row)
			' Each alert is released, then removed from the list and from the grid at the same
			' position, keeping the two in step.
			aAlert.Release()
			CurrentPKM.UserAlertList.RemoveItem(aAlert)
			Dim success As Boolean = Me.DeleteRow(rowSel)
		Next

		reorderCol0()

		' Example: deleting rows 4 and 5 of five leaves Rows.Count 4, so rowSel 4 is clamped to 3,
		' the new last row.
		If rowSel >= Me.C1FlexGrid1.Rows.Count Then rowSel = Me.C1FlexGrid1.Rows.Count - 1
		Me.C1FlexGrid1.Row = rowSel
		Me.C1FlexGrid1.Col = 0
	End Sub
	''' <summary>
	''' Removes only the grid row at rowPosition; the caller changes the alert list. Always returns
	''' True.
	''' </summary>
	Public ReadOnly Property DeleteRow(ByVal rowPosition As Integer) As Object
		Get
			Me.C1FlexGrid1.RemoveItem(rowPosition)
			Return True
		End Get
	End Property

#End Region

#Region " Variables "

	''' <summary>
	''' Shows the variable picker over tbMessage, saves its position and registers a chosen name
	''' that does not exist yet. The result selects the brace form the caller inserts: the local
	''' branch returns True, as do an empty choice and a missing attribute, while the global branch
	''' returns r, which stays False.
	''' </summary>
	Public Function promptForVariable(ByRef dv As FindVars) As Boolean
		Dim r As Boolean

		tMainForm.frmTopOff()
		dv.ShowDialog(Me.tbMessage)
		tMainForm.frmTopOn()
		userProp.frmFindVariables = dv.Location.X.ToString & "," & dv.Location.Y.ToString
		Me.tMainForm.saveUserProperties()
		' An empty selection returns at once.
		If dv.selectedVar = "" Then
			Return True
		End If

		If dv.isLocal Then
			' Local names belong to an attribute, so without a current one the user is warned and
			' nothing is added.
			If CurrentAttribute Is Nothing Then
				tMainForm.frmTopOff()
				Dim msg As String = TextCust.GetMessageText("pnlGrid.textBox_CharacterEntered.1")
				Dim header As String = TextCust.GetMessageText("MessageHeader")
				MsgBox(msg, MsgBoxStyle.Exclamation, header)
				tMainForm.frmTopOn()
				Return True
			End If
			dv.isnewname = True
			' A name is new unless it matches, ignoring case, an attribute of the current entity
			' or a local reference of the current attribute; names starting with "undefined" are
			' never treated as new.
			If Not dv.selectedVar.StartsWith("undefined") Then
				For Each tempAttr As KMEntAttribute In CurrentEntity.AttributeList
					If tempAttr.Name.ToUpper = dv.selectedVar.ToUpper Then
						dv.isnewname = False
						Exit For
					End If
				Next		'look for redef of local reference
			Else 
				dv.isnewname = False
			End If
			If dv.isnewname Then
				If Not CurrentAttribute Is Nothing Then
					For Each LocalReference As KMReference In CurrentAttribute.LocalReferenceList
						If LocalReference.name.ToUpper = dv.selectedVar.ToUpper Then
							dv.isnewname = False
							Exit For
						End If
					Next
				End If
			End If

			If dv.isnewname Then
				' A single space is what the dialog leaves for the Return key.
				If dv.selectedVar = " " Then Return True		'return key
				Dim tg As Guid = Guid.NewGuid()
				' A fresh GUID is appended to the "L"-prefixed name, so each stored local
				' reference name is unique.
				Dim tname As String = "L" & dv.selectedVar & tg.ToString 'nastry ugly way to ensure unique names
				CurrentAttribute.AppendLocalReference(tname, "", False, Nothing)
			End If
			Return True
		Else
			'This section prompts for and add Global Reference
			Dim isnewname As Boolean = True
			Dim vname As String
			' Globals are checked against the document's global references and stored with a "G"
			' prefix; a single space here means cancel.
			If Not dv.selectedVar.StartsWith("undefined") Then
				For Each tempRef As KMReference In CurrentPKM.GlobalReferenceList
					If tempRef.name.ToUpper = dv.selectedVar.ToUpper Then
						isnewname = False
						Exit For
					End If
				Next
			Else 
				isnewname = False
			End If
			If isnewname Then
				If dv.selectedVar = " " Then Return False		'cancel
				vname = "G" & dv.selectedVar
				CurrentPKM.AppendGlobalReference(vname, "", False, Nothing)
			End If
			Return r
		End If
	End Function

#End Region

	''' <summary>
	''' Read by the close and dispose handlers to pick the docked or floating branch; btnUndock sets
	''' it False.
	''' </summary>
	Public isDocked As Boolean
	''' <summary>
	''' Keeps the selected alert's AlertText equal to the box; any change, including ones made by
	''' code, marks the document modified.
	''' </summary>
	Private Sub tbMessage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMessage.TextChanged
		If Me.C1FlexGrid1.Row > 0 Then
			Dim alert As KMAlert = CurrentPKM.UserAlertList.Item(Me.C1FlexGrid1.Row)
			alert.AlertText = tbMessage.Text
			tMainForm.MarkModified()
		End If
	End Sub

	''' <summary>
	''' Watches for "?" followed by "{": the "?" is typed normally and sets isQuestionPressed, while
	''' the "{" is swallowed and opens the picker. Any other key clears the flag.
	''' </summary>
	Private Sub tbMessage_CharacterEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMessage.KeyPress
		Dim c As Char = e.KeyChar
		Dim tempText As String = tbMessage.Text
		Dim tempSel As Integer = tbMessage.SelectionStart

		Select Case c
			Case "?"
				isQuestionPressed = True
			Case ChrW(1)			'detect a ctrl-A
				Me.tbMessage.SelectAll()
				e.Handled = True
				isQuestionPressed = False
			Case "{"
				If isQuestionPressed Then
					e.Handled = True
					Dim dv As New FindVars(tMainForm, "", False, False, False)
					' True means a local name, written in double braces, and False a global one in
					' single braces. In every branch the "?" at tempSel - 1 is cut out, so the
					' caret must sit right after it.
					If promptForVariable(dv) Then
						'add to textbox at cursor position
						If dv.selectedVar.Trim = "" Then
							'cancel - also need to drop the previously entered "?" 
							tempText = tempText.Substring(0, tempSel - 1) & tempText.Substring(tempSel)
							Me.tbMessage.Text = tempText
							Me.tbMessage.SelectionStart = tempSel - 1
							Me.tbMessage.SelectionLength = 0
							Exit Sub
						Else
							'set dv.selected to this string
							Dim selectedStr As String = "{{" & dv.selectedVar & "}}"

							'drop previously entered "?" and preserve any selected text
							Dim declarationEnd As String = tbMessage.Text.Substring(tempSel)
							tempText = tempText.Substring(0, tempSel - 1) & selectedStr & declarationEnd

							tempSel = tempSel - 1
							Me.tbMessage.Text = tempText
							' Example: "Hi ?" with the caret at 4 and local variable x gives "Hi
							' {{x}}" and caret 3 + 1 + 4 = 8, just after the closing braces.
							Me.tbMessage.SelectionStart = tempSel + dv.selectedVar.Length + 4
							Me.tbMessage.SelectionLength = 0

							Me.tbMessage.Focus()
							Me.tbMessage.ScrollToCaret()
							' A newly added local reference appears at once in the local panel
							' when that panel is open.
							If dv.isnewname And Not MainForm.frmLocal Is Nothing Then
								MainForm.frmLocal.DisplayPKMData()
							End If
						End If
					Else
						'cancel or previously defined.  drop any selected text
						If dv.selectedVar.Trim = "" Then
							'cancel - also need to drop the previously entered "?" 
							tempText = tempText.Substring(0, tempSel - 1) & tempText.Substring(tempSel)
							Me.tbMessage.Text = tempText
							Me.tbMessage.SelectionStart = tempSel - 1
							Me.tbMessage.SelectionLength = 0
							Exit Sub
						Else
							'set dv.selected to this string
							Dim selectedStr As String = "{" & dv.selectedVar & "}"

							'drop previously entered "?" and preserve any selected text
							Dim declarationEnd As String = tbMessage.Text.Substring(tempSel)
							tempText = tempText.Substring(0, tempSel - 1) & selectedStr & declarationEnd

							tempSel = tempSel - 1
							Me.tbMessage.Text = tempText
							' The single-brace form adds 2 rather than 4: "Hi ?" with x gives "Hi
							' {x}" and caret 6.
							Me.tbMessage.SelectionStart = tempSel + dv.selectedVar.Length + 2
							Me.tbMessage.SelectionLength = 0

							Me.tbMessage.Focus()
							Me.tbMessage.ScrollToCaret()
							' A newly added global reference appears at once in the global panel
							' when it is open.
							If dv.isnewname And Not MainForm.frmGlobal Is Nothing Then
								MainForm.frmGlobal.DisplayPKMData()

							End If
						End If
					End If
					isQuestionPressed = False
				Else
					isQuestionPressed = False
				End If
			Case Else
				isQuestionPressed = False
		End Select

	End Sub

	''' <summary>
	''' Saves the splitter position only once Load has run, so restoring it during construction is
	''' not written back.
	''' </summary>
	Private Sub Splitter1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Splitter1.LocationChanged
		If isInitialized Then
			userProp.frmAlertMgrSplitterPos = Me.Splitter1.SplitPosition.ToString
			tMainForm.saveUserProperties()
		End If
	End Sub


	''' <summary>
	''' Floating: closes the host window and this form. Docked: the same menu cleanup as cmdClose,
	''' without restoring tree focus or resizing the main form.
	''' </summary>
	Private Sub btnCloseForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseForm.Click
		If Not isDocked Then
			'Close floating window
			Me.ParentForm.Close()
			Me.Close()
		Else
			'close any docked forms
			CloseDockedForms(Me)
			tMainForm.MMAlertManager.Checked = False
			tMainForm.MMAlertManager.Enabled = True
			tMainForm.CMInsertAlerts.Enabled = False
			If isDocked Then
				tMainForm.clearPanelProp("frmAlertMgr")
				frmPKMMain.formAlertManager = Nothing
			End If
			tMainForm.MMinsertAlert.Enabled = False
		End If
	End Sub

	''' <summary>
	''' The grid is rebuilt because check boxes are set from Status only in updateGrid.
	''' </summary>
	Private Sub cmdActivateAllAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivateAllAlerts.Click
		ActivateAllAlerts()
		updateGrid()
		tMainForm.MarkModified()
	End Sub

	''' <summary>
	''' Changes only Status; refreshing the grid and marking the document modified are left to the
	''' caller.
	''' </summary>
	Public Sub ActivateAllAlerts()
		For Each Alert As KMAlert In CurrentPKM.UserAlertList
			Alert.Status = "Active"
		Next
	End Sub

End Class

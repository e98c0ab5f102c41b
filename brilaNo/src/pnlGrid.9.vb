Imports System.IO
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports ElbeVik

Partial Public Class pnlGrid
	Inherits System.Windows.Forms.UserControl
#Region " Data "
#End Region
#Region " File Icon Extraction "
	Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80

	''' <summary>
	'''  Use the SHGetFileInfo Win32 API to get
	'''  any flavor of icon from Shell32
	''' </summary>
	Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" ( _
		ByVal pszPath As String, _
		ByVal dwFileAttributes As Integer, _
		ByRef psfi As SHFILEINFO, _
		ByVal cbFileInfo As Integer, _
		ByVal uFlags As Integer _
		) As IntPtr



	''' <summary>
	'''   Get the Associated Icon for a FileName
	''' </summary>
	Private Function GetSystemIconFromFile(ByVal PathAndFilename As String) As System.Drawing.Icon
		Dim i As Integer = PathAndFilename.Length
		Dim Length As Integer = i
		Dim useIcon As Boolean = True
		Dim FileExtension As String = ""

		'make sure a file has been specified
		If PathAndFilename.Length = 0 Then
			Return Nothing
		End If

		Dim FileName As String = System.IO.Path.GetFileName(PathAndFilename)

		'if don't have extention, figure it out
		FileExtension = System.IO.Path.GetExtension(PathAndFilename)
		Dim DirectoryName As String = System.IO.Path.GetDirectoryName(PathAndFilename)

		'if it is FTP or web address use default icon
		If PathAndFilename.ToLower.StartsWith("ftp://") _
		 OrElse PathAndFilename.StartsWith("http://", StringComparison.Ordinal) _
		 OrElse PathAndFilename.StartsWith("https://", StringComparison.Ordinal) Then
			Dim fileURI As New Uri(PathAndFilename)
			FileExtension = System.IO.Path.GetExtension(fileURI.AbsolutePath)
			If FileExtension.Length = 0 Or FileExtension.Length > 5 Then FileExtension = ".htm"
		End If

		'if unable to get name or it is a directory (from CONFIG FILE names), 
		'	get icon for folder or system assigned folders
		If FileExtension.Length = 0 _
		 Or (PathAndFilename.Substring(1, 2) = ":/" _
		 Or PathAndFilename.Substring(1, 2) = ":\" _
		 Or PathAndFilename.Substring(0, 2) = "\\") Then

			Dim thisDir As DirectoryInfo = New DirectoryInfo(PathAndFilename)
			If tMainForm.isFolder(PathAndFilename) Then
				Return My.Resources.openfolder
			Else
				' No extension and not a folder gives no icon at all.
				If FileExtension.Length = 0 Then Return Nothing
			End If
		End If

		'if not folder, then get icon
		Dim psfi As New SHFILEINFO
		' Buffers are sized to the Win32 SHFILEINFO string fields: 260 characters for the display
		' name and 80 for the type name.
		psfi.szDisplayName = New String(ControlChars.NullChar, 260)
		psfi.szTypeName = New String(ControlChars.NullChar, 80)

		' &H110 is SHGFI_ICON or SHGFI_USEFILEATTRIBUTES. With the second flag the shell answers
		' from the extension alone, so the file does not have to exist. No small-icon bit is set,
		' so the large icon comes back.
		Dim hImg As IntPtr = SHGetFileInfo(FileExtension, FILE_ATTRIBUTE_NORMAL, psfi, _
			Marshal.SizeOf(psfi), &H110)

		'can get large or small icons
		Return System.Drawing.Icon.FromHandle(psfi.hIcon)

	End Function

#End Region


#Region " Paste New Data "

	''' <summary>
	''' Inserts rows before the selection
	''' </summary>
	Public Sub AddPKMDataBefore()
		isInsertBefore = True			'insert before rowdata Row
		' The state is saved before any change so the insert can be undone.
		tMainForm.saveInUndoStack()
		gridAttList = CurrentAttList

		Dim numRows As Integer = flexGrid.RowSel - flexGrid.Row + 1
		If numRows <= 0 Then numRows = flexGrid.Row - flexGrid.RowSel + 1
		Dim insertat As Integer

		'get insertion point
		If flexGrid.Row < flexGrid.RowSel Then
			insertat = flexGrid.Row
		Else
			insertat = flexGrid.RowSel
		End If
		' Row 0 is never an insert point.
		If insertat < 1 Then insertat = 1
		Me.AppendPKMData(insertat, False)

	End Sub

	''' <summary>
	''' Inserts rows AFTER selection
	''' </summary>
	Public Sub AddPKMDataAfter()
		isInsertBefore = False			'insert after rowdata Row
		tMainForm.saveInUndoStack()
		Dim isAppendOrLast As Boolean

		Dim insertat As Integer
		' Rows go in after the bottom of the selection.
		If flexGrid.Row < flexGrid.RowSel Then
			insertat = flexGrid.RowSel
		Else
			insertat = flexGrid.Row
		End If
		' If the selection ends on the last row or no data row is selected, the call appends.
		' Otherwise the insert goes one past the bottom, so a selection of rows 3 to 5 inserts at
		' 6.
		If insertat = flexGrid.Rows.Count - 1 Or insertat < 1 Then
			isAppendOrLast = True
		Else
			isAppendOrLast = False
		End If
		If Not isAppendOrLast Then insertat += 1
		Me.AppendPKMData(insertat, isAppendOrLast)
	End Sub

#End Region


#Region "Display"

	''' <summary>
	''' Handles the flexGrid OwnerDrawCell event.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="C1.Win.C1FlexGrid.C1FlexGridBase.OwnerDrawCell"/> instance containing the event data.</param>
	''' <remarks>
	''' This method sets the comment images for comment grid cells, the file icons for reference file grid cells,
	''' and renders highlight styles for cell text.
	''' It exits early if the application is in an arrow edit state.
	''' For comment grids (tKMGT = KMGridType.KMCommentGrid) in column 1, it caches and displays comment images.
	''' For reference file grids (tKMGT = KMGridType.KMRefFileGrid) in column 0, it displays the icon of the file.
	''' For all other cells, it processes highlight ranges and applies specific styles like lines, outlines, or fills.
	''' Handles exceptions by displaying error messages.
	''' </remarks>
	Private Sub fg_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) _
	  Handles flexGrid.OwnerDrawCell
		'Check Arrow edits bought you here
		If tMainForm.inArrowEdit Then Exit Sub

		'This handles set the comment images for comment grids
		If tKMGT = KMGridType.KMCommentGrid AndAlso e.Col = 1 AndAlso e.Row >= 1 Then
			' The comment list is indexed by grid row number.
			Dim cm As KMComment = frmPKMMain.CurrentCommentList(e.Row)
			Dim txt As String = cm.Text
			Dim img As Bitmap
			' UserData caches the rendered comment bitmap, so each row is rendered once and sized
			' to it. Clearing UserData forces a re-render at the current column 1 width.
			If flexGrid.Rows(e.Row).UserData Is Nothing Then
				img = GetCommentImage(txt, flexGrid.Cols(1).Width, cm.SelStart, cm.SelLength, False)
				flexGrid.Rows(e.Row).Height = img.Height
				flexGrid.Rows(e.Row).UserData = img
			Else
				img = CType(flexGrid.Rows(e.Row).UserData, Bitmap)
			End If
			e.Image = img

			' DrawCell plus Handled stops the grid from drawing the cell a second time.
			e.DrawCell(DrawCellFlags.All)
			e.Handled = True
			Return
		End If

		'This handles the file icons for reference file grids
		If tKMGT = KMGridType.KMRefFileGrid AndAlso e.Col = 0 AndAlso e.Row >= 1 Then
			Dim ficon As System.Drawing.Icon
			Dim fname As String = flexGrid.GetDataDisplay(e.Row, 4)
			Try
				' The text is cleared so only the icon shows in column 0.
				e.Text = ""
				' UNC paths go straight to the catch block and the shell-based lookup.
				If fname.StartsWith("\\") Then Throw New ApplicationException
				ficon = System.Drawing.Icon.ExtractAssociatedIcon(fname)
				e.Image = ficon.ToBitmap
			Catch ex As Exception
				Try
					' ficon is Nothing only when extraction failed before assignment. If the
					' fallback also fails, the cell is drawn with no image.
					If ficon Is Nothing Then
						Try
							ficon = GetSystemIconFromFile(fname)
						Catch expsm As Exception
						End Try
						If ficon IsNot Nothing Then
							e.Image = ficon.ToBitmap
						End If
					End If
				Catch exsm As Exception
				End Try

			End Try
			e.Style.ImageAlign = ImageAlignEnum.LeftTop
			e.DrawCell(DrawCellFlags.All)
			e.Handled = True
			Return
		End If

		'This handles the set text highlights for all grids
		Try
			e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
			Dim isHighlight As Boolean = False
			For Each o In hdCommand.highlights
				Dim hd As HighlightDisplay = CType(o, HighlightDisplay)
				If e.Row = hd.row And e.Col = hd.col Then
					isHighlight = True
					Dim gr As Graphics = e.Graphics
					Dim s As String = New String(e.Text)
					Dim hind As Integer = hd.ind
					Dim hlen As Integer = hd.len
					Dim hlst As TextHighlightStyle = hd.hlStyle
					' Text too short for the range, empty text, or a header row or column exits
					' without setting e.Handled, so the grid draws the cell itself. Later
					' highlights for the cell are skipped too. For example, text of length 10 with
					' ind 8 and len 3 gives 11 > 10 and exits.
					If hind + hlen > s.Length Or s.Length = 0 Or e.Row = 0 Or e.Col = 0 Then Exit Sub

					Dim sf As New StringFormat
					sf.SetMeasurableCharacterRanges(New System.Drawing.CharacterRange() {New CharacterRange(hind, hlen)})
					Dim reg(1) As Region
					Dim desiredRange As Object
					' The layout box is the cell size placed at the origin. Measured positions are
					' therefore cell-relative and are shifted by e.Bounds and the left margin
					' below.
					desiredRange = New RectangleF(0, 0, e.Bounds.Width, e.Bounds.Height)
					reg = gr.MeasureCharacterRanges(s, flexGrid.Font, desiredRange, sf)
					Dim rect As RectangleF = reg(0).GetBounds(gr)
					Dim rr As Rectangle = e.Bounds
					Dim mx As New System.Drawing.Drawing2D.Matrix()
					' Region scans give one rectangle per wrapped line of the range, so the marks
					' follow the text across line breaks.
					Dim recf As RectangleF() = reg(0).GetRegionScans(mx)

					Select Case hlst
						Case TextHighlightStyle.RedJaggedLine 'Red jagged line
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								' Moving down by the font height puts the 2-pixel mark under the
								' text line rather than over it.
								r.Y = CSng(e.Bounds.Y + r.Y + flexGrid.Font.Height)
								r.Height = 2
								Using hb As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Trellis, _
								  Color.Red, Color.White)
									gr.FillRectangle(hb, Rectangle.Round(r))
								End Using
							Next
						Case TextHighlightStyle.GreenJaggedLine 'Greenjaggedline
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								r.Y = CSng(e.Bounds.Y + r.Y + flexGrid.Font.Height)
								r.Height = 2
								Using hb As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Trellis, _
								  Color.LimeGreen, Color.White)
									gr.FillRectangle(hb, Rectangle.Round(r))
								End Using
							Next
						Case TextHighlightStyle.BlueJaggedLine 'Bluejaggedline
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								r.Y = CSng(e.Bounds.Y + r.Y + flexGrid.Font.Height)
								r.Height = 2
								Using hb As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Trellis, _
								  Color.Blue, Color.White)
									gr.FillRectangle(hb, Rectangle.Round(r))
								End Using
							Next
						Case TextHighlightStyle.Underline1 'underline 
							' If the range's bounding box is taller than the cell, it is marked
							' line by line. Otherwise one mark is drawn under the whole box.
							If (rect.Height > desiredRange.Height) Then
								For Each r As RectangleF In recf
									r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
									r.Y = CSng(e.Bounds.Y + r.Y + flexGrid.Font.Height)
									r.Height = 2
									gr.FillRectangle(Brushes.Blue, Rectangle.Round(r))
								Next
							Else
								rect.X = CSng(e.Bounds.X + rect.X + e.Style.Margins.Left)
								rect.Y = CSng(e.Bounds.Y + rect.Y + flexGrid.Font.Height)
								rect.Height = 2
								gr.FillRectangle(Brushes.Blue, Rectangle.Round(rect))
							End If
						Case TextHighlightStyle.RedOutline 'outline
							If (rect.Height > desiredRange.Height) Then
								For Each r As RectangleF In recf
									r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
									r.Y = CSng(e.Bounds.Y + r.Y)
									Using p As New Pen(Color.Red, 1)
										gr.DrawRectangle(p, Rectangle.Round(r))
									End Using
								Next
							Else
								rect.X = CSng(e.Bounds.X + rect.X + e.Style.Margins.Left)
								rect.Y = CSng(e.Bounds.Y + rect.Y)
								Using p As New Pen(Color.Red, 1)
									gr.DrawRectangle(p, Rectangle.Round(rect))
								End Using
							End If
						Case TextHighlightStyle.FullHighlight1 'light blue highlight
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								r.Y = CSng(e.Bounds.Y + r.Y)
								gr.FillRectangle(Brushes.LightBlue, Rectangle.Round(r))
							Next
						Case TextHighlightStyle.FullHighlight2 'yellow highlight
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								r.Y = CSng(e.Bounds.Y + r.Y)
								gr.FillRectangle(Brushes.Yellow, Rectangle.Round(r))
							Next
						Case TextHighlightStyle.FullHighlight3 'Green highlight
							For Each r As RectangleF In recf
								r.X = CSng(e.Bounds.X + r.X + e.Style.Margins.Left)
								r.Y = CSng(e.Bounds.Y + r.Y)
								gr.FillRectangle(Brushes.LightGreen, Rectangle.Round(r))
							Next
					End Select
				End If
			Next
			e.DrawCell(DrawCellFlags.Content)
			e.Handled = True
		Catch ex As Exception
			tMainForm.frmTopOff()
			MsgBox(TextCust.GetMessageText("pnlGrid.fg_OwnerDrawCell.1") & ex.Message, , _
			  TextCust.GetMessageText("MessageHeader"))
			tMainForm.frmTopOn()
		End Try
	End Sub

#End Region

End Class

Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmSearch
	Inherits System.Windows.Forms.Form
	
	Public NextStart As Integer

	Private SearchTreeRoot As ElbeVik.KMEntity
	
	Private flgSrchEntities As Boolean
	Private flgSrchSysDef As Boolean
	Private flgSrchReadOnly As Boolean
	Private flgSrchAtt As Boolean
	Private flgSrchGV As Boolean
	
	
	Private MatchPosition As Integer
	Private MatchParentAttribute As Object
	Private MatchParentEntity As Object
	Private MatchParentVariable As Object
	Private MatchText As String
	Private MatchSubString As String
	Private MatchType As KMTextType
	Private MatchGridIndex As String

	Friend WithEvents cbxIgnoreSysdef As System.Windows.Forms.CheckBox

	Private Sub tmrSearchPopup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSearchPopup.Tick
		tmrSearchPopup.Stop()
	End Sub

	Private Sub tmrSearchFlag_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSearchFlag.Tick
		' One-shot timer: SearchFlag is cleared once, after the interval.
		tmrSearchFlag.Stop()
		Mainform.SearchFlag = False
	End Sub

	Private Function InOrderTreeList() As LinkedList(Of TreeNode)
		'Return a linked list which contains all the treenodes in the treeview in order.
		'Probably done more efficiently
		Dim RetList As New LinkedList(Of TreeNode)
		' Only the subtree under the first root node is listed.
		AddNodeToList(frmPKMMain.CurrentTreeDV.Nodes(0), RetList)
		Return RetList
	End Function

	''' <summary>
	''' Depth-first pre-order: each node is added before its children, which gives document order.
	''' </summary>
	Private Sub AddNodeToList(ByVal eNode As TreeNode, ByVal LL As LinkedList(Of TreeNode))
		'Add eNode to the end of the linked list
		LL.AddLast(eNode)
		Dim dNode As TreeNode
		For Each dNode In eNode.Nodes
			AddNodeToList(dNode, LL)
		Next dNode
	End Sub
	
	Private Sub RetrieveNextMatch()
		Dim msg As String
		Dim header As String
		
		
		UnhighlightPanelGrids()
		
		' MatchIndex is a 1-based index into the Collection; Direction moves it one step forward
		' or backward.
		MatchIndex = MatchIndex + Direction
		
		If MatchIndex < 1 Then
			Mainform.frmTopOff()
			msg = GetMessageText("frmSearch_RetrieveNextMatch.1") '"You've reached the top of the document; would you like to continue searching at the bottom of the document?"
			header = GetMessageText("MessageHeader")
			' While Scanning, wrapping happens without asking the user.
			If Not Scanning Then
				If MsgBox(msg, MsgBoxStyle.YesNo, header) = MsgBoxResult.No Then
					' When the user declines, rebuild the list and step back to the first match.
					BuildMatchList(SearchTreeRoot, True)
					MatchIndex = MatchIndex + 1
					Mainform.frmTopOn()
					Exit Sub
				Else
					MatchList.Clear()
					NextStart = 0
					InitMatchList()
					BuildMatchList(SearchTreeRoot, True)
					' Wrapping from the top continues at the last match.
					MatchIndex = MatchList.Count
					Mainform.frmTopOn()
				End If
			Else
				MatchList.Clear()
				NextStart = 0
				InitMatchList()
				BuildMatchList(SearchTreeRoot, True)
				MatchIndex = MatchList.Count
				Mainform.frmTopOn()
			End If
		End If
		
		If MatchIndex > MatchList.Count Then
			Mainform.frmTopOff()
			msg = GetMessageText("frmSearch_RetrieveNextMatch.2") 'msg = "You've reached the bottom of the document; would you like to continue searching at the top of the document?"
			header = GetMessageText("MessageHeader")
			If Not Scanning Then
				If MsgBox(msg, MsgBoxStyle.YesNo, header) = MsgBoxResult.No Then
					' When the user declines, rebuild the list and step back to the last match.
					BuildMatchList(SearchTreeRoot, True)
					MatchIndex = MatchIndex - 1
					Mainform.frmTopOn()
					Exit Sub
				Else
					MatchList.Clear()
					NextStart = 0
					InitMatchList()
					BuildMatchList(SearchTreeRoot, True)
					MatchIndex = 1
					Mainform.frmTopOn()
					
					' Replace is re-enabled only when a forward search wraps back to the top.
					If Direction = 1 Then
						btnFTReplace.Enabled = True
					End If
				End If
			Else
				MatchList.Clear()
				NextStart = 0
				InitMatchList()
				BuildMatchList(SearchTreeRoot, True)
				MatchIndex = 1
				Mainform.frmTopOn()
				
				If Direction = 1 Then
					btnFTReplace.Enabled = True
				End If
			End If
		End If
		Dim MatchFound As Boolean
		
		If MatchIndex <= MatchList.Count Then
			MatchParent = MatchList.Item(MatchIndex).ParentTag
			MatchParentAttribute = MatchList.Item(MatchIndex).ParentAttributeTag
			MatchParentEntity = MatchList.Item(MatchIndex).ParentEntityTag
			MatchParentVariable = MatchList.Item(MatchIndex).ParentVariableTag
			MatchText = MatchList.Item(MatchIndex).TextItem
			MatchSubString = MatchText
			MatchType = MatchList.Item(MatchIndex).TextType
			MatchGridIndex = MatchList.Item(MatchIndex).gridIndex
			
			If Direction > 0 Then
				'searching downwards
				MatchPosition = InStr(MatchSubString, cboFTFindWhat.Text, CompareMethod.Text)
			Else
				'searching upwards
				Dim kk As Integer
				kk = 0
				MatchFound = False
				Dim TestString As String
				Dim res As Object
				' Scan suffixes from shortest to longest. The first suffix that contains the term
				' starts at its last occurrence. Example: text
				' "abcab" and term "ab" match at kk = 2, so res = 3 and MatchPosition = 4.
				For kk = 1 To MatchSubString.Length
					TestString = MatchText.Substring(MatchSubString.Length - kk, kk)
					res = InStr(TestString, cboFTFindWhat.Text, CompareMethod.Text)
					If res > 0 Then
						res = MatchSubString.Length - kk
						MatchFound = True
						Exit For
					End If
				Next kk
				
				If Not MatchFound Then
					' This item has no occurrence in this direction, so recurse to step to the
					' next item in the match list.
					RetrieveNextMatch()
				Else
					' res is a 0-based offset; MatchPosition is 1-based, like the InStr result on
					' the downward path.
					MatchPosition = res + 1
				End If
			End If
		End If
	End Sub
	
	Private Sub HighlightSelectedText(ByVal pGrid As pnlGrid)
		Dim SearchString As String
		Dim SearchStringLen As Integer
		Dim StartChar As Integer
		
		'Set StartChar to 0 in case MatchPosition = 0
		StartChar = 0
		' MatchPosition is 1-based, while Substring and the highlight calls use 0-based offsets.
		If MatchPosition > 0 Then StartChar = MatchPosition - 1
		SearchString = cboFTFindWhat.Text
		SearchStringLen = SearchString.Length
		
		If pGrid.flexGrid.Row > 0 Then
			' if statement prevents errant checked case
			' where SelStart > length of string
			Dim cellString As String = pGrid.flexGrid.GetData(pGrid.flexGrid.Row, pGrid.flexGrid.Col)
			If pGrid.tKMGT = KMGridType.KMCommentGrid Then
				' For comment grids, compare against the comment text rather than the cell data.
				cellString = frmPKMMain.CurrentCommentList(pGrid.flexGrid.Row).uText
			End If
			
			' This if statement will check to see if SelStart location is within Text - None for Gridnotes.
			If cellString.Length >= StartChar + SearchStringLen Then
				' Make sure search term text matches what it text exists in the description at location SelStart and length SearchStringLen if Not the user may have edited the text since the search list was built.
				' If it does then highlight, otherwise skip background searching on this term
				If cellString.Substring(StartChar, SearchStringLen).ToUpper = SearchString.ToUpper Then
					If pGrid.tKMGT = KMGridType.KMCommentGrid Then
						With frmPKMMain.CurrentCommentList(pGrid.flexGrid.Row)
							.SelLength = SearchStringLen
							.SelStart = StartChar
							pGrid.highlightTextInCommentImage(frmPKMMain.CurrentCommentList(pGrid.flexGrid.Row), pGrid.flexGrid.Row)
						End With
					Else
						pGrid.highlightTextInRowCell(StartChar, SearchStringLen, TextHighlightStyle.SelectTextInCell)
					End If
				End If
			End If
		End If
	End Sub

    Private Sub SetSearchFlags()
        'set flags indicating which objects to search
        flgSrchEntities = CBool(cbxFTEntities.CheckState)
        flgSrchAtt = CBool(cbxFTAtt.CheckState)
        flgSrchGV = CBool(cbxFTVars.CheckState)
        ' The application type overrides the checkboxes: variables are never searched here, and
        ' for episTreeU attributes are not searched either.
        Select Case frmPKMMain.AppType
            Case ApplicationType.brilaNo
                flgSrchGV = False
            Case ApplicationType.evmeTra
                flgSrchGV = False
                flgSrchAtt = False
        End Select
        flgSrchSysDef = (Not cbxIgnoreSysdef.Checked)
        flgSrchReadOnly = (Not cbxIgnoreReadOnly.Checked)
    End Sub
End Class

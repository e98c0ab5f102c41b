' Handles console behaviour for the viewer form. It checks whether the form or any child owns the
' foreground window. It marks tab captions whose page Name is a reference file of the current PKM.
' It keeps the floating console at least 100 pixels tall and drags a tab's page name onto the PKM
' grids and tree. dragBoxFromMouseDown is the state the mouse handlers share: MouseDown sets it,
' MouseUp clears it, and MouseMove starts a drag only while it is set and the pointer has left it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    'Drag and Drop Variables



    Private Overloads Function checkForeground(ByVal contr As Control) As Boolean
        ' True when the foreground window is this control, or its owner (GetWindowLong with
        ' GWL_HWNDPARENT) is this control; otherwise each child is searched depth-first. Any
        ' exception is swallowed and the result is False.
        Try
            Dim fWin As Integer = GetForegroundWindow()
            If contr.Handle.ToInt32 = GetWindowLong(fWin, GWL_HWNDPARENT) Then
                Return True
            ElseIf contr.Handle.ToInt32 = fWin Then
                Return True
            Else
                For Each cntrl As Control In contr.Controls
                    If checkForeground(cntrl) Then Return True
                Next
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Prefixes a tab caption with a two-character marker when its Name, used as the source path,
    ''' is a reference file of the current PKM, and strips the marker otherwise. It returns at once
    ''' without a main form or current PKM.
    ''' </summary>
    Private Sub checkRefFiles()
        If tMainForm Is Nothing Then Exit Sub
        If frmPKMMain.CurrentPKM Is Nothing Then Exit Sub
        Dim tp As TabPage
        If Not tbcConsole Is Nothing Then
            Dim doubleStar As String = Chr(42) & Chr(42)
            For Each tp In tbcConsole.TabPages
                Dim sourcePath As String = tp.Name
                ' And does not short-circuit, so FindRefFile is called even when the Name is
                ' empty.
                If sourcePath <> "" And frmPKMMain.CurrentPKM.FindRefFile(frmPKMMain.CurrentPKM, sourcePath) Then
                    If Not tp.Text.StartsWith(doubleStar) Then
                        ' Tabs whose late-bound Tag.applicationName equals OutlookAppName, or
                        ' whose caption is one of the fixed viewer captions, are never prefixed.
                        If tp.Tag.applicationName <> OutlookAppName And tp.Text <> "Corel Paint" & Chr(153) And tp.Text <> "Picture Viewer" & Chr(153) And tp.Text <> "Visio" & Chr(153) And tp.Text <> "Acrobat Reader" & Chr(153) And tp.Text <> "Firefox" & Chr(153) And tp.Text <> "Auto CAD" & Chr(153) And tp.Text <> "Inventor" & Chr(153) Then
                            Dim modText As String = tp.Text
                            tp.Text = doubleStar & modText
                        End If
                    End If
                Else
                    If tp.Text.StartsWith(doubleStar) Then
                        ' Substring(2) removes exactly the two marker characters, so marker plus
                        ' "Report" becomes "Report".
                        tp.Text = tp.Text.Substring(2)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Unlike checkRefFiles, searches every PKM in PKMList, returning True at the first match and
    ''' False for an empty list or no match.
    ''' </summary>
    Private Function checkRefFile(ByVal sourcePath As String) As Boolean
        For Each tPKM As ElbeVik.PKM In frmPKMMain.PKMList
            If tPKM.FindRefFile(tPKM, sourcePath) Then Return True
        Next
        Return False
    End Function

    Private Overloads Sub me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Enforces a 100-pixel minimum height on the floating console. The assignment raises
        ' SizeChanged again, but the height is then 100, so it does not recurse further. Docked, its
        ' panel sets the height (and under Mono setting it here loops without end).
        If Me.Size.Height < 100 Then
            If Not isDocked Then Me.Size = New System.Drawing.Size(Me.Size.Width, 100)
            restoreappWindow()
        End If
    End Sub

    Private Sub tbcConsole_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbcConsole.MouseDown
        'Remember the drag rectangle around the press; tbcConsole_MouseMove starts the drag once the mouse leaves it.
        Dim dragSize As Size = SystemInformation.DragSize
        ' Centres the box on the press point with integer division: a 4x4 DragSize pressed at
        ' (10,10) gives a box from (8,8) to (12,12).
        Me.dragBoxFromMouseDown = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
    End Sub

    Private Sub tbcConsole_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbcConsole.MouseUp
        'Reset the drag rectangle when the mouse button is raised.
        Me.dragBoxFromMouseDown = Rectangle.Empty
    End Sub

    Private Sub tbcConsole_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbcConsole.MouseMove
        ' A drag needs the left button and a page with a non-empty Name.
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left And myPage.Name <> "" Then
            If Me.dragBoxFromMouseDown <> Rectangle.Empty And Not Me.dragBoxFromMouseDown.Contains(e.X, e.Y) Then
                Me.screenOffset = SystemInformation.WorkingArea.Location
                ' The main form's DCtabDragString and DCtabDragFlag hold the dragged page name and
                ' the drag state for whichever target receives the drop.
                tMainForm.DCtabDragString = myPage.Name
                ' Each open grid form is switched to manual drop mode before the drag; forms that
                ' are Nothing are skipped.
                If Not frmPKMMain.frmAtt Is Nothing Then
                    frmPKMMain.frmAtt.flexGrid.AllowDrop = True
                    frmPKMMain.frmAtt.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                If Not frmPKMMain.frmDerivation Is Nothing Then
                    frmPKMMain.frmDerivation.flexGrid.AllowDrop = True
                    frmPKMMain.frmDerivation.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                If Not frmPKMMain.frmGlobal Is Nothing Then
                    frmPKMMain.frmGlobal.flexGrid.AllowDrop = True
                    frmPKMMain.frmGlobal.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                If Not frmPKMMain.frmLocal Is Nothing Then
                    frmPKMMain.frmLocal.flexGrid.AllowDrop = True
                    frmPKMMain.frmLocal.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                If Not frmPKMMain.frmRefFile Is Nothing Then
                    frmPKMMain.frmRefFile.flexGrid.AllowDrop = True
                    frmPKMMain.frmRefFile.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                If Not frmPKMMain.frmComments Is Nothing Then
                    frmPKMMain.frmComments.flexGrid.AllowDrop = True
                    frmPKMMain.frmComments.flexGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
                End If
                tMainForm.CurrentTree.AllowDrop = True
                tMainForm.DCtabDragFlag = True
                ' Only a floating console calls appWindowtopmostOn; a docked one skips it.
                If Not isDocked Then
                    appWindowtopmostOn()
                End If
                ' The page name goes in under the custom format KMDocViewerData and again as plain
                ' string data. DoDragDrop does not return until the drop ends.
                Dim phData As DataObject = New DataObject("KMDocViewerData", myPage.Name)
                phData.SetData(tMainForm.DCtabDragString)
                tbcConsole.DoDragDrop(phData, DragDropEffects.Move)
            End If
        End If
    End Sub

    Private Sub tbcConsole_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles tbcConsole.GiveFeedback
    End Sub

    Private Sub pnlHeader_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlHeader.SizeChanged
        ' Resizes the header label to the panel width less 54 pixels; sender is read late-bound.
        pnlGrid.ResizeLabel(lblHeader, sender.width - 54)
    End Sub

End Class

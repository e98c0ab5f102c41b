' A dialog that adds, deletes or renames a group in frmPKMMain.CurrentPKM, depending on how the
' title passed to the constructor begins. The constructor places the window from a stored "x,y"
' string and fills the list from GroupList. It then selects a starting item, which is copied into
' the text box. Enter in the text box or the list, or a click on Button2, checks for a duplicate
' name, asks for confirmation, calls addGroup, deleteGroup or renameGroup and then closes. Escape
' or Button1 clears selectedVar and closes. The shared isTextFocus flag decides whether a list
' selection may overwrite the text box.
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.ControlChars
Public Class FindGroups
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the list item last copied by LBFindVars_SelectedIndexChanged; cancelling through
    ''' Escape or Button1 sets it to an empty string.
    ''' </summary>
    Public selectedVar As String
    Public myX As Integer
    Public myY As Integer

    Private Mainform As frmPKMMain
    ''' <summary>
    ''' When True, list selection changes leave TextBox1 and selectedVar alone, so typed text is not
    ''' replaced; the Leave handlers and the constructor set it.
    ''' </summary>
    Private isTextFocus As Boolean 'for the finding window
    Private rectfLast As System.Drawing.RectangleF
    Private lastSelect As Boolean
    Private strLast As String

    ''' <summary>
    ''' Mode chosen once in the constructor from the title prefix; every Enter and Button2 handler
    ''' branches on it.
    ''' </summary>
    Private groupsDoWhat As groupsBoxType
    ''' <summary>
    ''' Mirror of TextBox1.Text kept by TextBox1_TextChanged; it stays Nothing until the box text
    ''' first changes, which the empty checks allow for.
    ''' </summary>
    Private textInTheBox As String

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal mForm As frmPKMMain, ByVal formTitle As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        GUIModules.SetFormIcon(Me)

        'Add any initialization after the InitializeComponent() call

        LoadFindGroupsControls()

        Mainform = mForm

        ' The position is stored as "x,y"; for "120,45", nx is 3, giving myX = 120 and myY = 45.
        ' With no comma the window opens at 0,0.
        Dim nx As Integer = frmPKMMain.userProp.frmFindVariables.IndexOf(",")
        myX = 0
        myY = 0
        If nx > -1 Then
            ' If the X part fails to convert, Y is never tried and both stay 0; if only Y fails, X
            ' keeps its parsed value.
            Try
                myX = CInt(frmPKMMain.userProp.frmFindVariables.Substring(0, nx))
                myY = CInt(frmPKMMain.userProp.frmFindVariables.Substring(nx + 1))
            Catch ex As Exception

            End Try
        End If

        Me.Location = New Point(myX, myY)

        LblHeader.Text = formTitle
        lastSelect = False

        ' Titles matching none of the three prefixes leave groupsDoWhat at its default enum value.
        If formTitle.StartsWith("Delete Selected Group") Then
            groupsDoWhat = groupsBoxType.DeleteCurrent
        ElseIf formTitle.StartsWith("Add New Group") Then

            groupsDoWhat = groupsBoxType.AddNew
        ElseIf formTitle.StartsWith("Rename Selected Group") Then
            groupsDoWhat = groupsBoxType.RenameCurrent
        End If

        LBFindVars.Items.Clear()
        Dim maxGroupNumber As Integer = 0
        Dim groupIndex As Integer = 0
        Dim newGroupName As String = "Group1"
        Dim i As Integer = 0
        ' One pass fills the list, finds the index of the current group (0 if it is absent) and
        ' tracks the highest number in names of the form GroupN.
        For Each txt As String In frmPKMMain.CurrentPKM.GroupList
            LBFindVars.Items.Add(txt)
            If txt.Equals(frmPKMMain.CurrentPKM.currentGroup) Then
                groupIndex = i
            End If
            i = i + 1
            If txt.StartsWith("Group") Then
                'Try to parse a standard name of the form Group9
                Try
                    ' "Group1", "Group3" and "Other" give 3; "Groupx" or a bare "Group" make CInt
                    ' throw, and that name is skipped.
                    maxGroupNumber = Math.Max(maxGroupNumber, CInt(txt.Substring(5)))
                Catch ex As Exception
                    'nothing
                End Try
            End If
        Next txt

        Select Case groupsDoWhat
            Case groupsBoxType.AddNew
                'find the next highest sequence that we can use
                If maxGroupNumber > 0 Then
                    ' With the example above the proposal is "Group4"; when no GroupN name exists
                    ' it stays "Group1".
                    newGroupName = "Group" & (maxGroupNumber + 1).ToString
                End If
                LBFindVars.Items.Add(newGroupName)
                ' isTextFocus is still False here, so SelectedIndexChanged copies the proposed
                ' name into TextBox1 and, through TextChanged, into textInTheBox; setting the flag
                ' only afterwards lets this first copy happen.
                LBFindVars.SelectedIndex = LBFindVars.Items.Count - 1
                TextBox1.Select()
                LBFindVars.Enabled = True
                isTextFocus = True

            Case groupsBoxType.DeleteCurrent
                LBFindVars.Enabled = True
                ' Selecting the current group before the flag changes likewise puts its name into
                ' the disabled text box and selectedVar.
                LBFindVars.SelectedIndex = groupIndex
                TextBox1.Enabled = False
                LBFindVars.Select()
                isTextFocus = False

            Case groupsBoxType.RenameCurrent
                LBFindVars.Enabled = True
                LBFindVars.SelectedIndex = groupIndex
                TextBox1.Select()
                ' From here on, list selection changes no longer overwrite the name the user
                ' edits.
                isTextFocus = True
        End Select


    End Sub

#End Region

#Region "private subs"

    ''' <summary>
    ''' Replaces each button caption with customized text, but only when the lookup returns a
    ''' non-empty string; otherwise the designer caption stays.
    ''' </summary>
    Private Sub LoadFindGroupsControls()
        Dim newString As String = ""
        'Button1.Text
        newString = TextCust.GetControlText("FindGroups.Button1.Text")
        If newString.Length > 0 Then
            Button1.Text = newString
        End If

        'Button2.Text
        newString = TextCust.GetControlText("FindGroups.Button2.Text")
        If newString.Length > 0 Then
            Button2.Text = newString
        End If

    End Sub

    ''' <summary>
    ''' Leaving the list re-arms the guard, so later selection changes do not disturb the text box.
    ''' </summary>
    Private Sub LBFindVars_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFindVars.Leave
        isTextFocus = True
    End Sub

    ''' <summary>
    ''' Leaving the text box, for example by clicking the list, lets the next list selection copy
    ''' into the box again.
    ''' </summary>
    Private Sub TextBox1_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        isTextFocus = False

    End Sub

    Private Sub LBFindVars_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBFindVars.SelectedIndexChanged
        ' Guard against overwriting typed text; see isTextFocus.
        If isTextFocus Then
            Exit Sub
        End If
        TextBox1.Text = CStr(LBFindVars.SelectedItem)
        selectedVar = CStr(LBFindVars.SelectedItem)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        textInTheBox = TextBox1.Text
    End Sub

    ''' <summary>
    ''' Escape (character 27) cancels. Enter (character 13) carries out the current mode. Any other
    ''' key just types into the box.
    ''' </summary>
    Private Sub TextBox1_CharEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim charEntered As Char = e.KeyChar
        ' Read before the key is examined, so a list with no selection fails here for every key.
        Dim selectedGroup As String = LBFindVars.SelectedItem.ToString
        Dim msg As MsgBoxResult
        If charEntered = Chr(Keys.Escape) Then 'Esc
            selectedVar = ""   '"null"
            Me.Close()
            Exit Sub
        End If
        If charEntered = vbCr Then 'Enter = 13
            'CHECK THAT THIS GROUP DOES NOT ALREADY EXIST..
            Select Case groupsDoWhat
                Case groupsBoxType.AddNew
                    ' An empty name skips the change, and execution falls through to Me.Close
                    ' below, so the dialog closes without adding anything.
                    If textInTheBox Is Nothing OrElse textInTheBox.Length = 0 Then
                        Exit Select 'be forgiving of an empty string
                    End If
                    For Each txt As String In frmPKMMain.CurrentPKM.GroupList
                        ' The comparison is exact and case-sensitive, so "group2" is not treated
                        ' as a duplicate of "Group2". On a match a message is shown and the dialog
                        ' stays open.
                        If txt.Equals(textInTheBox) Then
                            Mainform.frmTopOff()
                            Dim a As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1a")
                            Dim b As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1b")
                            Dim tle As String = TextCust.GetMessageText("MessageHeader")
                            msg = MsgBox(a & selectedGroup & b, , tle)
                            Mainform.frmTopOn()
                            Exit Sub
                        End If
                    Next txt
                    'add the group
                    frmPKMMain.CurrentPKM.addGroup(textInTheBox, selectedGroup)

                Case groupsBoxType.RenameCurrent
                    ' A rename to the group's own unchanged name matches itself in the loop below
                    ' and is reported as a duplicate.
                    If textInTheBox Is Nothing OrElse textInTheBox.Length = 0 Then
                        Exit Select 'be forgiving of an empty string
                    End If
                    For Each txt As String In frmPKMMain.CurrentPKM.GroupList
                        If txt.Equals(textInTheBox) Then
                            Mainform.frmTopOff()
                            Dim a2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1a")
                            Dim b2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.2")
                            Dim tle2 As String = TextCust.GetMessageText("MessageHeader")
                            msg = MsgBox(a2 & textInTheBox & b2, , tle2)
                            Mainform.frmTopOn()
                            Exit Sub
                        End If
                    Next txt
                    Mainform.frmTopOff()
                    Dim a3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3a")
                    Dim b3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3b")
                    Dim tle3 As String = TextCust.GetMessageText("MessageHeader")
                    msg = MsgBox(a3 & selectedGroup & b3 & textInTheBox & "?", MsgBoxStyle.YesNo, tle3)
                    Mainform.frmTopOn()
                    ' Answering No leaves the dialog open with its text intact.
                    If msg = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' After the rename, ReselectAll starts from the root entity's source node, and
                    ' each item in GlobalReferenceList is visited from index 1 through Length,
                    ' each getting the same new/old name pair.
                    frmPKMMain.CurrentPKM.renameGroup(textInTheBox, selectedGroup)
                    frmPKMMain.CurrentPKM.ReselectAll(frmPKMMain.CurrentPKM.RootEntity.pr_SourceNode, textInTheBox, selectedGroup)

                    For i As Integer = 1 To frmPKMMain.CurrentPKM.GlobalReferenceList.Length
                        frmPKMMain.CurrentPKM.GlobalReferenceList.Item(i).reselectGroup(textInTheBox, selectedGroup)
                    Next i
            End Select
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Enter on the list does the same work as the text box and Button2. In AddNew mode it hands
    ''' the key event straight to Button2_Click.
    ''' </summary>
    Private Sub LBFindVars_CharEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LBFindVars.KeyPress
        Dim charEntered As Char = e.KeyChar
        Dim msg As MsgBoxResult
        If charEntered = vbCr Then
            Dim selectedGroup As String = LBFindVars.SelectedItem.ToString
            Select Case groupsDoWhat
                Case groupsBoxType.AddNew
                    Button2_Click(sender, e)
                    Exit Sub
                Case groupsBoxType.DeleteCurrent
                    Mainform.frmTopOff()
                    Dim a As String = TextCust.GetMessageText("FindGroups_LBFindVars_CharEntered.1")
                    Dim tle As String = TextCust.GetMessageText("MessageHeader")

                    msg = MsgBox(a & selectedGroup & "?", MsgBoxStyle.YesNo, tle)
                    Mainform.frmTopOn()
                    If msg = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' deleteGroup does not touch LBFindVars, so the item count below still
                    ' includes the deleted group.
                    frmPKMMain.CurrentPKM.deleteGroup(selectedGroup)
                    ' Assigns the deleted name and then puts back the saved value, so currentGroup
                    ' ends as it was before these two assignments.
                    Dim currentGroupB As String = frmPKMMain.CurrentPKM.currentGroup
                    frmPKMMain.CurrentPKM.currentGroup = selectedGroup
                    frmPKMMain.CurrentPKM.currentGroup = currentGroupB
                    ' A count of 1 means the deleted group was the only one, so "Group1" is added
                    ' and made current.
                    If LBFindVars.Items.Count = 1 Then
                        frmPKMMain.CurrentPKM.addGroup("Group1", selectedGroup)
                        frmPKMMain.CurrentPKM.currentGroup = "Group1"
                    End If
                    ' PerformClick raises the main form's MMRefresh Click event.
                    Mainform.MMRefresh.PerformClick()

                Case groupsBoxType.RenameCurrent
                    ' Same rename sequence as in TextBox1_CharEntered: duplicate check, Yes/No
                    ' confirmation, renameGroup, ReselectAll, then each global reference.
                    If textInTheBox Is Nothing OrElse textInTheBox.Length = 0 Then
                        Exit Select 'be forgiving of an empty string
                    End If
                    For Each txt As String In frmPKMMain.CurrentPKM.GroupList
                        If txt.Equals(textInTheBox) Then
                            Mainform.frmTopOff()
                            Dim a2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1a")
                            Dim b2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.2")
                            Dim tle2 As String = TextCust.GetMessageText("MessageHeader")
                            msg = MsgBox(a2 & textInTheBox & b2, , tle2)
                            Mainform.frmTopOn()
                            Exit Sub
                        End If
                    Next txt
                    Mainform.frmTopOff()
                    Dim a3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3a")
                    Dim b3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3b")
                    Dim tle3 As String = TextCust.GetMessageText("MessageHeader")
                    msg = MsgBox(a3 & selectedGroup & b3 & textInTheBox & "?", MsgBoxStyle.YesNo, tle3)
                    Mainform.frmTopOn()
                    If msg = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    frmPKMMain.CurrentPKM.renameGroup(textInTheBox, selectedGroup)
                    frmPKMMain.CurrentPKM.ReselectAll(frmPKMMain.CurrentPKM.RootEntity.pr_SourceNode, textInTheBox, selectedGroup)

                    For i As Integer = 1 To frmPKMMain.CurrentPKM.GlobalReferenceList.Length
                        frmPKMMain.CurrentPKM.GlobalReferenceList.Item(i).reselectGroup(textInTheBox, selectedGroup)
                    Next i
            End Select
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' The button path for all three modes. Paths that end in Exit Sub (duplicate found, or No
    ''' answered) keep the dialog open; every other path reaches Me.Close.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim msg As MsgBoxResult
        Dim selectedGroup As String = LBFindVars.SelectedItem.ToString
        Select Case groupsDoWhat
            Case groupsBoxType.AddNew
                If textInTheBox Is Nothing OrElse textInTheBox.Length = 0 Then
                    Exit Select 'be forgiving of an empty string
                End If
                For Each txt As String In frmPKMMain.CurrentPKM.GroupList
                    If txt.Equals(textInTheBox) Then
                        Mainform.frmTopOff()
                        Dim a As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1a")
                        Dim b As String = TextCust.GetMessageText("FindGroups_Button2_Click.1")
                        Dim tle As String = TextCust.GetMessageText("MessageHeader")
                        ' The message is built around selectedGroup, the list item, which in
                        ' AddNew mode starts as the proposed GroupN name.
                        msg = MsgBox(a & selectedGroup & b, , tle)
                        Mainform.frmTopOn()
                        Exit Sub
                    End If
                Next txt
                'add the group
                frmPKMMain.CurrentPKM.addGroup(textInTheBox, selectedGroup)

            Case groupsBoxType.DeleteCurrent
                Mainform.frmTopOff()
                Dim a As String = TextCust.GetMessageText("FindGroups_LBFindVars_CharEntered.1")
                Dim tle As String = TextCust.GetMessageText("MessageHeader")

                msg = MsgBox(a & selectedGroup & "?", MsgBoxStyle.YesNo, tle)
                Mainform.frmTopOn()
                If msg = MsgBoxResult.No Then
                    Exit Sub
                End If
                frmPKMMain.CurrentPKM.deleteGroup(selectedGroup)
                Dim currentGroupB As String = frmPKMMain.CurrentPKM.currentGroup
                frmPKMMain.CurrentPKM.currentGroup = selectedGroup
                frmPKMMain.CurrentPKM.currentGroup = currentGroupB
                ' As in the list handler, a count of 1 means the only group was deleted and a
                ' "Group1" replacement is created.
                If LBFindVars.Items.Count = 1 Then
                    frmPKMMain.CurrentPKM.addGroup("Group1", selectedGroup)
                    frmPKMMain.CurrentPKM.currentGroup = "Group1"
                End If
                Mainform.MMRefresh.PerformClick()

            Case groupsBoxType.RenameCurrent
                If textInTheBox Is Nothing OrElse textInTheBox.Length = 0 Then
                    Exit Select 'be forgiving of an empty string
                End If
                For Each txt As String In frmPKMMain.CurrentPKM.GroupList
                    If txt.Equals(textInTheBox) Then
                        Mainform.frmTopOff()
                        Dim a2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.1a")
                        Dim b2 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.2")
                        Dim tle2 As String = TextCust.GetMessageText("MessageHeader")
                        msg = MsgBox(a2 & textInTheBox & b2, , tle2)
                        Mainform.frmTopOn()
                        Exit Sub
                    End If
                Next txt
                Mainform.frmTopOff()
                Dim a3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3a")
                Dim b3 As String = TextCust.GetMessageText("FindGroups_TextBox1_CharEntered.3b")
                Dim tle3 As String = TextCust.GetMessageText("MessageHeader")
                msg = MsgBox(a3 & selectedGroup & b3 & textInTheBox & "?", MsgBoxStyle.YesNo, tle3)
                Mainform.frmTopOn()
                If msg = MsgBoxResult.No Then
                    Exit Sub
                End If
                frmPKMMain.CurrentPKM.renameGroup(textInTheBox, selectedGroup)
                frmPKMMain.CurrentPKM.ReselectAll(frmPKMMain.CurrentPKM.RootEntity.pr_SourceNode, textInTheBox, selectedGroup)

                For i As Integer = 1 To frmPKMMain.CurrentPKM.GlobalReferenceList.Length
                    ' The loop runs from 1 through Length, the same range as the other rename
                    ' loops.
                    frmPKMMain.CurrentPKM.GlobalReferenceList(i).reselectGroup(textInTheBox, selectedGroup)
                Next i
        End Select
        Me.Close()


    End Sub

    ''' <summary>
    ''' Cancel: nothing in the model is changed, and selectedVar is cleared before closing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'sets to cancel
        selectedVar = "" '"null"
        Me.Close()

    End Sub
#End Region

End Class

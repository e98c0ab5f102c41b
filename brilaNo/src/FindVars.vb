' Presents a pick-list dialog from which the user chooses one of these: an alert name, an
' application that has a file association for a bundled template, a local name (attribute names
' plus local references), or a global reference. The constructor restores the saved position,
' gathers the names from the current PKM, entity and attribute into collections, and fills the
' list for the requested mode. CheckBox1 switches between the local and global lists through
' CheckBox1_CheckedChanged. The text box and list box follow each other: typing selects the first
' prefix match, and picking an item copies it into the box; the isTextFocus and isSelectedIndex
' flags stop the two handlers from feeding back into each other. The chosen text is left in the
' public selectedVar when the form closes, and closes that do not set closeFlag leave it empty.
#Region " Imports "

Imports System.runtime.InteropServices
Imports ElbeVik

#End Region


Public Class FindVars

    ''' <summary>
    ''' True while the local list (attributes plus local names) is shown; toggleLocalVariable reads
    ''' it to decide which way to flip CheckBox1.
    ''' </summary>
    Public isLocal As Boolean
    ''' <summary>
    ''' isAlert and isApplications are set only by the constructor and make CheckBox1_CheckedChanged
    ''' return at once, so those lists are never replaced by a variable list.
    ''' </summary>
    Public isAlert As Boolean
    Public isApplications As Boolean
    Public isnewname As Boolean
    ''' <summary>
    ''' Result of the dialog: the text box, the selected item or an empty string, depending on how
    ''' the form was closed.
    ''' </summary>
    Public selectedVar As String
    ''' <summary>
    ''' Restored from userProp.frmFindVariables in the form "x,y"; both stay 0 when there is no
    ''' comma, and a value that fails to parse keeps 0.
    ''' </summary>
    Public myX As Integer
    Public myY As Integer
    ''' <summary>
    ''' Set by every accepting close path and by Button1; when it is still False at closing,
    ''' selectedVar is cleared.
    ''' </summary>
    Private closeFlag As Boolean


    Private Mainform As frmPKMMain

    ''' <summary>
    ''' While True, SelectedIndexChanged does not copy the list item into the text box, so
    ''' selections made by prefix search while typing do not overwrite what is being typed; it
    ''' becomes False only when the text box loses focus.
    ''' </summary>
    Private isTextFocus As Boolean

    ''' <summary>
    ''' These four remember the last row painted as selected, so DrawItem can repaint it in its
    ''' normal colour before highlighting the new row.
    ''' </summary>
    Private rectfLast As RectangleF
    Private lastSelect As Boolean
    Private strLast As String
    Private hsSave As HighlightLineStyle

    ''' <summary>
    ''' One HighlightLineStyle per list item, in list order, rebuilt together with the list each
    ''' time.
    ''' </summary>
    Private highlights As Collection

    ''' <summary>
    ''' Filled once in the constructor; the lists are rebuilt from these without re-reading the PKM.
    ''' </summary>
    Private KMAttrNames As Collection
    Private KMGlobalVarNames As Collection
    Private KMLocalVarNames As Collection
    Private KMAlertNames As Collection
    ''' <summary>
    ''' Last text seen by TextChanged; Button2 returns it as the result.
    ''' </summary>
    Private textInTheBox As String

    ''' <summary>
    ''' Raised by SelectedIndexChanged just before it writes the text box, so the resulting
    ''' TextChanged skips the prefix search exactly once.
    ''' </summary>
    Private isSelectedIndex As Boolean
    ''' <summary>
    ''' The name given to the constructor; the local list and the alert and application lists put it
    ''' back into the text box after rebuilding.
    ''' </summary>
    Private passedName As String

    ''' <summary>
    ''' FindExecutable writes the path of the associated program into the caller-supplied lpResult
    ''' buffer.
    ''' </summary>
    Private Declare Ansi Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long
#Region " Additions "
    ''' <summary>
    ''' Defers the "templates not installed" message until after construction, since the constructor
    ''' cannot show it and close the form itself.
    ''' </summary>
    Friend WithEvents tmrMessagePopup As System.Windows.Forms.Timer
#End Region
#Region " Windows Form Designer generated code "

    Public Sub New(ByVal mForm As frmPKMMain, ByVal vname As String, ByVal parLocal As Boolean, ByVal parAlert As Boolean, ByVal parApps As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetFormIcon(Me)

        tmrMessagePopup = New System.Windows.Forms.Timer

        Mainform = mForm

        ' Example: "120,45" gives vrepos 3, myX 120 and myY 45; if the Y part fails, myX keeps 120
        ' and myY stays 0.
        Dim vrepos As Integer = frmPKMMain.userProp.frmFindVariables.IndexOf(",")

        myX = 0
        myY = 0

        If vrepos > -1 Then
            Try
                myX = CInt(frmPKMMain.userProp.frmFindVariables.Substring(0, vrepos))
                myY = CInt(frmPKMMain.userProp.frmFindVariables.Substring(vrepos + 1))
            Catch ex As Exception
            End Try
        End If

        Me.Location = New Point(myX, myY)

        lastSelect = False

        KMAttrNames = New Collection
        KMGlobalVarNames = New Collection
        KMLocalVarNames = New Collection
        KMAlertNames = New Collection

        Dim ctr As Integer = 0
        For Each KMA As KMAlert In frmPKMMain.CurrentPKM.UserAlertList
            ctr += 1
            KMAlertNames.Add(KMA.Name)
        Next

        ctr = 0
        ' Attribute names are gathered only when a tree node is selected; an unnamed attribute
        ' becomes "undefined A" plus its 1-based position, e.g. the third one gives "undefined
        ' A3".
        If (Not Mainform.CurrentTree Is Nothing) AndAlso (Not Mainform.CurrentTree.SelectedNode Is Nothing) Then
            For Each kmEA As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                ctr += 1
                If kmEA.Name <> "" Then
                    KMAttrNames.Add(kmEA.Name)
                Else
                    KMAttrNames.Add("undefined A" & ctr)
                End If
            Next kmEA
        End If


        ctr = 0
        ' Each reference is wrapped in a KMGlobalVar; when that wrapper's name is non-empty the
        ' reference's own name is listed, otherwise "undefined G" plus its position.
        For Each kmr As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            ctr += 1
            Dim kmgv As New KMGlobalVar(kmr, Mainform)

            If kmgv.name <> "" Then
                KMGlobalVarNames.Add(kmr.name)
            Else
                KMGlobalVarNames.Add("undefined G" & ctr)
            End If
        Next

        ' With no current attribute there are no local names, and the attribute names are dropped
        ' as well, so the local list falls back to the single blank placeholder.
        If Not frmPKMMain.CurrentAttribute Is Nothing Then
            ctr = 0
            For Each kmr As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                ctr += 1
                Dim kmLocalVar As New KMLocalVar(kmr, Mainform)

                If kmLocalVar.name <> "" Then
                    KMLocalVarNames.Add(kmr.name)
                Else
                    KMLocalVarNames.Add("undefined L" & ctr)
                End If
            Next kmr
        Else
            KMAttrNames = New Collection
        End If

        isAlert = False
        isApplications = False

        'the form opens either for local or global variable; 
        'based on what is selected when the function is called; 
        'CheckBox1.Checked = not global
        If parAlert = True Then
            isAlert = True
            ' The alert list has no local/global choice, so the switch is hidden.
            CheckBox1.Visible = False

            Me.LblHeader.Text = "Select Alert"
            highlights = New Collection
            Me.LBFindVars.Items.Clear()
            For Each sname As String In KMAlertNames
                Me.LBFindVars.Items.Add(sname)
                highlights.Add(HighlightLineStyle.AlertLine)
            Next

            ' An empty list gets one blank item with a matching style, so SelectedIndex = 0 and
            ' Items(0) below stay valid.
            If Me.LBFindVars.Items.Count = 0 Then
                Me.LBFindVars.Items.Add(" ")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If

            Me.LBFindVars.SelectedIndex = 0
            Me.TextBox1.Text = Me.LBFindVars.Items.Item(0).ToString
            If passedName <> "" Then
                Me.TextBox1.Text = passedName
            End If
            Me.TextBox1.Select()
            isTextFocus = True

        ElseIf parApps = True Then
            isApplications = True
            CheckBox1.Visible = False

            Me.LblHeader.Text = "Select Application"
            highlights = New Collection
            Me.LBFindVars.Items.Clear()

            ' Each template is offered only when checkApplication reports an associated program
            ' for it; the list order follows the order of these checks.
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\Start.htm") Then
                Me.LBFindVars.Items.Add("Browser")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New Document.doc") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Word")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New Book.xls") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Excel")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New Presentation.ppt") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Power Point")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\Db.mdb") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Access")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New Project.mpp") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Project")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New Drawing.vsd") Then
                Me.LBFindVars.Items.Add("MS" + Chr(153) + "  Visio")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New document.txt") Then
                Me.LBFindVars.Items.Add("Notepad")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\Drawing.dwg") Then
                Me.LBFindVars.Items.Add("AutoCAD" + Chr(153))
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New OpenOffice Document.sxw") Then
                Me.LBFindVars.Items.Add("OpenOffice Document")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New OpenOffice Spreadsheet.sxc") Then
                Me.LBFindVars.Items.Add("OpenOffice Spreadsheet")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New OpenOffice Presentation.sxi") Then
                Me.LBFindVars.Items.Add("OpenOffice Presentation")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If
            If checkApplication(AppDomain.CurrentDomain.BaseDirectory + "Document Templates\New OpenOffice Drawing.sxd") Then
                Me.LBFindVars.Items.Add("OpenOffice Drawing")
                highlights.Add(HighlightLineStyle.AlertLine)
            End If

            ' With nothing found, the timer shows the message after 100 ms and closes the form;
            ' Exit Sub skips the selection code below, which needs an item 0.
            If Me.LBFindVars.Items.Count = 0 Then
                Me.tmrMessagePopup.Enabled = True
                Me.tmrMessagePopup.Interval = 100
                Exit Sub
            End If

            Me.LBFindVars.SelectedIndex = 0
            Me.TextBox1.Text = Me.LBFindVars.Items.Item(0).ToString
            If passedName <> "" Then
                Me.TextBox1.Text = passedName
            End If
            Me.TextBox1.Select()
            isTextFocus = True

        ElseIf parLocal = True Then
            ' Checking the box fires CheckedChanged, which builds the local list.
            Me.CheckBox1.Checked = True
        Else
            ' Setting True first makes the False assignment a real change, so CheckedChanged fires
            ' and the global list is built whatever the box's initial state was.
            Me.CheckBox1.Checked = True
            Me.CheckBox1.Checked = False
        End If

        ' Runs for every mode that reaches here; a non-empty vname then replaces the text chosen
        ' by the list.
        Me.LBFindVars.SelectedIndex = 0
        If vname <> "" Then Me.TextBox1.Text = vname

        passedName = vname
        TextBox1.Select()
        isTextFocus = True

    End Sub
    Private Sub tmrMessagePopup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMessagePopup.Tick
        ' Stopped first so that further ticks cannot arrive while the message box runs its own
        ' message loop.
        tmrMessagePopup.Stop()
        Dim sheadermessage As String
        sheadermessage = GetMessageText("MessageHeader")
        Dim userResponse As MsgBoxResult = MsgBox("Document Templates folder is not installed", MsgBoxStyle.Exclamation, sheadermessage)
        Me.Close()

    End Sub
    Private Function checkApplication(ByVal fileName As String) As Boolean


        ' 255-character buffer for FindExecutable to write into; dirSpec is passed unset.
        Dim appExecStr As String = Space(255)
        Dim dirSpec As String
        Dim reslt As Long = FindExecutable(fileName, dirSpec, appExecStr)

        'Troubleshooting problem with internationalized version
        Dim theCharArray() As Char
        theCharArray = appExecStr.ToCharArray

        Trace.WriteLine("appExecStr(0): " & theCharArray(0))

        ' The return code is not examined; the result is False only when the buffer starts with a
        ' NUL character after the call.
        If theCharArray(0) = Chr(0) Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    Private Sub LBFindVars_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFindVars.Leave
        ' Once the list loses focus, its selection changes stop writing into the text box again
        ' until the text box itself is left.
        isTextFocus = True
    End Sub

    Private Sub TextBox1_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        isTextFocus = False
    End Sub

    Private Sub LBFindVars_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFindVars.SelectedIndexChanged
        'DO NOT close when an item is selected in the list box;
        'must double click or press enter!
        If isTextFocus Then Exit Sub
        ' The next assignment raises TextChanged; this flag makes it skip the prefix search so the
        ' selection is not recomputed.
        isSelectedIndex = True
        Me.TextBox1.Text = Me.LBFindVars.SelectedItem
        selectedVar = LBFindVars.SelectedItem
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        Dim selStart As Integer
        textInTheBox = Me.TextBox1.Text
        If isSelectedIndex Then
            isSelectedIndex = False
            Exit Sub
        End If
        ' Case-insensitive prefix match choosing the first item in list order; empty text matches
        ' item 0. Setting SelectedIndex raises SelectedIndexChanged, which returns at once while
        ' isTextFocus is True.
        For i As Integer = 0 To Me.LBFindVars.Items.Count - 1
            If Me.LBFindVars.Items(i).ToUpper.StartsWith(Me.TextBox1.Text.ToUpper) Then
                Me.LBFindVars.SelectedIndex = i
                Exit For
            End If
        Next

        selStart = Me.TextBox1.SelectionStart
        ' "{" and "}" are shortcut keys handled in KeyPress but still reach the text; they are
        ' stripped here and the caret is moved back one, e.g. "ab{" with the caret at 3 becomes
        ' "ab" with the caret at 2.
        If Me.TextBox1.Text.IndexOf("{") > -1 Or _
           Me.TextBox1.Text.IndexOf("}") > -1 Then
            Me.TextBox1.Text = Me.TextBox1.Text.Replace("{", "")
            Me.TextBox1.Text = Me.TextBox1.Text.Replace("}", "")
            Me.TextBox1.SelectionStart = selStart - 1
        End If
    End Sub

    Private Sub TextBox1_CharEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyChar As Char = e.KeyChar

        ' Escape cancels with an empty result; closeFlag stays False, so Closing clears
        ' selectedVar as well.
        If keyChar = Chr(27) Then
            e.Handled = True
            selectedVar = ""
            Me.Close()
        ElseIf keyChar = Chr(13) Then
            e.Handled = True
            selectedVar = TextBox1.Text
            closeFlag = True
            Me.Close()
        ElseIf keyChar = "{" Then
            ' The brace itself is still inserted afterwards and removed by TextChanged.
            toggleLocalVariable()
        ElseIf keyChar = "}" Then
            ' Completes the text to the selected item and puts the caret at the end, so the brace
            ' that follows is stripped from the end.
            Me.TextBox1.Text = Me.LBFindVars.SelectedItem.ToString
            Me.TextBox1.SelectionStart = Me.TextBox1.Text.Length
        End If
    End Sub
    Private Sub LBFindVars_CharEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LBFindVars.KeyPress
        Dim keyChar As Char = e.KeyChar
        If keyChar = Chr(13) Then
            ' Enter in the list accepts the selected item, not the text box contents.
            selectedVar = LBFindVars.SelectedItem
            closeFlag = True
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        closeFlag = True
        ' Button2 accepts the last text box contents; Button1 below accepts nothing.
        selectedVar = textInTheBox
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        closeFlag = True
        selectedVar = ""
        Me.Close()

    End Sub

    Private Sub LBFindVars_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles LBFindVars.DrawItem

        'Purpose:  For the FindVars listbox, painting the background for the text.
        Dim g As Graphics = e.Graphics
        Dim idx As Integer
        Dim ranges As CharacterRange()
        Dim stng As String
        Dim rg(1) As Region
        Dim rectf As RectangleF
        Dim rectfBounds As RectangleF
        Dim hs As HighlightLineStyle

        idx = e.Index
        ' Reads the colour for this row from highlights; see the existing note below on keeping
        ' the two in step.
        stng = New String(LBFindVars.Items.Item(idx).ToString)

        ' highlights is a 1-based VB Collection, so list index 0 maps to item 1. Every rebuild
        ' must add exactly one style per list item, in the same order, or the lookup goes out of
        ' range. Once the dialog shows, adding an item repaints the list at once, so each style is
        ' added before its item.
        hs = CType(highlights.Item(idx + 1), HighlightLineStyle)

        Dim strformat As New StringFormat
        ' The text is measured so the coloured band fits the text's own height; rectf2 then spans
        ' the full row width, 2 pixels further left, 1 pixel higher and 2 pixels taller.
        ranges = New CharacterRange() {New CharacterRange(0, stng.Length)}
        strformat.SetMeasurableCharacterRanges(ranges)

        rectf = New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        rg = g.MeasureCharacterRanges(stng, LBFindVars.Font, rectf, strformat)

        rectfBounds = rg(0).GetBounds(g)

        Dim rectf2 As RectangleF
        rectf2 = rectfBounds
        rectf2.Width = rectf.Width
        rectf2.X = rectf2.X - 2.0F
        rectf2.Y = rectf2.Y - 1.0F
        rectf2.Height = rectf2.Height + 2.0F

        Select Case hs
            Case HighlightLineStyle.LocalVarLine
                g.FillRectangle(Brushes.Yellow, rectf2)
                g.DrawString(stng, LBFindVars.Font, Brushes.Black, rectf2)
            Case HighlightLineStyle.GlobalVarLine
                g.FillRectangle(Brushes.LightBlue, rectf2)
                g.DrawString(stng, LBFindVars.Font, Brushes.Black, rectf2)
            Case HighlightLineStyle.AttributeLine
                g.FillRectangle(Brushes.LightGray, rectf2)
                g.DrawString(stng, LBFindVars.Font, Brushes.Black, rectf2)
            Case HighlightLineStyle.AlertLine
                g.FillRectangle(Brushes.LightGreen, rectf2)
                g.DrawString(stng, LBFindVars.Font, Brushes.Black, rectf2)
        End Select

        ' For the selected row, the previously selected row is first repainted in its own style
        ' from the saved values, and then this row is drawn in the system highlight colour, only
        ' the text width plus 10 pixels wide.
        If idx = Me.LBFindVars.SelectedIndex Then
            'deselect  the last selected item
            If lastSelect Then
                Select Case hsSave
                    Case HighlightLineStyle.LocalVarLine
                        g.FillRectangle(Brushes.Yellow, rectfLast)
                        g.DrawString(strLast, LBFindVars.Font, Brushes.Black, rectfLast)
                    Case HighlightLineStyle.GlobalVarLine
                        g.FillRectangle(Brushes.LightBlue, rectfLast)
                        g.DrawString(strLast, LBFindVars.Font, Brushes.Black, rectfLast)
                    Case HighlightLineStyle.AttributeLine
                        g.FillRectangle(Brushes.LightGray, rectfLast)
                        g.DrawString(strLast, LBFindVars.Font, Brushes.Black, rectfLast)
                    Case HighlightLineStyle.AlertLine
                        g.FillRectangle(Brushes.LightGreen, rectfLast)
                        g.DrawString(strLast, LBFindVars.Font, Brushes.Black, rectfLast)
                End Select
            End If
            Dim rectf3 As New RectangleF
            rectf3.Height = rectf2.Height
            rectf3.Y = rectf2.Y
            rectf3.X = rectf2.X
            rectf3.Width = rectfBounds.Width + 10
            g.FillRectangle(New SolidBrush(SystemColors.Highlight), rectf3)
            g.DrawString(stng, LBFindVars.Font, Brushes.White, rectf3)

            'save this value for next time.
            rectfLast = rectf2
            strLast = stng
            hsSave = hs
            lastSelect = True
        End If

    End Sub

    Private Sub LBFindVars_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFindVars.DoubleClick
        selectedVar = LBFindVars.SelectedItem
        closeFlag = True
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' In alert and application modes the checkbox is hidden and its changes must not replace
        ' the list.
        If isAlert Or isApplications Then Exit Sub
        'the form is not opened for alert or application;  it's for variable
        Dim keyWord As String
        Dim globVar As String
        ' Cleared so DrawItem does not repaint a remembered row from the list about to be
        ' discarded.
        lastSelect = False

        ' Attribute names are listed before local names, so indexes into highlights follow the
        ' same order.
        If Me.CheckBox1.Checked = True Then 'case for local use only:  attributes and local variables
            'form not intended to be opened in attribute focus, so the else statement
            'should never happen.  However, it is included to handle the situation 
            'when the function is called from the regular toolbar when
            'attribute not selected.
            isLocal = True

            Me.LblHeader.Text = "Select Local Variable"
            highlights = New Collection
            Me.LBFindVars.Items.Clear()
            For Each keyWord In KMAttrNames
                highlights.Add(HighlightLineStyle.AttributeLine)
                Me.LBFindVars.Items.Add(keyWord)
            Next
            For Each keyWord In KMLocalVarNames
                highlights.Add(HighlightLineStyle.LocalVarLine)
                Me.LBFindVars.Items.Add(keyWord)
            Next
            If Me.LBFindVars.Items.Count = 0 Then
                highlights.Add(HighlightLineStyle.LocalVarLine)
                Me.LBFindVars.Items.Add(" ")
            End If
            Me.LBFindVars.SelectedIndex = 0
            Me.TextBox1.Text = Me.LBFindVars.Items.Item(0).ToString
            If passedName <> "" Then
                Me.TextBox1.Text = passedName
            End If
            Me.TextBox1.Select()
            isTextFocus = True

        Else
            ' Unlike the local branch, the global list does not restore passedName; the text box
            ' shows the first global name.
            isLocal = False
            'Case of global variables only
            Me.LblHeader.Text = "Select Global Variable"
            highlights = New Collection
            Me.LBFindVars.Items.Clear()
            For Each globVar In KMGlobalVarNames
                highlights.Add(HighlightLineStyle.GlobalVarLine)
                Me.LBFindVars.Items.Add(globVar)
            Next
            If Me.LBFindVars.Items.Count = 0 Then
                highlights.Add(HighlightLineStyle.GlobalVarLine)
                Me.LBFindVars.Items.Add(" ")
            End If
            Me.LBFindVars.SelectedIndex = 0
            Me.TextBox1.Text = Me.LBFindVars.Items.Item(0).ToString
            Me.TextBox1.Select()
            isTextFocus = True

        End If
    End Sub
    ''' <summary>
    ''' Flipping the checkbox rebuilds the list through CheckedChanged, which also updates isLocal.
    ''' </summary>
    Private Sub toggleLocalVariable()
        If isLocal = True Then
            Me.CheckBox1.Checked = False
        Else
            Me.CheckBox1.Checked = True
        End If
    End Sub

    Private Sub findVars_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'the form is opened twice when the X is clicked on the form.
        'The first time, set the selected var text to be "",
        'but Then after 200 milliseconds, the form Is opened again with the last
        'selected variable
        If closeFlag = False Then
            ' Covers every close that did not set closeFlag, including Escape in the text box.
            selectedVar = ""
        End If

    End Sub
End Class

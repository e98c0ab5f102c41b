''' <summary>
''' Lets the user view every customizable message and control text of the application and edit its
''' alternative text. The form works in a tab per module, each tab holding one messages grid and one
''' controls grid. The constructor sets this form's own captions from TextCust. It then fills every
''' grid from TextCust.CkMsg and TextCust.ControlList, choosing entries by key prefix. Each grid row
''' holds the text in column 1, the editable alternative text in column 2, notes in column 3 and the
''' entry key in column 4. Apply writes column 2 back to the TextCust entry named in column 4,
''' saves, and refreshes whichever application forms are open. Clear blanks column 2 in every grid
''' and then runs Apply.
''' </summary>
Public Class frmEditModuleText
    Inherits System.Windows.Forms.Form

    Dim currentVersionNo As Integer
#Region "  frmEditModuleText  "
    ''' <summary>
    ''' The order matters: controls exist only after InitializeComponent, and the grids must be
    ''' filled before Show raises Load, because the Load handler sorts them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Captions and grid column headings are set before the grids are filled. Any key that has
        ' no customized text keeps the designer's text.
        LoadfrmEditModulesControls()

        'Add any initialization after the InitializeComponent() call
        GUIModules.SetFormIcon(Me)
        ' Both loaders read the shared TextCust collections. Messages and controls are filled
        ' independently, so a failure in one does not skip the other.
        LoadMessageLists()
        LoadControlLists()

        bClearButton = False
        ' FindGroupsTab is always removed, and VarDefTab is also removed for brilaNo and
        ' evmeTra. Their grids are still filled and still written back by Apply. The tab indexes
        ' in ModuleTabControl_Click depend on which pages are removed here.
        ModuleTabControl.TabPages.Remove(FindGroupsTab)
        If frmPKMMain.AppType = ApplicationType.brilaNo Or frmPKMMain.AppType = ApplicationType.evmeTra Then
            ModuleTabControl.TabPages.Remove(VarDefTab)
        End If
        ' The form shows itself, so creating it is enough to display it. The Load handler runs
        ' during this call, after the grids were filled above.
        Me.Show()
    End Sub

    ''' <summary>
    ''' Called from the constructor and again after each Apply. On the second call it picks up any
    ''' alternative text just saved for this form's own keys. An empty lookup result leaves the
    ''' current caption unchanged rather than blanking it.
    ''' </summary>
    Private Sub LoadfrmEditModulesControls()
        Dim strCont As String

        strCont = TextCust.GetControlText("frmEditModuleText.MainModuleTab.Text")
        If strCont.Length > 0 Then
            MainModuleTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.ControlsTab.Text")
        If strCont.Length > 0 Then
            ControlsTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.MessagesTab.Text")
        If strCont.Length > 0 Then
            MessagesTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.FileViewerTab.Text")
        If strCont.Length > 0 Then
            FileViewerTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage1.Text")
        If strCont.Length > 0 Then
            TabPage1.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage2.Text")
        If strCont.Length > 0 Then
            TabPage2.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.FindGroupsTab.Text")
        If strCont.Length > 0 Then
            FindGroupsTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage3.Text")
        If strCont.Length > 0 Then
            TabPage3.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage4.Text")
        If strCont.Length > 0 Then
            TabPage4.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.AboutKMTab.Text")
        If strCont.Length > 0 Then
            AboutKMTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage5.Text")
        If strCont.Length > 0 Then
            TabPage5.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage6.Text")
        If strCont.Length > 0 Then
            TabPage6.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.SearchTab.Text")
        If strCont.Length > 0 Then
            SearchTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage7.Text")
        If strCont.Length > 0 Then
            TabPage7.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage8.Text")
        If strCont.Length > 0 Then
            TabPage8.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.ReportOptsTab.Text")
        If strCont.Length > 0 Then
            ReportOptsTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage9.Text")
        If strCont.Length > 0 Then
            TabPage9.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage10.Text")
        If strCont.Length > 0 Then
            TabPage10.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.VarDefTab.Text")
        If strCont.Length > 0 Then
            VarDefTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage11.Text")
        If strCont.Length > 0 Then
            TabPage11.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage12.Text")
        If strCont.Length > 0 Then
            TabPage12.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.pnlGridTab.Text")
        If strCont.Length > 0 Then
            pnlGridTab.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage13.Text")
        If strCont.Length > 0 Then
            TabPage13.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage14.Text")
        If strCont.Length > 0 Then
            TabPage14.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.CustomizeText.Text")
        If strCont.Length > 0 Then
            CustomizeText.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage15.Text")
        If strCont.Length > 0 Then
            TabPage15.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.TabPage16.Text")
        If strCont.Length > 0 Then
            TabPage16.Text = strCont
        End If
        ' One text per column number is copied to every grid listed here, so those tabs share
        ' their headings. Controls grids and messages grids have separate keys for columns 1 to 3.
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol1Cap.Controls.Text")
        If strCont.Length > 0 Then
            MM_ControlsFlexGrid.Cols(1).Caption = strCont
            AKM_ControlsFlexGrid.Cols(1).Caption = strCont
            CT_ControlsFlexGrid.Cols(1).Caption = strCont
            FG_ControlsFlexGrid.Cols(1).Caption = strCont
            FV_ControlsFlexGrid.Cols(1).Caption = strCont
            MM_ControlsFlexGrid.Cols(1).Caption = strCont
            PG_ControlsFlexGrid.Cols(1).Caption = strCont
            R_ControlsFlexGrid.Cols(1).Caption = strCont
            S_ControlsFlexGrid.Cols(1).Caption = strCont
            VD_ControlsFlexGrid.Cols(1).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol2Cap.Controls.Text")
        If strCont.Length > 0 Then
            MM_ControlsFlexGrid.Cols(2).Caption = strCont
            AKM_ControlsFlexGrid.Cols(2).Caption = strCont
            CT_ControlsFlexGrid.Cols(2).Caption = strCont
            FG_ControlsFlexGrid.Cols(2).Caption = strCont
            FV_ControlsFlexGrid.Cols(2).Caption = strCont
            MM_ControlsFlexGrid.Cols(2).Caption = strCont
            PG_ControlsFlexGrid.Cols(2).Caption = strCont
            R_ControlsFlexGrid.Cols(2).Caption = strCont
            S_ControlsFlexGrid.Cols(2).Caption = strCont
            VD_ControlsFlexGrid.Cols(2).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol3Cap.Controls.Text")
        If strCont.Length > 0 Then
            MM_ControlsFlexGrid.Cols(3).Caption = strCont
            AKM_ControlsFlexGrid.Cols(3).Caption = strCont
            CT_ControlsFlexGrid.Cols(3).Caption = strCont
            FG_ControlsFlexGrid.Cols(3).Caption = strCont
            FV_ControlsFlexGrid.Cols(3).Caption = strCont
            MM_ControlsFlexGrid.Cols(3).Caption = strCont
            PG_ControlsFlexGrid.Cols(3).Caption = strCont
            R_ControlsFlexGrid.Cols(3).Caption = strCont
            S_ControlsFlexGrid.Cols(3).Caption = strCont
            VD_ControlsFlexGrid.Cols(3).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol1Cap.Messages.Text")
        If strCont.Length > 0 Then
            MM_MessagesflexGrid.Cols(1).Caption = strCont
            AKM_MessagesFlexGrid.Cols(1).Caption = strCont
            CT_MessagesFlexGrid.Cols(1).Caption = strCont
            FG_MessagesFlexGrid.Cols(1).Caption = strCont
            FV_MessagesFlexGrid.Cols(1).Caption = strCont
            MM_MessagesflexGrid.Cols(1).Caption = strCont
            PG_MessagesFlexGrid.Cols(1).Caption = strCont
            R_MessagesFlexGrid.Cols(1).Caption = strCont
            S_MessagesFlexGrid.Cols(1).Caption = strCont
            VD_MessagesFlexGrid.Cols(1).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol2Cap.Messages.Text")
        If strCont.Length > 0 Then
            MM_MessagesflexGrid.Cols(2).Caption = strCont
            AKM_MessagesFlexGrid.Cols(2).Caption = strCont
            CT_MessagesFlexGrid.Cols(2).Caption = strCont
            FG_MessagesFlexGrid.Cols(2).Caption = strCont
            FV_MessagesFlexGrid.Cols(2).Caption = strCont
            MM_MessagesflexGrid.Cols(2).Caption = strCont
            PG_MessagesFlexGrid.Cols(2).Caption = strCont
            R_MessagesFlexGrid.Cols(2).Caption = strCont
            S_MessagesFlexGrid.Cols(2).Caption = strCont
            VD_MessagesFlexGrid.Cols(2).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.fgCol3Cap.Messages.Text")
        If strCont.Length > 0 Then
            MM_MessagesflexGrid.Cols(3).Caption = strCont
            AKM_MessagesFlexGrid.Cols(3).Caption = strCont
            CT_MessagesFlexGrid.Cols(3).Caption = strCont
            FG_MessagesFlexGrid.Cols(3).Caption = strCont
            FV_MessagesFlexGrid.Cols(3).Caption = strCont
            MM_MessagesflexGrid.Cols(3).Caption = strCont
            PG_MessagesFlexGrid.Cols(3).Caption = strCont
            R_MessagesFlexGrid.Cols(3).Caption = strCont
            S_MessagesFlexGrid.Cols(3).Caption = strCont
            VD_MessagesFlexGrid.Cols(3).Caption = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.ApplyButton.Text")
        If strCont.Length > 0 Then
            ApplyButton.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.ClearButton.Text")
        If strCont.Length > 0 Then
            ClearButton.Text = strCont
        End If
        strCont = TextCust.GetControlText("frmEditModuleText.CloseButton.Text")
        If strCont.Length > 0 Then
            CloseButton.Text = strCont
        End If
        ' The window title uses the bare form-name key rather than a control key.
        strCont = TextCust.GetControlText("frmEditModuleText.Text")
        If strCont.Length > 0 Then
            Text = strCont
        End If
    End Sub

#End Region
#Region "  LoadMessageLists  "
    ''' <summary>
    ''' LoadMessageList traps its own errors, so one failing list still lets the following ones
    ''' load. These prefixes have no trailing dot, so every key that begins with those characters is
    ''' taken.
    ''' </summary>
    Private Sub LoadMessageLists()
        Try
            ' The main form gets its own loader because it must also include the MessageHeader
            ' key.
            LoadMainFormMessageList()
            LoadMessageList("frmViewer", FV_MessagesFlexGrid)
            LoadMessageList("FindGroups", FG_MessagesFlexGrid)
            LoadMessageList("frmAbout", AKM_MessagesFlexGrid)
            LoadMessageList("frmSearch", S_MessagesFlexGrid)
            LoadMessageList("generateReport", R_MessagesFlexGrid)
            LoadMessageList("frmVarDefinition", VD_MessagesFlexGrid)
            LoadMessageList("pnlGrid", PG_MessagesFlexGrid)
            LoadMessageList("frmEditModuleText", CT_MessagesFlexGrid)
            LoadMessageList("ItemEditor", IE_MessagesFlexGrid)

        Catch ex As Exception
            MsgBox("LoadMessageLists" & vbCrLf & ex.ToString, , TextCust.GetMessageText("MessageHeader"))
        End Try
    End Sub
    ''' <summary>
    ''' LoadControlList has no Try of its own. An exception while filling one grid lands here, shows
    ''' a message, and leaves every grid after it in this sequence empty. Most prefixes end with a
    ''' dot, so only keys of that exact form name match.
    ''' </summary>
    Private Sub LoadControlLists()
        Try
            LoadControlList("frmPKMMain.", MM_ControlsFlexGrid)
            LoadControlList("frmViewer.", FV_ControlsFlexGrid)
            LoadControlList("FindGroups.", FG_ControlsFlexGrid)
            LoadControlList("frmAbout.", AKM_ControlsFlexGrid)
            LoadControlList("frmSearch.", S_ControlsFlexGrid)
            LoadControlList("frmReportOptions.", R_ControlsFlexGrid)
            LoadControlList("frmVarDefinition", VD_ControlsFlexGrid)
            LoadControlList("pnlGrid", PG_ControlsFlexGrid)
            LoadControlList("frmEditModuleText", CT_ControlsFlexGrid)
            LoadItemEditorControlList()


        Catch ex As Exception
            MsgBox("LoadControlLists" & vbCrLf & ex.ToString, , Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills MM_MessagesflexGrid with every CkMsg entry whose key starts with "frmPKMMain.", plus
    ''' the single entry keyed exactly "MessageHeader". That key is the caption used for message
    ''' boxes across the application.
    ''' </summary>
    Private Sub LoadMainFormMessageList()
        Dim aHEntry As DictionaryEntry
        Dim i As Integer = 1
        Dim sMT, sMAT, sMN, sKey As String
        Dim aACNote As ElbeVik.CheckedMsg
        Dim eMsg As DictionaryEntry

        Try
            ' Rows appear in the collection's enumeration order. The Load handler later sorts this
            ' grid by column 1.
            For Each eMsg In TextCust.CkMsg
                aHEntry = eMsg
                sKey = CType(aHEntry.Key, String)
                If sKey.StartsWith("frmPKMMain.") Or sKey.Equals("MessageHeader") Then
                    aACNote = CType(aHEntry.Value, ElbeVik.CheckedMsg)
                    sMT = aACNote.MessageText
                    sMAT = aACNote.MessageAltText
                    sMN = aACNote.MessageNotes
                    With MM_MessagesflexGrid
                        ' Rows.Add appends after the existing rows, while i counts from 1. The two
                        ' agree only if the grid starts with just its header row 0. For example,
                        ' the first match is added as row 1 and written at i = 1, and the second
                        ' goes to row 2 at i = 2. Calling this again on a filled grid would write
                        ' over earlier rows while empty rows pile up at the end.
                        .Rows.Add()
                        .SetData(i, 1, sMT)
                        .SetData(i, 2, sMAT)
                        .SetData(i, 3, sMN)
                        ' The key in column 4 is what Apply uses to find the entry again, so rows
                        ' can be sorted freely.
                        .SetData(i, 4, sKey)
                        .AutoSizeRow(i)
                    End With
                    i += 1
                End If
            Next
            ' Only column 2, the alternative text, stays editable and is shown with a white
            ' background. Columns 1 and 3 are locked.
            MM_MessagesflexGrid.Cols(2).Style.BackColor = Drawing.Color.White
            MM_MessagesflexGrid.Cols(1).AllowEditing = False
            MM_MessagesflexGrid.Cols(3).AllowEditing = False
        Catch ex As Exception
            MsgBox("LoadMainFormCkMsg: " & vbCrLf & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same row layout and row-counting rule as LoadMainFormMessageList, but for any prefix and any
    ''' grid. The prefix match is case-sensitive.
    ''' </summary>
    Private Sub LoadMessageList(ByVal StartTag As String, ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim aHEntry As DictionaryEntry
        Dim i As Integer = 1
        Dim sMT, sMAT, sMN, sKey As String
        Dim aACNote As ElbeVik.CheckedMsg
        Dim eMsg As DictionaryEntry

        Try
            For Each eMsg In TextCust.CkMsg
                aHEntry = eMsg
                sKey = CType(aHEntry.Key, String)
                If sKey.StartsWith(StartTag) Then
                    ' The cast happens only after the prefix matched, so only matching entries
                    ' need to be CheckedMsg objects.
                    aACNote = CType(aHEntry.Value, ElbeVik.CheckedMsg)
                    sMT = aACNote.MessageText
                    sMAT = aACNote.MessageAltText
                    sMN = aACNote.MessageNotes
                    With fg
                        .Rows.Add()
                        .SetData(i, 1, sMT)
                        .SetData(i, 2, sMAT)
                        .SetData(i, 3, sMN)
                        .SetData(i, 4, sKey)
                        .AutoSizeRow(i)
                    End With
                    i += 1
                End If
            Next
            fg.Cols(2).Style.BackColor = Drawing.Color.White
            fg.Cols(1).AllowEditing = False
            fg.Cols(3).AllowEditing = False
        Catch ex As Exception
            ' The message names the prefix and grid. The error stops filling this grid only, and
            ' rows added so far remain.
            MsgBox("LoadMessageList(""" & StartTag & """, " & fg.Name & """): " & vbCrLf & ex.ToString)
        End Try
    End Sub
#End Region
#Region "  LoadControlLists  "

    ''' <summary>
    ''' Merges two key families, "ItemEditor." and "ValueFormatter.", into the single
    ''' IE_ControlsFlexGrid. Unlike LoadControlList, it traps its own errors.
    ''' </summary>
    Private Sub LoadItemEditorControlList()
        Dim stt, sat, scn As String
        Dim i As Integer = 1
        Dim sKey As String
        Dim aCtlTxtNote As ElbeVik.CtlText
        Dim eMsg As DictionaryEntry

        Try
            For Each eMsg In TextCust.ControlList
                sKey = CType(eMsg.Key, String)
                If sKey.StartsWith("ItemEditor.") Or sKey.StartsWith("ValueFormatter.") Then
                    aCtlTxtNote = CType(eMsg.Value, ElbeVik.CtlText)  'CTl text note object
                    stt = aCtlTxtNote.Text          'control text property
                    sat = aCtlTxtNote.AltText       'short version of control text property
                    scn = aCtlTxtNote.CtrlNotes
                    With IE_ControlsFlexGrid
                        .Rows.Add()
                        .SetData(i, 1, stt)
                        .SetData(i, 2, sat)
                        .SetData(i, 3, scn)
                        .SetData(i, 4, sKey)
                        .AutoSizeRow(i)
                    End With
                    i += 1
                End If
            Next
            IE_ControlsFlexGrid.Cols(2).Style.BackColor = Drawing.Color.White
            IE_ControlsFlexGrid.Cols(1).AllowEditing = False
            IE_ControlsFlexGrid.Cols(3).AllowEditing = False

        Catch ex As Exception
            MsgBox("LoadMainFormCkMsg: " & vbCrLf & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shared filler for the controls grids. It follows the same one-header-row rule as the message
    ''' loaders: row i is written right after Rows.Add.
    ''' </summary>
    Private Sub LoadControlList(ByVal StartTag As String, ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid)
        'Fill control name lists: short version search, find groups, find individuals, report options, variable definition, area scores, and other main form controls like folder labels and frames for collapsing controls.
        Dim stt, sat, scn As String
        Dim i As Integer = 1
        Dim sKey As String
        With fg
            ' Styles are set before any rows are added. Column 3 gets a white background but is
            ' locked below, so only column 2 is editable.
            .Cols(2).Style.BackColor = Drawing.Color.White
            .Cols(3).Style.BackColor = Drawing.Color.White
            i = 1
            Dim aCtlTxtNote As ElbeVik.CtlText
            Dim eMessage As DictionaryEntry
            For Each eMessage In TextCust.ControlList
                sKey = CType(eMessage.Key, String)
                ' The cast runs before the prefix test, so every entry in ControlList must be a
                ' CtlText. Otherwise the exception leaves this method and stops LoadControlLists.
                aCtlTxtNote = CType(eMessage.Value, ElbeVik.CtlText)  'CTl text note object
                If sKey.StartsWith(StartTag) Then
                    stt = aCtlTxtNote.Text          'control text property
                    sat = aCtlTxtNote.AltText       'short version of control text property
                    scn = aCtlTxtNote.CtrlNotes
                    .Rows.Add()
                    .SetData(i, 1, stt)
                    .SetData(i, 2, sat)
                    .SetData(i, 3, scn)
                    .SetData(i, 4, sKey)
                    .AutoSizeRow(i)
                    i += 1
                End If
            Next
            .Cols(1).AllowEditing = False
            .Cols(3).AllowEditing = False
        End With
    End Sub
#End Region
#Region "  ApplyAltTextTo... List  "
    ''' <summary>
    ''' Copies column 2 of each data row into the MessageAltText of the CkMsg entry whose key is in
    ''' column 4. Row order does not matter, since each row carries its own key.
    ''' </summary>
    Private Sub ApplyAltTextToMessageList(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer
        Dim aCNote As ElbeVik.CheckedMsg
        ' Any failure, such as a key missing from CkMsg, silently ends the update of this grid at
        ' that row. Apply then goes on with the next grid.
        Try
            ' A grid holding only its header row has nothing to write back.
            If fg.Rows.Count > 1 Then
                For i = 1 To fg.Rows.Count - 1
                    aCNote = TextCust.CkMsg.Item(fg.Item(i, 4))
                    aCNote.MessageAltText = fg.Item(i, 2)
                Next
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same write-back as for messages, into the AltText of the ControlList entry named in column
    ''' 4. A failure silently stops the remaining rows of this grid only.
    ''' </summary>
    Private Sub ApplyAltTextToControlList(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer
        Dim isEdit As Boolean
        Dim aCNote As ElbeVik.CtlText
        Try
            If fg.Rows.Count > 1 Then
                For i = 1 To fg.Rows.Count - 1
                    isEdit = fg.Item(i, 4) Like "*EditAlt*"
                    aCNote = TextCust.ControlList.Item(fg.Item(i, 4))
                    aCNote.AltText = fg.Item(i, 2)
                Next
            End If
        Catch
        End Try
    End Sub
#End Region
#Region "  Button Clicks  "
    ''' <summary>
    ''' The order matters: every grid is written into TextCust, then saved, then pushed to open
    ''' forms. This form's captions are reloaded last, so the saved file and the screen both show
    ''' the edits.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Dim sNm As String = ""
        Dim iv As Integer = 1
        If frmPKMMain.bTextFromResourceFile And bClearButton Then
            iv = currentVersionNo
        Else
            iv = currentVersionNo
        End If

        ' Every messages grid is written back, including FG_ and VD_ grids on tabs the constructor
        ' may have removed. Their rows are loaded, unchanged unless cleared, and saved as well.
        ApplyAltTextToMessageList(MM_MessagesflexGrid)
        ApplyAltTextToMessageList(FV_MessagesFlexGrid)
        ApplyAltTextToMessageList(FG_MessagesFlexGrid)
        ApplyAltTextToMessageList(AKM_MessagesFlexGrid)
        ApplyAltTextToMessageList(S_MessagesFlexGrid)
        ApplyAltTextToMessageList(R_MessagesFlexGrid)
        ApplyAltTextToMessageList(VD_MessagesFlexGrid)
        ApplyAltTextToMessageList(PG_MessagesFlexGrid)
        ApplyAltTextToMessageList(CT_MessagesFlexGrid)
        ApplyAltTextToMessageList(IE_MessagesFlexGrid)

        ApplyAltTextToControlList(MM_ControlsFlexGrid)
        ApplyAltTextToControlList(FV_ControlsFlexGrid)
        ApplyAltTextToControlList(FG_ControlsFlexGrid)
        ApplyAltTextToControlList(AKM_ControlsFlexGrid)
        ApplyAltTextToControlList(S_ControlsFlexGrid)
        ApplyAltTextToControlList(R_ControlsFlexGrid)
        ApplyAltTextToControlList(VD_ControlsFlexGrid)
        ApplyAltTextToControlList(PG_ControlsFlexGrid)
        ApplyAltTextToControlList(CT_ControlsFlexGrid)
        ApplyAltTextToControlList(IE_ControlsFlexGrid)

        ' Saving happens after all twenty grids were written back, so the file holds the edits
        ' from every tab.
        TextCust.SaveTextCust(frmPKMMain.MainForm.localAppDir)
        ' Reloads texts on the main form and on whichever other forms are currently open.
        UpdateControlGUI()
        LoadfrmEditModulesControls()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Closing raises the Closing handler below, which updates the main form's state.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        Me.Close()

    End Sub
#End Region

    ''' <summary>
    ''' Blanks the alternative text in every grid, then saves through Apply, so TextCust and the
    ''' saved file end with empty alternative texts.
    ''' </summary>
    Private Sub ClearButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        ClearMessageLists()
        ClearControlLists()
        LoadApplicationMessages()
        LoadApplicationControls()
        ' The flag is True only while the Apply triggered here runs, and is reset right after.
        bClearButton = True
        ' PerformClick raises Click only when ApplyButton can be selected. If the button is hidden
        ' or disabled, the cleared grid values are not saved.
        ApplyButton.PerformClick()     'call the code to update the files with the newly cleared alttext
        bClearButton = False
    End Sub

    ''' <summary>
    ''' Re-enables the main form's menu entry and clears the main form's reference to this form, so
    ''' the main form no longer points at the closed instance.
    ''' </summary>
    Private Sub frmEditLanguageText_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        frmPKMMain.MainForm.MMEditAltText.Enabled = True
        frmPKMMain.formEditModuleText = Nothing

    End Sub
    ''' <summary>
    ''' Set True by ClearButton_Click around its call to Apply, and False at every other time.
    ''' </summary>
    Dim bClearButton As Boolean

    Private Sub LoadApplicationMessages()
        Dim i As Integer = 1
    End Sub

    Private Sub LoadApplicationControls()
        Dim i As Integer = 1
    End Sub
    ''' <summary>
    ''' Writes an empty string into column 2 of every data row. It only edits the grid; nothing
    ''' reaches TextCust until Apply runs.
    ''' </summary>
    Private Sub ClearAltText(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim i As Integer = 1
        Try
            ' With only the header row, Rows.Count - 1 is 0 and the loop does not run. An error
            ' shows a message and leaves the remaining rows of this grid uncleared.
            For i = 1 To fg.Rows.Count - 1
                fg.SetData(i, 2, "")
            Next
        Catch ex As Exception
            MsgBox("ClearAltText(" & fg.Name & "):" & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' ClearAltText catches its own errors, so a failing grid does not stop the grids after it.
    ''' </summary>
    Private Sub ClearMessageLists()
        Dim i As Integer = 1
        Try
            ClearAltText(MM_MessagesflexGrid)
            ClearAltText(FV_MessagesFlexGrid)
            ClearAltText(FG_MessagesFlexGrid)
            ClearAltText(AKM_MessagesFlexGrid)
            ClearAltText(S_MessagesFlexGrid)
            ClearAltText(R_MessagesFlexGrid)
            ClearAltText(VD_MessagesFlexGrid)
            ClearAltText(PG_MessagesFlexGrid)
            ClearAltText(CT_MessagesFlexGrid)
            ClearAltText(IE_MessagesFlexGrid)
        Catch
        End Try
    End Sub

    Private Sub ClearControlLists()
        Dim i As Integer = 1
        Try
            ClearAltText(MM_ControlsFlexGrid)
            ClearAltText(FV_ControlsFlexGrid)
            ClearAltText(FG_ControlsFlexGrid)
            ClearAltText(AKM_ControlsFlexGrid)
            ClearAltText(S_ControlsFlexGrid)
            ClearAltText(R_ControlsFlexGrid)
            ClearAltText(VD_ControlsFlexGrid)
            ClearAltText(PG_ControlsFlexGrid)
            ClearAltText(CT_ControlsFlexGrid)
            ClearAltText(IE_ControlsFlexGrid)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the grids of the first tab, plus the FG_ grids, ascending by column 1. Other tabs are
    ''' sorted when they are clicked.
    ''' </summary>
    Private Sub frmEditModuleText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MM_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
        MM_MessagesflexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
        FG_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
        FG_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
    End Sub

    ''' <summary>
    ''' SelectedIndex counts only the pages left after the constructor removed tabs. With VarDefTab
    ''' kept (brilaNoDesign, brilaNoDrawing), Variable Definition is index 5 and every later page
    ''' moves up by one. Otherwise Panel Grids is index 5. Any change to the pages removed in the
    ''' constructor must be matched here. Index 0 needs nothing because Load already sorted it.
    ''' </summary>
    Private Sub ModuleTabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModuleTabControl.Click
        ' Only these two application types keep VarDefTab, which shifts every later tab index by
        ' one.
        If frmPKMMain.AppType = ApplicationType.brilaNoDesign OrElse frmPKMMain.AppType = ApplicationType.brilaNoDrawing Then
            ' sender is an Object, so SelectedIndex is resolved by late binding at run time. Each
            ' click re-sorts the chosen tab's grids by column 1.
            If sender.SelectedIndex = 1 Then
                FV_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                FV_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 2 Then
                AKM_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                AKM_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 3 Then
                S_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                S_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 4 Then
                R_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                R_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 5 Then
                VD_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                VD_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 6 Then
                PG_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                PG_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 7 Then
                CT_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                CT_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            ' Index 8 exists only in this branch, because the Variable Definition tab pushed Item
            ' Editor up by one.
            If sender.SelectedIndex = 8 Then
                IE_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                IE_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
        Else
            ' Without VarDefTab, the same grids sit at one index lower from Panel Grid onward.
            If sender.SelectedIndex = 1 Then    'Viewer
                FV_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                FV_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 2 Then    'About KM
                AKM_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                AKM_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 3 Then    'Search Options
                S_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                S_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 4 Then    'Report Options
                R_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                R_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 5 Then    'Panel Grid
                PG_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                PG_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 6 Then    'Customize Text
                CT_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                CT_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
            If sender.SelectedIndex = 7 Then    'Item Editor
                IE_ControlsFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
                IE_MessagesFlexGrid.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pushes the current TextCust texts into the main form and every other form that is currently
    ''' open. Forms that are Nothing are skipped.
    ''' </summary>
    Public Sub UpdateControlGUI()
        ' The main form's controls are always reloaded first, and the main form is always
        ' refreshed.
        TextCust.LoadfrmPKMMainControls()
        frmPKMMain.MainForm.Refresh()
        Dim sNm As String
        If frmPKMMain.formSearch IsNot Nothing Then
            ' The search form is updated only when it is hosted. Its title goes on Parent.Parent,
            ' which must then also exist.
            If frmPKMMain.formSearch.Parent IsNot Nothing Then
                frmPKMMain.formSearch.LoadfrmSearchControls()
                sNm = ""
                sNm = TextCust.GetControlText("frmSearch.Text")
                If sNm.Length > 0 Then
                    frmPKMMain.formSearch.Parent.Parent.Text = sNm
                End If
                frmPKMMain.formSearch.Refresh()
                frmPKMMain.formSearch.Parent.Parent.Refresh()
            End If
        End If
        If frmPKMMain.formView IsNot Nothing Then
            ' Same rule as the search form: reload, then set the title on the grandparent host
            ' when a text exists.
            If frmPKMMain.formView.Parent IsNot Nothing Then
                sNm = ""
                frmPKMMain.formView.LoadfrmViewerControls()
                sNm = TextCust.GetControlText("frmViewer.Text")
                If sNm.Length > 0 Then
                    frmPKMMain.formView.Parent.Parent.Text = sNm
                End If
                frmPKMMain.formView.Refresh()
                frmPKMMain.formView.Parent.Parent.Refresh()
            End If
        End If
        If frmPKMMain.formReportOpts IsNot Nothing Then
            ' Report options texts are reloaded even when the form is not hosted. Only its title
            ' update needs the parent chain.
            frmPKMMain.formReportOpts.LoadfrmReportOptionsControls()
            If frmPKMMain.formReportOpts.Parent IsNot Nothing Then
                sNm = ""
                sNm = TextCust.GetControlText("frmReportOptions.Text")
                If sNm.Length > 0 Then
                    frmPKMMain.formReportOpts.Parent.Parent.Text = sNm
                End If
                frmPKMMain.formReportOpts.Parent.Parent.Refresh()
            End If
            frmPKMMain.formReportOpts.Refresh()
        End If
        If frmPKMMain.formVarDefinition IsNot Nothing Then
            ' The variable definition form gets its control texts reloaded but no title change.
            frmPKMMain.formVarDefinition.LoadfrmVarDefinitionControls()
            frmPKMMain.formVarDefinition.Refresh()
        End If

        ' Each of the six panel grid forms that is open reloads its text through the same
        ' pnlGridLoadControlText call and is refreshed.
        If frmPKMMain.frmAtt IsNot Nothing Then
            frmPKMMain.frmAtt.pnlGridLoadControlText()
            frmPKMMain.frmAtt.Refresh()
        End If
        If frmPKMMain.frmComments IsNot Nothing Then
            frmPKMMain.frmComments.pnlGridLoadControlText()
            frmPKMMain.frmComments.Refresh()
        End If
        If frmPKMMain.frmDerivation IsNot Nothing Then
            frmPKMMain.frmDerivation.pnlGridLoadControlText()
            frmPKMMain.frmDerivation.Refresh()
        End If
        If frmPKMMain.frmGlobal IsNot Nothing Then
            frmPKMMain.frmGlobal.pnlGridLoadControlText()
            frmPKMMain.frmGlobal.Refresh()
        End If
        If frmPKMMain.frmLocal IsNot Nothing Then
            frmPKMMain.frmLocal.pnlGridLoadControlText()
            frmPKMMain.frmLocal.Refresh()
        End If
        If frmPKMMain.frmRefFile IsNot Nothing Then
            frmPKMMain.frmRefFile.pnlGridLoadControlText()
            frmPKMMain.frmRefFile.Refresh()
        End If
        If frmPKMMain.formAbout IsNot Nothing Then
            ' The about form is reloaded and refreshed without a title change, like the variable
            ' definition form.
            frmPKMMain.formAbout.LoadfrmAboutControls()
            frmPKMMain.formAbout.Refresh()
        End If
    End Sub
End Class

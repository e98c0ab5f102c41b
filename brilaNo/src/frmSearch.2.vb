' Sets up the search window's controls from two sources: a caption lookup that supplies localized
' text for its labelled controls, and the current PKM's property list, which sets the check boxes
' and model-name boxes on the list-items, list-text and find-text tabs. Apart from a few flags, no
' state lives here, because the private properties forward reads and writes to frmPKMMain, so this
' form and the main form share the current PKM, tree, list, tab page and item. On load the
' find-what combos are filled from frmPKMMain.FindWhatList. InitializeCheckBoxes has effect only
' once a PKM is current.
#Region "namespace imports"
Imports ElbeVik.PKM
Imports ElbeVik.Item
Imports ElbeVik.KMPKMList
Imports ElbeVik.Ref
Imports ElbeVik.Devel
Imports ElbeVik.GUI
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
#End Region


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' Chooses how btnLICancel closes the window: through cmdClose when True, by closing the parent
    ''' form and this form when False.
    ''' </summary>
    Public isDocked As Boolean
    ''' <summary>
    ''' True only while InitializeCheckBoxes is writing values into the check boxes, and False again
    ''' once it finishes.
    ''' </summary>
    Public flgInitializing As Boolean
    ''' <summary>
    ''' Set by InitializeCheckBoxes from the list-items model name. True means the PKM type does not
    ''' start with "KMM" and that name differs from the PKM type.
    ''' </summary>
    Public flgBrowsedList As Boolean
    ''' <summary>
    ''' Same rule as flgBrowsedList, but computed from the list-text model name (ReadKMName).
    ''' </summary>
    Private flgBrowsedText As Boolean
    Private Mainform As frmPKMMain

    ''' <summary>
    ''' Tool strip items whose captions LoadfrmSearchControls can replace. cmdClose is also clicked
    ''' in code when the window is docked.
    ''' </summary>
    Public WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton

#End Region

#Region "public methods and properties"

    ''' <summary>
    ''' Each caption is looked up under the key "frmSearch.&lt;control&gt;.Text". A non-empty result
    ''' replaces the caption, and an empty string keeps the designer's text, so a partial caption
    ''' set still leaves every control labelled. The blocks run tab by tab: list items, list text,
    ''' find text, then the header, close button and window title.
    ''' </summary>
    Public Sub LoadfrmSearchControls()
        Dim strControlText As String
        ' List-items tab and its group boxes, buttons and item-type check boxes.
        strControlText = TextCust.GetControlText("frmSearch.tpgListItems.Text")
        If strControlText.Length > 0 Then
            tpgListItems.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLIListDisplay.Text")
        If strControlText.Length > 0 Then
            gbxLIListDisplay.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLIKMName.Text")
        If strControlText.Length > 0 Then
            gbxLIKMName.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLIReset.Text")
        If strControlText.Length > 0 Then
            btnLIReset.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLIBrowse.Text")
        If strControlText.Length > 0 Then
            btnLIBrowse.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLIListOptions.Text")
        If strControlText.Length > 0 Then
            gbxLIListOptions.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLILocalVars.Text")
        If strControlText.Length > 0 Then
            cbxLILocalVars.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.cbxLIGlobalVars.Text")
        If strControlText.Length > 0 Then
            cbxLIGlobalVars.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLIRefFiles.Text")
        If strControlText.Length > 0 Then
            cbxLIRefFiles.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLIAttributes.Text")
        If strControlText.Length > 0 Then
            cbxLIAttributes.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLIEntities.Text")
        If strControlText.Length > 0 Then
            cbxLIEntities.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLIAllItems.Text")
        If strControlText.Length > 0 Then
            cbxLIAllItems.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.btnLIGoTo.Text")
        If strControlText.Length > 0 Then
            btnLIGoTo.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.btnLIListItems.Text")
        If strControlText.Length > 0 Then
            btnLIListItems.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLICancel.Text")
        If strControlText.Length > 0 Then
            btnLICancel.Text = strControlText
        End If

        ' List-text tab. Its keys follow the same "frmSearch.<control>.Text" pattern as the
        ' list-items tab.
        strControlText = TextCust.GetControlText("frmSearch.tpgListText.Text")
        If strControlText.Length > 0 Then
            tpgListText.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLTListDisplay.Text")
        If strControlText.Length > 0 Then
            gbxLTListDisplay.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLTKMName.Text")
        If strControlText.Length > 0 Then
            gbxLTKMName.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLTReset.Text")
        If strControlText.Length > 0 Then
            btnLTReset.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLTBrowse.Text")
        If strControlText.Length > 0 Then
            btnLTBrowse.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxLTListOptions.Text")
        If strControlText.Length > 0 Then
            gbxLTListOptions.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.cbxLTDervExps.Text")
        If strControlText.Length > 0 Then
            cbxLTDervExps.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxLTComments.Text")
        If strControlText.Length > 0 Then
            cbxLTComments.Text = strControlText
        End If

        ' The result of this lookup is overwritten by the next line before it is used.
        strControlText = TextCust.GetControlText("frmSearch.cbxLTAttDesc.Text")

        strControlText = TextCust.GetControlText("frmSearch.cbxLTSelectAll.Text")
        If strControlText.Length > 0 Then
            cbxLTSelectAll.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnLTGoTo.Text")
        If strControlText.Length > 0 Then
            btnLTGoTo.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.btnLTListText.Text")
        If strControlText.Length > 0 Then
            btnLTListText.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.btnLTCancel.Text")
        If strControlText.Length > 0 Then
            btnLTCancel.Text = strControlText
        End If

        ' Find-text tab.
        strControlText = TextCust.GetControlText("frmSearch.tpgFindText.Text")
        If strControlText.Length > 0 Then
            tpgFindText.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.gbxFindTextLower.Text")
        If strControlText.Length > 0 Then
            gbxFindTextLower.Text = strControlText
        End If

        ' For the variables and attribute boxes on this tab, the key name and the control name
        ' differ (cbxFTGlobalVars feeds cbxFTVars, cbxFTAttDesc feeds cbxFTAtt). Renaming either
        ' side means changing both the key and the control.
        strControlText = TextCust.GetControlText("frmSearch.cbxFTGlobalVars.Text")
        If strControlText.Length > 0 Then
            cbxFTVars.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTEntities.Text")
        If strControlText.Length > 0 Then
            cbxFTEntities.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTAttDesc.Text")
        If strControlText.Length > 0 Then
            cbxFTAtt.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTSelectAll.Text")
        If strControlText.Length > 0 Then
            cbxFTSelectAll.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTCurrentAttribute.Text")
        If strControlText.Length > 0 Then
            cbxFTCurrentAttribute.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTCurrentEntity.Text")
        If strControlText.Length > 0 Then
            cbxFTCurrentEntity.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.cbxFTAllEntsAtts.Text")
        If strControlText.Length > 0 Then
            cbxFTAllEntsAtts.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.Label1.Text")
        If strControlText.Length > 0 Then
            Label1.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.lblFTFindWhat.Text")
        If strControlText.Length > 0 Then
            lblFTFindWhat.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnFTReplaceAll.Text")
        If strControlText.Length > 0 Then
            btnFTReplaceAll.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnFTReplace.Text")
        If strControlText.Length > 0 Then
            btnFTReplace.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnFTFindPrevious.Text")
        If strControlText.Length > 0 Then
            btnFTFindPrevious.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnFTFindNext.Text")
        If strControlText.Length > 0 Then
            btnFTFindNext.Text = strControlText
        End If

        strControlText = TextCust.GetControlText("frmSearch.btnFTCancel.Text")
        If strControlText.Length > 0 Then
            btnFTCancel.Text = strControlText
        End If

        ' The key uses btnClose, but the caption goes to the tool strip button cmdClose.
        strControlText = TextCust.GetControlText("frmSearch.btnClose.Text")
        If strControlText.Length > 0 Then
            cmdClose.Text = strControlText
        End If
        strControlText = TextCust.GetControlText("frmSearch.lblHeader.Text")
        If strControlText.Length > 0 Then
            lblHeader.Text = strControlText
        End If

        ' The form's own title has the shorter key "frmSearch.Text".
        strControlText = TextCust.GetControlText("frmSearch.Text")
        If strControlText.Length > 0 Then
            Me.Text = strControlText
        End If
    End Sub

    ''' <summary>
    ''' Copies FindWhatList into both the find-text and replace-text combos in list order, keeping
    ''' duplicates, then gives focus to the find-text combo.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strItem As String
        For Each strItem In frmPKMMain.FindWhatList
            cboFTFindWhat.Items.Add(strItem)
            cboRTFindWhat.Items.Add(strItem)
        Next
        cboFTFindWhat.Select()
    End Sub
    ''' <summary>
    ''' Pushes the current PKM's stored search settings into the three tabs. CurrentPKM is typed
    ''' Object, so each PropertyList(...).Value is late bound and converted to Boolean or String at
    ''' run time.
    ''' </summary>
    Public Sub InitializeCheckBoxes()
        ' Returns before flgInitializing is touched, so the controls keep whatever values they
        ' had.
        If CurrentPKM Is Nothing Then Exit Sub
        flgInitializing = True
        ' Hides the search-items group and takes the left options panel out of the find-text
        ' group's control collection on every call.
        gbxFTSearchItems.Visible = False
        gbxFindTextLower.Controls.Remove(pnlFindTextSOLeft)
        'List Items
        cbxLIAllItems.Checked = CurrentPKM.PropertyList(ItemType.SearchItems).Value
        cbxLIEntities.Checked = CurrentPKM.PropertyList(ItemType.SearchEntities).Value
        cbxLIAttributes.Checked = CurrentPKM.PropertyList(ItemType.SearchAttributes).Value
        cbxLIRefFiles.Checked = CurrentPKM.PropertyList(ItemType.SearchRefFiles).Value
        cbxLIGlobalVars.Checked = CurrentPKM.PropertyList(ItemType.SearchGblVariables).Value
        cbxLILocalVars.Checked = CurrentPKM.PropertyList(ItemType.SearchLocalVars).Value
        ' The model-name box is read-only and scrolls horizontally so a long name can be viewed
        ' but not typed over.
        txtLIKMName.ReadOnly = True
        txtLIKMName.ScrollBars = ScrollBars.Horizontal
        txtLIKMName.Text = CurrentPKM.PropertyList(ItemType.ListKMName).Value
        ' Example: PKM type "ABC" with list name "XYZ" gives True. List name "ABC" gives False,
        ' and any type starting "KMM" gives False whatever the name. VB's And evaluates both
        ' comparisons every time.
        If Not CurrentPKM.PropertyList(ItemType.PKMType).Value.startswith("KMM") And _
                                Not CurrentPKM.PropertyList(ItemType.ListKMName).Value.Equals(CurrentPKM.PropertyList(ItemType.PKMType).Value) Then
            flgBrowsedList = True
        Else
            flgBrowsedList = False
        End If
        ' List-text tab. The pattern is the same as the list-items tab, using the Read*
        ' properties.
        cbxLTSelectAll.Checked = CurrentPKM.PropertyList(ItemType.ReadSelectAll).value
        cbxLTComments.Checked = CurrentPKM.PropertyList(ItemType.ReadComments).value
        cbxLTDervExps.Checked = CurrentPKM.PropertyList(ItemType.ReadDerivedExps).value
        txtLTKMName.ReadOnly = True
        ' Unlike the list-items box, this one scrolls both ways.
        txtLTKMName.ScrollBars = ScrollBars.Both
        txtLTKMName.Text = CurrentPKM.PropertyList(ItemType.ReadKMName).Value
        If Not CurrentPKM.PropertyList(ItemType.PKMType).Value.startswith("KMM") And _
                               Not CurrentPKM.PropertyList(ItemType.ReadKMName).Value.Equals(CurrentPKM.PropertyList(ItemType.PKMType).Value) Then
            flgBrowsedText = True
        Else
            flgBrowsedText = False
        End If
        ' Find-text tab. Only check boxes are restored here, and the find-what text comes from
        ' Load instead.
        cbxFTAllEntsAtts.Checked = CurrentPKM.PropertyList(ItemType.FindAllEntsAtts).Value
        cbxFTCurrentEntity.Checked = CurrentPKM.PropertyList(ItemType.FindCurrentEntity).Value
        cbxFTCurrentAttribute.Checked = CurrentPKM.PropertyList(ItemType.FindCurrentAttribute).Value
        cbxFTSelectAll.Checked = CurrentPKM.PropertyList(ItemType.FindSelectAll).Value
        cbxFTAtt.Checked = CurrentPKM.PropertyList(ItemType.FindAttributes).Value
        cbxFTEntities.Checked = CurrentPKM.PropertyList(ItemType.FindEntities).Value
        cbxFTVars.Checked = CurrentPKM.PropertyList(ItemType.FindGblVar).Value

        ' Cleared last, after all controls hold the stored values.
        flgInitializing = False
    End Sub

    ''' <summary>
    ''' Forwards to frmPKMMain, so a PKM set here is the one the main form sees and the reverse.
    ''' </summary>
    Private Property CurrentPKM() As Object
        Get
            Return frmPKMMain.CurrentPKM
        End Get
        Set(ByVal Value As Object)
            frmPKMMain.CurrentPKM = Value
        End Set
    End Property
    ''' <summary>
    ''' In data view, a missing CurrentTreeDV is first defaulted to TreeViewDataView and then
    ''' returned. Otherwise the main form's own current tree is used.
    ''' </summary>
    Private Property CurrentTree() As Object
        Get
            If Mainform.isDataView Then
                If frmPKMMain.CurrentTreeDV Is Nothing Then
                    frmPKMMain.CurrentTreeDV = frmPKMMain.TreeViewDataView
                End If
                Return frmPKMMain.CurrentTreeDV
            Else
                Return Mainform.CurrentTree
            End If
        End Get
        Set(ByVal Value As Object)
            If Mainform.isDataView Then
                frmPKMMain.CurrentTreeDV = Value
            Else
                Mainform.CurrentTree = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Forwards to frmPKMMain like CurrentPKM. The next two properties forward the same way.
    ''' </summary>
    Private Property PKMList() As Object
        Get
            Return frmPKMMain.PKMList
        End Get
        Set(ByVal Value As Object)
            frmPKMMain.PKMList = Value
        End Set

    End Property
    Private Property CurrentTP() As Object
        Get
            Return frmPKMMain.CurrentTP
        End Get
        Set(ByVal Value As Object)
            frmPKMMain.CurrentTP = Value
        End Set
    End Property
    Private Property CurrentItem() As Object
        Get
            Return frmPKMMain.CurrentItem
        End Get
        Set(ByVal Value As Object)
            frmPKMMain.CurrentItem = Value
        End Set
    End Property
#End Region

#Region "Close and Cancel buttons"
    ''' <summary>
    ''' When docked, PerformClick runs cmdClose's own Click handling instead of duplicating it here.
    ''' When floating, the parent form is closed first, then this form.
    ''' </summary>
    Private Sub btnLICancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLICancel.Click
        If isDocked Then
            cmdClose.PerformClick()
        Else
            Me.ParentForm.Close()
            Me.Close()
        End If
    End Sub
#End Region

End Class

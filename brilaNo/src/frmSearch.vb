' Builds the search window around a frmPKMMain reference, which it stores in mainForm and later
' reads to decide whether the icon columns are shown. The constructor works in a fixed order.
' First it resets the search state: Scanning, the name and text collections, and the timer fields.
' Then it creates the designer controls and runs the setup calls that need those controls. Last,
' it creates the two popup timers. The WithEvents fields hold the panels, group boxes, check boxes
' and buttons of the List Items, List Text, Go To, Find Text and Replace Text tabs.
#Region " Imports "

Imports ElbeVik

Imports TXTextControl

Imports System.Web
Imports System.Configuration.Install
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.InteropServices

#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#Region " Constructor And Dispose "

    Public Sub New(ByVal mForm As frmPKMMain)
        MyBase.New()

        ' Scanning is cleared and every collection is created empty before any control exists, so
        ' the setup calls that follow find them created rather than Nothing.
        Scanning = False
        ' NotEpisTreeAndU depends on enum order: it is True only for types whose value is greater
        ' than brilaNo, with evmeTra excluded; brilaNo itself gives False because the comparison
        ' is strict.
        NotEpisTreeAndU = frmPKMMain.AppType > ApplicationType.brilaNo AndAlso frmPKMMain.AppType <> ApplicationType.evmeTra
        entNames = New Collection()
        attNames = New Collection()
        refNames = New Collection()
        gloNames = New Collection()
        locNames = New Collection()
        allNames = New Collection()
        commentText = New Collection()
        dervexpText = New Collection()
        MatchList = New Collection()
        tmr_Code = ""
        ' tmr_Ind starts at -1, below any zero-based index.
        tmr_Ind = -1
        ' flgNew stays True for all of construction and is cleared only at the very end, so
        ' anything that reads it during the setup calls sees the form as still being built.
        flgNew = True

        mainForm = mForm

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Everything from here on touches designer-created controls, so it must follow
        ' InitializeComponent; run earlier, it would meet Nothing references.
        SetFormIcon(Me)

        'add any initialization after the InitializeComponent() call
        LoadfrmSearchControls()
        InitializeCheckBoxes()

        EnableApplicationType()

        'if we're in data view, don't show the icon column
        If mainForm.isDataView Then
            ' Hiding column 0 rather than removing it keeps the other column indexes of both grids
            ' unchanged.
            fgLIListDisplay.Cols(0).Visible = False
            fgLTListDisplay.Cols(0).Visible = False
        End If

        'removing the other panels for now bc they aren't yet functioning
        tctrlSearch.TabPages.Remove(tpgReplaceText)
        ' Removing a page from TabPages only detaches it; the page and its controls stay reachable
        ' through their fields.
        tctrlSearch.TabPages.Remove(tpgGoTo)
        tctrlSearch.TabPages.Remove(tpgRefFiles)

        ' Selecting Find Text explicitly makes it the page shown on opening, whatever the designer
        ' order of the pages.
        tctrlSearch.SelectedTab = tpgFindText

        'Create a timer to handle popup warnings
        tmrSearchPopup = New System.Windows.Forms.Timer
        ' Both timers are only created here; a Windows Forms timer starts disabled, so nothing
        ' ticks until other code sets it up and starts it.
        tmrSearchFlag = New System.Windows.Forms.Timer

        flgNew = False

        PanelFocus.AddFocusHandlers(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit Dispose; when disposing is False, only
        ' the base class cleanup runs.
        If disposing Then

            If Not (components Is Nothing) Then
                components.Dispose()

            End If

        End If

        ' The base call runs in both cases so the form's own resources are freed.
        MyBase.Dispose(disposing)

    End Sub

#End Region

    ''' <summary>
    ''' Each WithEvents field is assigned in InitializeComponent and lets Handles clauses bind its
    ''' events; assigning a new control moves those handlers to it.
    ''' </summary>
    Friend WithEvents pnlListItemsBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlListItemsLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlListItemsRight As System.Windows.Forms.Panel
    Friend WithEvents pnlListTextBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlListTextLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlListTextRight As System.Windows.Forms.Panel
    Friend WithEvents pnlGoToBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlGoToMain As System.Windows.Forms.Panel
    Friend WithEvents pnlFindTextBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlFindTextMain As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextBtns As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextMain As System.Windows.Forms.Panel
    Friend WithEvents gbxReplaceTextLower As System.Windows.Forms.GroupBox
    Friend WithEvents gbxReplaceTextUpper As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Controls of the List Items tab: a name box with a browse button, check boxes choosing item
    ''' kinds, and list and cancel buttons.
    ''' </summary>
    Friend WithEvents tpgListItems As System.Windows.Forms.TabPage
    Friend WithEvents gbxLIListDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents gbxLIKMName As System.Windows.Forms.GroupBox
    Friend WithEvents txtLIKMName As System.Windows.Forms.TextBox
    Friend WithEvents btnLIBrowse As System.Windows.Forms.Button
    Friend WithEvents gbxLIListOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cbxLILocalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLIGlobalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLIRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLIAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLIEntities As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLIAllItems As System.Windows.Forms.CheckBox
    Friend WithEvents btnLIListItems As System.Windows.Forms.Button
    Friend WithEvents btnLICancel As System.Windows.Forms.Button
    Friend WithEvents tpgListText As System.Windows.Forms.TabPage
    Friend WithEvents gbxLTListDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents gbxLTListText As System.Windows.Forms.GroupBox
    Friend WithEvents txtLTListText As System.Windows.Forms.TextBox
    Friend WithEvents gbxLTKMName As System.Windows.Forms.GroupBox
    Friend WithEvents txtLTKMName As System.Windows.Forms.TextBox
    Friend WithEvents btnLTBrowse As System.Windows.Forms.Button
    Friend WithEvents gbxLTListOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cbxLTDervExps As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLTComments As System.Windows.Forms.CheckBox
    Friend WithEvents cbxLTSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnLTCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' Go To controls; their page is detached in the constructor, so they are created but not
    ''' shown.
    ''' </summary>
    Friend WithEvents tpgGoTo As System.Windows.Forms.TabPage
    Friend WithEvents gbxGTUpper As System.Windows.Forms.GroupBox
    Friend WithEvents btnGTPrevious As System.Windows.Forms.Button
    Friend WithEvents btnGTNext As System.Windows.Forms.Button
    Friend WithEvents btnGTCancel As System.Windows.Forms.Button
    Friend WithEvents tpgFindText As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The Replace Text page is detached in the constructor too, so its buttons and option check
    ''' boxes below exist without being displayed.
    ''' </summary>
    Friend WithEvents tpgReplaceText As System.Windows.Forms.TabPage
    Friend WithEvents cboGTItemNames As System.Windows.Forms.ComboBox
    Friend WithEvents gbxGTLower As System.Windows.Forms.GroupBox
    Friend WithEvents cbxGTEntities As System.Windows.Forms.CheckBox
    Friend WithEvents cbxGTAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents cbxGTRefFiles As System.Windows.Forms.CheckBox
    Friend WithEvents lblGTItemName As System.Windows.Forms.Label
    Friend WithEvents lblGTGoToWhat As System.Windows.Forms.Label
    ''' <summary>
    ''' Find Text buttons belong to the page selected when the form opens.
    ''' </summary>
    Friend WithEvents btnFTCancel As System.Windows.Forms.Button
    Friend WithEvents btnFTFindNext As System.Windows.Forms.Button
    Friend WithEvents btnFTFindPrevious As System.Windows.Forms.Button
    Friend WithEvents btnRTFindPrevious As System.Windows.Forms.Button
    Friend WithEvents btnRTFindNext As System.Windows.Forms.Button
    Friend WithEvents btnRTCancel As System.Windows.Forms.Button
    Friend WithEvents pnlReplaceTextLabels As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextCBO As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextSOLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextSOMid As System.Windows.Forms.Panel
    Friend WithEvents pnlReplaceTextSORight As System.Windows.Forms.Panel
    Friend WithEvents cbxRTCurrentAttribute As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTCurrentEntity As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTAllEntsAtts As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTRefFilePaths As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTLocalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTGlobalVars As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTDervExps As System.Windows.Forms.CheckBox
    Friend WithEvents cbxRTComments As System.Windows.Forms.CheckBox

#End Region


End Class

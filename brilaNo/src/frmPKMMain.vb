' Declares the state of the application's main window as one part of a partial class: per-window
' fields and flags, Shared fields that hold the active document and selected or copied objects,
' events for listeners, and native entry points into Win32 and FileLinks.dll. The declarations
' carry no logic of their own. Every field starts at its type default (False, 0, Nothing or
' Color.Empty) except isDataView, which starts True. Shared members exist once per process, so
' every instance of the form, and any code that names the class, reads and writes the same
' objects. Option Strict On forces explicit conversions, for example when reading items out of the
' ArrayList or passing handles to the native calls.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.Drawing.Printing
Imports ElbeVik.clsLayers
Imports ElbeVik.modApp
Imports ElbeVik.modRegister
Imports ElbeVik.KMKBaseObject
Imports ElbeVik.FormUtilities
Imports System.ComponentModel
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Imaging
Imports ElbeVik.HWNDInterface
Imports ElbeVik.DisplayedTextUtilities
Imports ElbeVik.ErrorCheckingModule
Imports ElbeVik.modExport
Imports ElbeVik.XMLUtilities
Imports ElbeVik.frmErrors
Imports ElbeVik.clsFileLinks
Imports ElbeVik.clsBundleEpis
Imports ElbeVik.TextFromResource_Utility
Imports ElbeVik.KMPKMList
Imports ElbeVik.KMEntity
Imports ElbeVik.KMEntityList
Imports ElbeVik.KMAttributeList
Imports ElbeVik.KMReferenceList
Imports ElbeVik.KMAttribute
Imports ElbeVik.KMAttDerivation
Imports ElbeVik.KMAttDerivationExpression
Imports ElbeVik.KMAttDerivationExpressionList
Imports ElbeVik.KMCommentList
Imports ElbeVik.KMReference
Imports ElbeVik.KMReferenceParameterGroup
Imports ElbeVik.modPKMDef
Imports ElbeVik.modDocExport
Imports ElbeVik.KMConditionFormulas
Imports ElbeVik.KMReferenceFileList
Imports ElbeVik.KMReferenceFile
Imports ElbeVik.KMReferenceFileRevision
Imports ElbeVik.KMReportsList
Imports ElbeVik.DEFCONModule
Imports ElbeVik.modSpreadSheet
Imports ElbeVik.frmChoosePartsToExport
Imports ElbeVik.modMigrate
Imports ElbeVik.modReports
Imports ElbeVik.frmEmail
Imports ElbeVik.modSaveAs
Imports System.Text.RegularExpressions
Imports ElbeVik.modCHM
Imports ElbeVik.frmCheckOptions
Imports System.Reflection

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    Public isRemovingFirstPKM As Boolean
    Public myFloatingForm As Form
    Private _FormatTables As XmlDocument
    Public myResources As ComponentResourceManager
    ''' <summary>
    ''' Listeners attach with AddHandler or a Handles clause. RaiseEvent on any of these three
    ''' events does nothing when no handler is attached, so raising them before a listener exists is
    ''' harmless.
    ''' </summary>
    Public Event MRU_Changed As MRU_ChangedEventHandler
    Public Event ResetGS As ResetGSEventHandler
    Public Event ActivateGS As ActivateGSEventHandler
    ''' <summary>
    ''' The ArrayList is untyped, so under Option Strict each item read back must be cast explicitly
    ''' to its real type.
    ''' </summary>
    Friend UnreachableHosts As System.Collections.ArrayList
    Private ViewBrowser As Integer
    ''' <summary>
    ''' These match the Win32 values of the same names. Callers pass them to ShowWindow,
    ''' ShellExecute and SetWindowPos, declared at the end of the class.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Integer = 1
    Private Const HWND_TOP As Integer = 0
    Private Const SW_RESTORE As Integer = 9
    Public inCreatingDrawingGroups As Boolean
    Private ToolStrip1Location As Drawing.Point
    Private ToolStrip2Location As Drawing.Point
    Private ToolStrip3Location As Drawing.Point

    ''' <summary>
    ''' SWP_SHOWWINDOW is the bit 0x40, so it can be combined with other SWP flags by Or in the
    ''' wFlags argument of SetWindowPos.
    ''' </summary>
    Private Const SWP_SHOWWINDOW As Integer = 64
    Private isRegistered As Boolean
    Public inMenuCommand As Boolean
    Public isDocumentLaunched As Boolean

    'Added var to capture when in exit sequence when files are saved
    Public areFilesSaved As Boolean
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly. Because the field is WithEvents, assigning a new timer moves any Handles-based
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents tmrResize As System.Windows.Forms.Timer
    ''' <summary>
    ''' A ReadOnly field can be assigned only in its declaration or in a constructor, so this path
    ''' and the other ReadOnly paths below are fixed once the form exists.
    ''' </summary>
    Public ReadOnly OutlookMessageDirectory As String
    Public useEnterToEndEditing As Boolean
    Public inExit As Boolean
    Private fromExistingInstance As Boolean

    Public inRefresh As Boolean
    Public ec As emailConfig
    Private isMinimizedState As Boolean
    Private isMaximizedState As Boolean
    Public tmrKeyScrollRunning As Boolean

    Public inSetAttributeValuesList As Boolean
    Public userEntry As String
    Public x_SourceNodeName As String
    Public y_SourceNodeName As String
    ''' <summary>
    ''' Until one of these Color fields is assigned, it holds Color.Empty, which paints as fully
    ''' transparent rather than as a visible color.
    ''' </summary>
    Public dragIndicatorColor As Drawing.Color
    Public lightSelectColor As Drawing.Color
    Public entityColor As Drawing.Color
    Public attributeColor As Drawing.Color
    Public editCtrl As Control
    Public localVarColor As Drawing.Color
    Public inSwitchingPKM As Boolean
    Public globalVarColor As Drawing.Color

    Public strUserExprEntry As String
    Public exprCheckerCalled As Boolean
    Public variableCheckCalledExprChecker As Boolean
    Public lastLayoutSelection As String
    Public inInsertLocals As Boolean
    Public inMovingUpDown As Boolean
    Public inInsertAttributes As Boolean
    Public inInsertEntity As Boolean
    Private inLoad As Boolean
    Public disableKeepDocumentConsoleWindowsTogether As Boolean
    Public isComboBox As Boolean
    Public inArrowEdit As Boolean
    Public pkmFileStream As FileStream
    Public suppressAlerts As Boolean
    Public isMovingEntities As Boolean
    Public isDerivationsDisabled As Boolean
    Public isCommentsRefFilesDisabled As Boolean
    Public emptyItems As String

    Private internalSplitterMoved As Boolean
    Private bigHorisontalSplitterMoved As Boolean
    Private ratio1 As Double
    Private ratio2 As Double

    Public IsOverItem As Boolean
    Public DCtabDragString As String
    Public DCtabDragFlag As Boolean
    Public savedPageIndex As Integer
    Public isSavedPageindex As Boolean
    Public inBrowseButton As Boolean
    Public isCanceledFileOpen As Boolean

    Public ReleaseConsoleDocuments As Boolean

    ''' <summary>
    ''' A Shared WithEvents field can be handled through Handles only by Shared methods. Assigning a
    ''' new tree detaches those handlers from the old tree and attaches them to the new one, for
    ''' every instance of the form at once.
    ''' </summary>
    Friend Shared WithEvents TreeViewDataView As TreeViewWithControls
    Friend Shared WithEvents TreeViewDataViewGlobals As TreeViewWithControls
    Friend WithEvents SplitterGlobals As System.Windows.Forms.Splitter
    Friend WithEvents TreeValueView As ValueView
    Friend WithEvents SplitterValueView As System.Windows.Forms.Splitter
    Public isGlobalsTree As Boolean
    Public isGlobalBoxChecked As Boolean
    ''' <summary>
    ''' A field initializer runs inside the constructor before its body, so isDataView is already
    ''' True when constructor code or Load first reads it.
    ''' </summary>
    Public isDataView As Boolean = True
    Public ShowSysDef As Boolean
    Public ShowReadOnly As Boolean
    Public ShowUom As Boolean
    Public isManualSplitterChange As Boolean
    Public savedConsololeTabControl As Control
    Public savedAnchorChecked As Boolean
    Public Shared userProp As UserProperties
    Public isDataViewWithAttributes As Boolean
    Public isDataViewWithLocals As Boolean
    Public isManualSelection As Boolean
    Public closeApplication As Boolean
    Public AssigningToTargetAttribute As Boolean
    Private frmViewUpdateEnabled As Boolean
    Private inResize As Boolean
    Friend WithEvents MMReportOpts As System.Windows.Forms.ToolStripMenuItem

    Public displayUnableToLocateMessages As Boolean
    Public closedPKMList As KMPKMList
    Public localAppDir As String
    Public globalAppDir As String
    Public textCustPath As String
    Public circularReferencesDetected As Boolean
    Public directReferenceDetected As Boolean
    Public attributeWithCircularReferences As ElbeVik.KMEntAttribute
    Public toolTip1 As System.Windows.Forms.ToolTip

    Private largeIcons As Boolean
    Friend WithEvents tmrUpdateTreeTmr As System.Windows.Forms.Timer
    Private externalDocStarted As Boolean
    Private docName As String
    Public acProcess As System.Diagnostics.Process

    ''' <summary>
    ''' The leading backslash means the value joins directly onto a base directory that has no
    ''' trailing separator. As a Public Const, its text is copied into any referencing assembly at
    ''' compile time.
    ''' </summary>
    Public Const KMApplicationDirectory As String = "\episTree\episTree"
    Private PKMCount As Integer
    Private Const NUMBEROFPROPRTIES As Integer = 139
    Private Const PANELTOPUPPERHEIGHT As Integer = 136
    Private Const PANELTOPMIDHEIGHT As Integer = 74
    Private Const PANELTOPLOWERHEIGHT As Integer = 120
    Public inInsert As Boolean
    Public inUpdatingVariable As Boolean

    Public PrivateVaultPath As String
    Public PublicVaultPath As String

    Public XMLTextFilePath As String
    Public KMTextDOC As XmlDocument
    Public recentFilesDOC As XmlDocument

    Private pr_GSPanel As WizardPanelControl
    Private pr_RBPanel As ReportBuilder.ReportBuilderPanel
    Public gridSelectionColor As Color
    Private Const MIN_WIDTH_GS As Integer = 100
    Private Const MIN_WIDTH_TREE As Integer = 100
    Private Const MIN_WIDTH_RT_PNL As Integer = 0
    ''' <summary>
    ''' Because the value is a Const False, any If that tests it is resolved when the code compiles,
    ''' and the guarded branch cannot run without a rebuild.
    ''' </summary>
    Public Const TempFormatSwitch As Boolean = False
#Region " Windows Form Designer generated code "

    Private Change As Boolean
    Public osInfo As ClientInfo

    Private components As System.ComponentModel.IContainer
    Friend WithEvents MMReportsAssemblyTree As System.Windows.Forms.ToolStripMenuItem

    Private oNoteGridWidth As Integer
    Public ReadOnly VftPath As String
    Public dxfFileName As String
    Public dxfFileOpening As Boolean
    Private BundleFolderOverride As String
    Private BundlePath As String
    Public ReadOnly FileLinkPath As String

#Region "Form Level Object Declarations"
    Public Shared frmEmpty As pnlGrid
    Public Shared frmAtt As pnlGrid
    Public Shared frmDerivation As pnlGrid
    Public Shared frmComments As pnlGrid
    Public Shared frmRefFile As pnlGrid
    Public Shared frmGlobal As pnlGrid
    Public Shared frmLocal As pnlGrid
    Public Shared frmTest As pnlGrid
    Public Shared formSearch As frmSearch
    Public Shared formView As frmViewer
    Public Shared formReportOpts As frmReportOptions
    Public Shared formVarDefinition As frmVarDefinition
    Public Shared formAlertManager As frmAlertMgr
    Public Shared formEditModuleText As frmEditModuleText
    Public Shared formOptions As frmOptions
    Public Shared formWebShare As WebShare
    Public Shared formAbout As About

    Public Shared bTextFromResourceFile As Boolean
    Public Shared flexGrid_SetList As Boolean

#End Region 'End Module Object Declarations

#Region "Form Variables"

    ' ******* Variable Declaration Section ******
    Friend Shared WithEvents MainForm As frmPKMMain

#Region " Module Level Variables "
    Public Shared selectionFromTheList As Boolean

    Public Shared CurrentTP As TabPage
    ''' <summary>
    ''' Being Shared, this is the single active PKM for the whole process, not one per window.
    ''' </summary>
    Public Shared CurrentPKM As PKM
    Public ReDisplay_Globals As Boolean

#Region "Form flags"
#End Region

    ''' <summary>
    ''' Reassigning this Shared WithEvents field rewires Shared Handles handlers to whichever tree
    ''' becomes current, so the handlers follow the switch with no manual AddHandler or
    ''' RemoveHandler.
    ''' </summary>
    Friend Shared WithEvents CurrentTreeDV As TreeViewWithControls

    Public Shared CurrentItem As ItemType
    Public Shared CurrentRefFileListParent As KMBaseObject
    Public Shared CurrentRefFileList As KMReferenceFileList
    Public Shared CurrentReferenceList As KMReferenceList

    Public Shared CurrentCommentListParent As KMBaseObject
    Public Shared CurrentCommentList As KMCommentList
    Public Shared CurrentDExpression As KMDExp
    Public Shared CurrentVariable As KMReference
    Public Shared CurrentVariableSaved As KMReference
    Public Shared CurrentCopiedVariable As KMReference
    Public Shared SavedPipedAttributeList As String
    Public Shared pipedAttributeListVariable As KMReference
    Public Shared pipedAttributeList As String

    'Current FlexGrid
    Public CurrentFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid

    Public Shared CurrentEntity As KMEntity
    Public Shared CurrentCopiedEntity As KMEntity
    Public Shared CurrentCopiedAttribute As KMEntAttribute
    Public Shared CurrentCopiedAttributeList As KMAttributeList
    Public Shared CurrentCopiedDExpressionList As KMAttDerivationExpressionList
    Public Shared CurrentCopiedRefFileList As KMReferenceFileList

    Public Shared CurrentCopiedCommentList As KMCommentList
    Public Shared CurrentCopiedReferencesList As KMReferenceList

    Public Shared CurrentAttribute As KMEntAttribute
    Public Shared CurrentDerivation As KMAttDerivation



    Public Shared CurrentGridType As KMGridType

    Public Shared ExternalFormSizeChanged As Boolean
    Public Shared EntComments As Boolean 'drag n drop to the control
    Public Shared EntRefFile As Boolean 'drag n drop to the control

    Public Shared MenusEnabled As Boolean 'For enabling/disabling editing menus
    Public Shared FormState As Integer 'For form resizing
    Public inLabelEdit As Boolean

    Private inMMOpen As Boolean


    Public loadingPanels As Boolean
    Private loadPanelsFlag As Boolean
    Public SearchFlag As Boolean
    Public SearchGoToFlag As Boolean
    Public LeftTreeviewFlag As Boolean 'Adding salve that will not clear Left Treeview
    Public inUpdateAfterTreeNodeSelectFlag As Boolean 'for some reason there were number of calls to this function made when moving from the tree to treeview
    Public inUpdateSubordinateGridsFlag As Boolean
    Public inDisplayPKMDataFlag As Boolean
    Public AddingToDockFlag As Boolean
    Public PasteErrorFlag As Boolean
    Public firstTimeDrawingRectangle As Boolean

    Public sRecentFile1 As String
    Public sRecentFile2 As String
    Public sRecentFile3 As String
    Public sRecentFile4 As String
    Public Shared LoadingTree As Boolean

#End Region ' Module Level Variables


#End Region 'End Form Variable declarations

#End Region

#Region "Windows API Declarations"
    ''' <summary>
    ''' A Declare without Ansi, Unicode or Auto marshals strings as ANSI. RetPath is ByRef, so the
    ''' native side can hand a new string back through it; Mono marshals a ByRef string only with
    ''' an explicit LPStr. The library is located only on the first
    ''' call, so a missing FileLinks.dll shows up as a DllNotFoundException at that call, not when
    ''' the form loads.
    ''' </summary>
    Public Declare Sub RefFileAPI_newLink Lib "FileLinks.dll" (ByVal path As String, <MarshalAs(UnmanagedType.LPStr)> ByRef RetPath As String, ByVal p2 As String)
    ''' <summary>
    ''' This follows the same marshaling and late library loading as RefFileAPI_newLink. It has no
    ''' third argument.
    ''' </summary>
    Public Declare Sub RefFileAPI_updateLink Lib "FileLinks.dll" (ByVal path As String, <MarshalAs(UnmanagedType.LPStr)> ByRef RetPath As String)

    ''' <summary>
    ''' FindExecutableA gets the program associated with an existing file and writes its path into
    ''' lpResult, which needs at least 260 characters of capacity. A return value above 32 means
    ''' success.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="FindExecutableA")>
    Public Shared Function FindExecutableA(ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' No CharSet is given, so strings marshal as ANSI and the runtime binds to the exported
    ''' ShellExecuteA. A result above 32 means success, and nShowCmd takes values such as
    ''' SW_SHOWNORMAL.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="ShellExecute")>
    Public Shared Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    End Function

    ''' <summary>
    ''' With hWndInsertAfter set to HWND_TOP (0), the window moves to the top of the Z order. The
    ''' call returns nonzero on success.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetWindowPos")>
    Public Shared Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' ShowWindow returns True if the window was visible before the call, not whether the call
    ''' succeeded.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowWindow")>
    Public Shared Function ShowWindow(ByVal hwnd As Integer, ByVal cmd As Integer) As Boolean
    End Function

    ''' <summary>
    ''' GetClassNameA writes at most nMaxCount characters, terminator included, into the buffer. It
    ''' returns the number copied, or 0 on failure.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetClassNameA")>
    Private Shared Function GetClassNameA(ByVal hWnd As Integer, ByVal lpClassname As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' A ByVal String in a Declare is marshaled in and out, so the caller must preallocate
    ''' lpszRemoteName, for example with Space(260), and set cbRemoteName to 260. For a local name
    ''' such as "Z:", a return of 0 means success, and the UNC path then ends at the first Chr(0).
    ''' </summary>
    Public Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer
    ''' <summary>
    ''' Auto binds to GetDriveTypeW on Unicode systems. Drive should be a root path with a trailing
    ''' backslash, such as "C:\". The result is 3 for a fixed disk and 4 for a network drive.
    ''' </summary>
    Private Declare Auto Function GetDriveType Lib "kernel32.dll" (ByVal Drive As String) As Integer
#End Region 'End Module-Level Declarations

End Class

Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid

'Creates and customizes the grid on the KMGrid document pane
Partial Class pnlGrid
    Inherits System.Windows.Forms.UserControl

    Private currentObject As Object
    Private currentOutlookData As System.Windows.Forms.IDataObject
    Private currentDataType As String
    Private EmptyClick As Boolean
    Private Const LABELLENGTH As Integer = 150
    Private Const LABELHEIGHT As Integer = 14
    Private tspos As System.Drawing.Point
    Public pathU As String = New String(CType("", Char()))
    Public pathO As String = ""
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_NOTOPMOST As Integer = -2
    Private Const SWP_NOACTIVATE As Integer = &H10
    Private isMouseDown As Boolean
    Private isRightMouseButton As Boolean
    Private inAutoEditing As Boolean
    Private isInsertBefore As Boolean
    Private droppedRow As Integer
    Private filepathFromDocumentConsole As String
    Private filepathFromExplorer As String
    Private isDragged As Boolean = False
    Public tKMGT As KMGridType

    Friend WithEvents tmrHandleDropFromOutlook As System.Windows.Forms.Timer
    Friend WithEvents tmrHandleDropFromExplorer As System.Windows.Forms.Timer
    'handles dropping custom menu lists and user dropdown lists
    Friend WithEvents tmrDroppedCombobox As System.Windows.Forms.Timer
    'needed to insert a delay in dynamic lookup updating of menus...
    Friend WithEvents tmrUpdateForms As System.Windows.Forms.Timer

    Public alreadyFocusedGrid As Boolean
    Private dynamicGlobalVariableEvaluation As Boolean
    Private quotedStrings(100) As String
    Private keywordsList As Collection
    Private functionsList As Collection
    Private twoArgFunctionsList As Collection
    Private oneArgFunctionsList As Collection
    Private shortKeywordsList As Collection
    Private PKMDepCollections As dependencyCollections
    Private maxDependencyOrder As Integer
    Private isDependencyCheckingAborted As Boolean
    Private targetOfAssignmentAttribute As ElbeVik.KMEntAttribute
    Private keyDownLastSelection As Integer
    Private isErrorChecking As Boolean
    Private errorPosition As Integer
    Private ec As emailConfig
    Private variableCheckCalledExprChecker As Boolean
    Public Shared ShowFlag As Boolean
    Public isDocked As Boolean
    Public isFunctionArgumentError As Boolean = False
    Public isInvalidFunctionArgument As Boolean = False
    Public isInvalidSyntax As Boolean = False
    Private isShiftKeyFullrowPressed As Boolean
    Private isQuestionCharPressed As Boolean
    Public condErrorList As Collection
    Private updatingDerivationAfterAttrChange As Boolean
    Private updatingAttributeAfterDerivChange As Boolean

    Friend WithEvents currentGridTextBox As TextBox
    Friend WithEvents currentComboBox As ComboBox

    Private inResizeFlag As Boolean
    Public MoveInProgressFlag As Boolean
    Private RowRangeFirst As Integer
    Private RowRangeLast As Integer
    Private currentColSel As Integer
    Private hdCommand As HighlightDisplayCommand
    Private localVarMode As Boolean
    Private savedFirstIndex As Integer
    Private savedNumberofChars As Integer
    Private savedHighlight As TextHighlightStyle
    Private savedRow As Integer
    Private savedCol As Integer
    Public gridBackcolor As System.Drawing.Color
    Public afterKeyUpDownFlag As Boolean
    Public gridAttList As ElbeVik.KMAttributeList
    Private TempPKM As ElbeVik.PKM

    Private WithEvents tMainForm As frmPKMMain

    Private MoveFromToolBar As Boolean
    Private DroppedDOM As System.Xml.XmlDocument
    Private draggedInRow As Integer
    Private draggedInCol As Integer
    Private cells(10) As String
    Private RestoreRow As Boolean = False
    Private clickedOnRow As Integer
    Private dragBoxFromMouseDown As System.Drawing.Rectangle
    Private indexOfItemUnderMouseToDrag As Integer
    Private indexOfItemUnderMouseToDrop As Integer
    Private screenOffset As System.Drawing.Point
    Private InDragMode As Boolean = False
    Private DragRow As Integer = -1
    Private DragRowSel As Integer = -1
    Private DragCol As Integer = -1

    Public WithEvents pnlHeader As System.Windows.Forms.ToolStrip
    Public WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdUndock As System.Windows.Forms.ToolStripButton
    Private DragColSel As Integer = -1
    Public WithEvents btnOpenOptions As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents lblIcon As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdVerify As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenInDocumentViewerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Public WithEvents flexGrid As C1.Win.C1FlexGrid.C1FlexGrid

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    Friend WithEvents bDefineSource As System.Windows.Forms.Button

    Friend WithEvents cbViewInDocViewer As System.Windows.Forms.CheckBox

    Private Const SHGFI_SMALLICON = &H1
    Private Const SHGFI_LARGEICON = &H0
    Dim nIndex = 0
    Private Const SHGFI_USEFILEATTRIBUTES = &H10

    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal flags As Integer) As Boolean
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal cmd As Integer) As Boolean
    Public Declare Sub SwitchToThisWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal fAltTab As Boolean)

    Public Sub New(ByVal KMGT As KMGridType)
        InitializeComponent()
        InitializeLists()
        afterKeyUpDownFlag = False
        MoveInProgressFlag = False
        tmrHandleDropFromOutlook = New System.Windows.Forms.Timer
        tmrHandleDropFromExplorer = New System.Windows.Forms.Timer
        tmrDroppedCombobox = New System.Windows.Forms.Timer
        tmrUpdateForms = New System.Windows.Forms.Timer
        tKMGT = KMGT
        pnlGridLoadControlText()
        OpenFileDialog1.DereferenceLinks = False
        ec = New emailConfig
        PopulateXml()
        tMainForm = CurrentMainForm
        PanelFocus.AddFocusHandlers(Me)
        LoadIcon()
    End Sub

    Private Sub PopulateXml()
        Try
            Dim configDoc As New System.Xml.XmlDocument
            configDoc.XmlResolver = Nothing
            configDoc.Load(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\episTree\episTree\userEmailConfig.xml")
            Dim node As System.Xml.XmlElement
            Dim root As System.Xml.XmlElement = CType(configDoc.SelectSingleNode("emailConfig"), System.Xml.XmlElement)
            node = CType(root.SelectSingleNode("smtpServer"), System.Xml.XmlElement)
            ec.smtpServer = node.InnerText
            node = CType(root.SelectSingleNode("emailAddress"), System.Xml.XmlElement)
            ec.emailAddress = node.InnerText
            node = CType(root.SelectSingleNode("requiresAuth"), System.Xml.XmlElement)
            ec.requiresAuth = CBool(node.InnerText)
            node = CType(root.SelectSingleNode("userName"), System.Xml.XmlElement)
            ec.userName = node.InnerText
            node = CType(root.SelectSingleNode("userPasswd"), System.Xml.XmlElement)
            ec.userPasswd = node.InnerText
        Catch ex As Exception
        End Try
    End Sub
End Class

' Declares the Win32 window-management functions and constants a viewer form uses, holds state
' about an external application's process and its window handles, and finds that application's
' top-level windows by their titles. testfuncDoc clears docWindow and, when documentName is set,
' runs EnumWindows with EnumWindowsProcDoc as its callback. The callback reads applicationName,
' documentName and OutlookAppName and writes any matches into the shared fields docWindow and
' appWindow, so those names must be set before a search. The constructor stores the main form,
' builds the controls and then attaches the focus handlers, in that order.
Option Strict Off
Option Explicit On
Imports PKM
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports Keyoti.RapidSpell
Imports System.Runtime.InteropServices

Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form

    Public isMaxChecked As Boolean
    Dim dragBoxFromMouseDown As Rectangle
    Dim screenOffset As Point

    Public MyDropCursor As System.Windows.Forms.Cursor
    Private MyNormalCursor As System.Windows.Forms.Cursor
    Private MyNoDropCursor As System.Windows.Forms.Cursor
    Private strTextInTopoffRelative As String

    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Long, ByVal idAttachTo As Long, ByVal fAttach As Long) As Long

    ''' <summary>
    ''' EnumWindowsProcDoc uses GWL_HWNDPARENT to read a top-level window's owner, then GWL_EXSTYLE
    ''' and WS_EX_TOOLWINDOW to accept an owned window only when its owner is a tool window.
    ''' </summary>
    Private Const GWL_EXSTYLE As Long = (-20)
    Private Const GWL_HWNDPARENT As Long = (-8)
    Private Const WS_EX_TOOLWINDOW As Long = &H80&
    Private Const tr As Integer = -1
    ''' <summary>
    ''' EnumWindowsProcDoc tests GWL_STYLE against WS_VISIBLE, WS_DISABLED and WS_CHILD, masking one
    ''' bit at a time.
    ''' </summary>
    Private Const GWL_STYLE As Integer = (-16)
    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_DISABLED As Integer = &H8000000
    Private Const WS_CHILD As Long = &H40000000
    Private Const WM_GETTEXT As Integer = &HD
    Private Const WM_CLOSE As Integer = &H10
    Private Const WM_QUIT As Integer = &H12
    Public WithEvents pnlHeader As System.Windows.Forms.ToolStrip
    Public WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdUndock As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblIcon As System.Windows.Forms.ToolStripLabel
    Private Const WM_DESTROY As Integer = &H2
    Private Const WM_COMMAND As Integer = &H111
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_CHAR As Integer = &H102
    Private Const GW_HWNDNEXT As Integer = 2
    Private Const GW_HWNDPREV As Integer = 3
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const SC_CLOSE As Integer = &HF060&
    Private Const WM_CHILDACTIVATE As Integer = &H22 '  child window is moved or sized, or the system menu is clicked
    Private Const WM_MDIRESTORE As Integer = &H223 ' A multiple-document interface (MDI) child window is restored from the maximized or minimized state.
    Private Const WM_MDIDESTROY As Integer = &H221 ' MDI child window is destroyed
    Private Const WM_MDIACTIVATE As Integer = &H222 'MDI child window is about to be activated

    Private Const WM_SETFOCUS As Integer = 7 ' to bring a window to foreground and set focus to it
    Private Const WM_ACTIVATE As Integer = 6 'to bring a window to foreground

    Private Const SW_HIDE As Integer = 0
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_SHOWNORMAL As Integer = 1
    Private Const SW_SHOW As Integer = 5
    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const HWND_TOP As Integer = 0
    Private Const HWND_BOTTOM As Integer = 1
    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_NOTOPMOST As Integer = -2
    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOZORDER As Integer = &H4
    Private Const SWP_NOREDRAW As Integer = &H8
    Private Const SWP_NOACTIVATE As Integer = &H10
    Private Const SWP_FRAMECHANGED As Integer = &H20
    Private Const SWP_SHOWWINDOW As Integer = &H40
    ''' <summary>
    ''' Its value, 128, is also the character size of the title buffer that EnumWindowsProcDoc
    ''' passes with WM_GETTEXT.
    ''' </summary>
    Private Const SWP_HIDEWINDOW As Integer = &H80
    Private Const SWP_NOCOPYBITS As Integer = &H100
    Private Const SWP_NOOWNERZORDERW As Integer = &H200
    Private Const SWP_NOSENDCHANGING As Integer = &H400
    Dim horisontalStep As Integer ' number of ticks 
    Dim corelAppName As String
    Dim WordAppName As String
    Dim PowerPointAppName As String
    Dim OfficeImagingAppName As String
    Dim PictureViewerAppName As String
    Dim AcrobatAppName As String
    ''' <summary>
    ''' EnumWindowsProcDoc compares applicationName with this value; when they match, the file-name
    ''' check on the window title is skipped.
    ''' </summary>
    Dim OutlookAppName As String
    Dim ExplorerAppName As String
    Dim OutlookFullAppName As String
    Dim AccessAppName As String
    Dim VisioAppName As String
    Dim AutocadAppName As String
    Dim InventorAppName As String
    Dim projectAppName As String
    Dim myLocationX As Integer
    Dim myLocationY As Integer
    Dim mySizeWidth As Integer
    Dim mySizeHeight As Integer
    Dim myRectLeft As Long
    Dim myRectRight As Long
    Dim myRectTop As Long
    Dim myRectBottom As Long

    ''' <summary>
    ''' This is the signature EnumWindows expects for its callback: it receives each top-level
    ''' window handle and the lParam given to EnumWindows, and returning True asks for the next
    ''' window.
    ''' </summary>
    Private Delegate Function pEnumWindowsProc(ByVal hwnd As Integer, ByVal lParam As Integer) As Boolean

    Private Declare Function getRectLeft Lib "windinfo.dll" Alias "getRectLeft" (ByVal hwnd As Integer) As Integer
    Private Declare Function getRectRight Lib "windinfo.dll" Alias "getRectRight" (ByVal hwnd As Integer) As Integer
    Private Declare Function getRectTop Lib "windinfo.dll" Alias "getRectTop" (ByVal hwnd As Integer) As Integer
    Private Declare Function getRectBottom Lib "windinfo.dll" Alias "getRectBottom" (ByVal hwnd As Integer) As Integer
    Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Long, ByVal lpdwProcessId As Long) As Long


    ''' <summary>
    ''' The String lParam lets WM_GETTEXT copy a window title into a buffer the caller has already
    ''' allocated; the return value is the number of characters copied.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer

    Private savedFilePath As String

    Private toFinishDocumentDisplay As Boolean
    Public iconicCheckEnabled As Boolean = False

    Private Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' The delegate is called once for each top-level window until it returns False or the list
    ''' ends.
    ''' </summary>
    Private Declare Function EnumWindows Lib "user32.dll" (ByVal lpfn As pEnumWindowsProc, ByVal lParam As Integer) As Integer

    Private Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long

    Private Declare Function GetWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer

    Private Declare Function EndTask Lib "user32.dll" (ByVal hwnd As Integer, ByVal fShutDown As Boolean, ByVal fForce As Boolean) As Boolean
    Private inCloseTab As Boolean
    Private inCloseDocument As Boolean
    Public externalFormCounter As Integer
    Private titleCheckEnabled As Boolean = False
    Private isRestoreEnabled As Boolean
    Private isNewDoc As Boolean

    Private Declare Function GetShellWindow Lib "user32.dll" () As Integer

    Private isZoomedState As Boolean
    Private savedZoomedState As Boolean


    Declare Function LoadCursorFromFile Lib "user32" Alias _
        "LoadCursorFromFileA" (ByVal lpFileName As String) As Integer

    Public inCloseAllProcesses As Boolean

    Public closedNextProcess As Boolean


    Public inOpeningDocument As Boolean


    Private transitionToForeground As Boolean

    Public myAppName As String

    Public isDocumentUpdateEnabled As Boolean

    Private Declare Function GetTopWindow Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' When the second argument is an Integer variable, this ByRef Integer overload is the exact
    ''' match, so the process id is written back into that variable.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As Integer, ByRef pid As Integer) As Integer
    Private Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function CloseWindow Lib "user32.dll" (ByVal hwnd As Integer) As Boolean
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal cmd As Integer) As Boolean
    Private Declare Function MoveWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Repaint As Boolean) As Boolean
    Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As Integer) As Boolean
    Private Declare Function IsZoomed Lib "user32.dll" (ByVal hwnd As Integer) As Boolean

    Private Declare Function IsIconic Lib "user32.dll" (ByVal hwnd As Integer) As Boolean

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As Integer
    Private Declare Function GetActiveWindow Lib "user32.dll" () As Integer

    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal flags As Integer) As Boolean

    Public Declare Sub SwitchToThisWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal fAltTab As Boolean)

    Public docWindows As Collection
    Public savedDocWindows As Collection
    Public documentName As String

    Public applicationName As String
    Public appName As String
    Public fname As String
    Public myProcess As New Process

    Public myPage As TabPage
    Public myPageIndex As Integer
    Private appNameWithExtension As String
    ''' <summary>
    ''' EnumWindowsProcDoc fills these handles, and 0 means no match. When several windows qualify,
    ''' the last one enumerated wins, because the callback never stops early.
    ''' </summary>
    Public appWindow, docWindow As Integer
    Private fgWindow As Integer
    Private processesCollection As Collection
    Private myProcIds() As Process
    Private tMainForm As frmPKMMain

    Public isDocked As Boolean

    Private myAlternator As Boolean
    Public WindowCheckCounter As Integer
    Private isMouseClicked As Boolean
    Private isMouseLifted As Boolean

    ''' <summary>
    ''' Only docWindow is reset here, so appWindow keeps an earlier handle if no window qualifies
    ''' now. The empty-name check also keeps the callback from matching every title, because IndexOf
    ''' with an empty string returns 0.
    ''' </summary>
    Private Sub testfuncDoc()
        docWindow = 0
        If documentName <> "" Then
            EnumWindows(AddressOf EnumWindowsProcDoc, 0)
        End If
    End Sub

    ''' <summary>
    ''' Runs once for each top-level window. A window counts only if its process name equals
    ''' applicationName (ProcessName has no .exe extension, and the comparison is case-sensitive),
    ''' if it is visible, enabled and not a child, and if it has no owner or its owner is a tool
    ''' window.
    ''' </summary>
    Public Function EnumWindowsProcDoc(ByVal hwnd As Integer, ByVal lParam As Integer) As Boolean
        Dim processId As Integer
        GetWindowThreadProcessId(hwnd, processId)
        Dim processName As String = ""
        Dim windowProcess As Process
        Dim textLength As Integer
        Dim maskedStyle As Integer
        Dim textBuffer As String
        ' If the process cannot be opened, for example because it has already exited, the window
        ' is skipped and EnumWindows goes on to the next one.
        Try
            windowProcess = Process.GetProcessById(processId)
            processName = windowProcess.ProcessName
        Catch ex As Exception
            Return True
        End Try
        If processName = applicationName Then
            Dim windowStyle As Integer = GetWindowLong(hwnd, GWL_STYLE)
            maskedStyle = windowStyle And WS_VISIBLE
            ' Each flag is checked by masking the full style value: the visible bit must be set,
            ' and the disabled and child bits must be clear.
            If maskedStyle = WS_VISIBLE Then
                maskedStyle = windowStyle And WS_DISABLED
                If maskedStyle <> WS_DISABLED Then
                    maskedStyle = windowStyle And WS_CHILD
                    If maskedStyle <> WS_CHILD Then
                        Dim windowTitle As String
                        Dim ownerWindow As Integer = GetWindowLong(hwnd, GWL_HWNDPARENT)
                        If ownerWindow = 0 Or (GetWindowLong(ownerWindow, GWL_EXSTYLE) And WS_EX_TOOLWINDOW) = WS_EX_TOOLWINDOW Then
                            ' A buffer of 128 spaces is handed to WM_GETTEXT. The returned length
                            ' trims the unused spaces, and a longer title is cut to fit the
                            ' buffer.
                            textBuffer = Space(SWP_HIDEWINDOW)
                            textLength = SendMessage(hwnd, WM_GETTEXT, SWP_HIDEWINDOW, textBuffer)
                            windowTitle = textBuffer.Substring(0, textLength)
                            ' Upper-casing both strings makes the search case-insensitive; a
                            ' result of -1 means the name is not in the title.
                            Dim namePosition As Integer = windowTitle.ToUpper().IndexOf(documentName.ToUpper())
                            ' For docWindow, the name must start the title, and either the
                            ' application must be Outlook or the name must equal the title's
                            ' extracted file name without its extension.
                            If namePosition = 0 AndAlso (applicationName = OutlookAppName Or documentName.ToUpper() = FileWithoutExtension(extractFileNameFromTitle(windowTitle)).ToUpper()) Then
                                docWindow = hwnd
                            End If
                            ' For appWindow, the name may appear anywhere under the same Outlook
                            ' or file-name test, but two titles are rejected: one that is exactly
                            ' the name, and one four characters longer that equals the name once
                            ' its extension is stripped. With documentName "Report", the title
                            ' "Report" is rejected, and so is "Report.doc" (length 6 + 4 = 10)
                            ' when its extension-less form is "Report". A title with more text
                            ' beginning with the name can set both handles.
                            If namePosition > -1 AndAlso (applicationName = OutlookAppName Or documentName.ToUpper() = FileWithoutExtension(extractFileNameFromTitle(windowTitle)).ToUpper()) AndAlso (Not windowTitle.ToUpper().Equals(documentName.ToUpper()) And Not (windowTitle.Length = documentName.Length + 4 And FileWithoutExtension(windowTitle).ToUpper().Equals(documentName.ToUpper()))) Then
                                appWindow = hwnd
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Always returns True, so every window is examined and later matches overwrite earlier
        ' ones.
        Return True
    End Function

#Region " Windows Form Designer generated code "

    Friend WithEvents TabPanel1 As System.Windows.Forms.Panel
    Public WithEvents tbcConsole As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents dummyPanel As Panel
    Friend WithEvents grpDocument As System.Windows.Forms.GroupBox
    Friend WithEvents tmrCheckTabs1 As System.Windows.Forms.Timer
    Public dv As FindVars

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Stores the main form reference, builds the designer controls and runs LoadfrmViewerControls.
    ''' The PanelFocus handlers are attached last, after the controls have been created and loaded.
    ''' </summary>
    Public Sub New(ByVal MainForm As frmPKMMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.tMainForm = MainForm

        InitializeComponent()
        Me.LoadfrmViewerControls()
        PanelFocus.AddFocusHandlers(Me)
    End Sub

    ''' <summary>
    ''' components is disposed only when Dispose is called explicitly, not during finalization; the
    ''' base form then releases its own resources.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub


#End Region
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCloseDocument As System.Windows.Forms.Button
    Friend WithEvents txtViewerFilename As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cbxAnchor As System.Windows.Forms.CheckBox
    Public WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents CMClose As System.Windows.Forms.MenuItem
    Friend WithEvents btnCloseForm As System.Windows.Forms.Button

End Class

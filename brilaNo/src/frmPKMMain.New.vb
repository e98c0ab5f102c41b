Imports System.IO
Imports System.Xml

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The value-format tables (root Format-Tables) the item editor hands to ValueFormatter and
    ''' VftEditor; read from VftPath when the main form is made and saved back there.
    ''' </summary>
    Public Shared pkmDoc As XmlDocument

    ''' <summary>
    ''' The application framework makes the main form through My.Forms (MainForm in My Project\
    ''' Application.Designer.vb). localAppDir is the per-user folder under local application data,
    ''' globalAppDir the program's own folder with the shipped data files; files the user changes
    ''' (text dictionaries, format tables) are copied from there on first use.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MainForm = Me

        localAppDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & KMApplicationDirectory
        Directory.CreateDirectory(localAppDir)
        globalAppDir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        VftPath = localAppDir & "\FormatTables.vft"
        FileLinkPath = localAppDir & "\FileLink.lnk"
        OutlookMessageDirectory = localAppDir & "\Outlook Messages"

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' TabPage1 only holds the tab toolbar at design time (LayoutControls moves it to the
        ' selected model tab); model tabs must start at index 0 to line up with PKMList.
        TabControl1.TabPages.Remove(TabPage1)
        ' The report options panel's menu flag is the Reports > Summary > Options item.
        MMReportOpts = MMEditReports

        osInfo = New ClientInfo
        toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        UnreachableHosts = New System.Collections.ArrayList
        ' The drop preview DrawDockRectangle sizes, places and shows while a panel is docked.
        frmRectDisplay = New Form
        frmRectDisplay.ShowInTaskbar = False
        frmRectDisplay.StartPosition = FormStartPosition.Manual
        userProp = New UserProperties
        userProp.PopulateUserPropertiesFromFile(KMApplicationDirectory)
        ec = New emailConfig
        PopulateEmailConfigFromFile()

        If Not File.Exists(VftPath) Then File.Copy(globalAppDir & "\FormatTables.vft", VftPath)
        pkmDoc = New XmlDocument
        pkmDoc.Load(VftPath)

        initializeKMMessagesAndControls(False)
        initRecentFiles()
        SetRecentFilesMenu()
    End Sub

End Class

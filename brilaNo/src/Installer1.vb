Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Configuration
Imports System.IO

<RunInstaller(True)> Public Class Installer1
    Inherits System.Configuration.Install.Installer
    Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
        'Add initialization code after the call to InitializeComponent
    End Sub


    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)

        'Move aspr_keys.ini request
        Try
            MyBase.Install(stateSaver)
            Dim newloc As String = "c:\Program Files\episTree\episTree U"
            Dim oldloc As String = "c:\Program Files\QUAVARIA\episTree U"
            ' Moves are best-effort: any exception, such as a missing source or an existing
            ' target, is swallowed so installation carries on.
            File.Move(oldloc & "\aspr_keys.ini", newloc & "\aspr_keys.ini")

        Catch ex As Exception

        End Try

        Try
            Dim newloc As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\episTree\episTree"
            Dim oldloc As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\QUAVARIA\episTree"
            ' File.Move does not create folders, so the target comes first; if the first move
            ' fails, the second is not tried.
            If Not Directory.Exists(newloc) Then Directory.CreateDirectory(newloc)
            File.Move(oldloc & "\userProperties.xml", newloc & "\userProperties.xml")
            File.Move(oldloc & "\recentFilesDOC.xml", newloc & "\recentFilesDOC.xml")
        Catch ex As Exception

        End Try
    End Sub

End Class

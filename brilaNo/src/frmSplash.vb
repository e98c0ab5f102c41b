''' <summary>
''' Splash screen the application framework shows while frmPKMMain loads (My Project\
''' Application.Designer.vb). It shows the splash image of the running edition, as frmDummy does.
''' </summary>
Public Class frmSplash

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case frmPKMMain.AppType
            Case ApplicationType.evmeTra
                Me.picSplash.Image = My.Resources.episTreeU_Splash
            Case Else
                Me.picSplash.Image = My.Resources.episTree_Splash
        End Select
    End Sub

End Class

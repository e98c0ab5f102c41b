''' <summary>
''' Help / About: product name, version, copyright and description of this build. Closing it
''' enables the menu item again.
''' </summary>
Public Class About

    Public Sub New()
        InitializeComponent()
        With My.Application.Info
            Me.Text = "About " & .ProductName
            lblProduct.Text = .ProductName
            lblVersion.Text = "Version " & .Version.ToString
            lblCopyright.Text = .Copyright
            lblDescription.Text = .Description
        End With
        LoadfrmAboutControls()
    End Sub

    ''' <summary>
    ''' Customised captions replace the built-in ones; an empty lookup keeps them.
    ''' </summary>
    Public Sub LoadfrmAboutControls()
        Dim strControlText As String
        strControlText = TextCust.GetControlText("frmAbout.Text")
        If strControlText.Length > 0 Then Me.Text = strControlText
        strControlText = TextCust.GetControlText("frmAbout.btnOK.Text")
        If strControlText.Length > 0 Then btnOK.Text = strControlText
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub About_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If frmPKMMain.formAbout Is Me Then frmPKMMain.formAbout = Nothing
        If frmPKMMain.MainForm IsNot Nothing Then frmPKMMain.MainForm.MMHelpAbout.Enabled = True
    End Sub
End Class

''' <summary>
''' Asks for the folder dragged items are saved to. The two names are the user properties that
''' hold the folder and the "do not ask again" choice; both are written and saved only on OK.
''' </summary>
Public Class frmSetProperties

    Private pathProperty As String
    Private skipProperty As String

    Public Sub New(ByVal PathPropertyName As String, ByVal SkipPropertyName As String)
        InitializeComponent()
        pathProperty = PathPropertyName
        skipProperty = SkipPropertyName
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    ' Read when shown, since callers may change the stored folder after making the form.
    Private Sub frmSetProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtFolder.Text = CallByName(frmPKMMain.userProp, pathProperty, CallType.Get)
        cbxSkipPrompt.Checked = CallByName(frmPKMMain.userProp, skipProperty, CallType.Get)
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, starting at sFolder when it exists. sFolder receives the
    ''' choice, or "" on cancel, and the same is returned.
    ''' </summary>
    Public Shared Function GetFolderLocation(ByRef sFolder As String) As String
        Using dlg As New FolderBrowserDialog
            If sFolder <> "" AndAlso System.IO.Directory.Exists(sFolder) Then dlg.SelectedPath = sFolder
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                sFolder = dlg.SelectedPath
            Else
                sFolder = ""
            End If
        End Using
        Return sFolder
    End Function

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim sFolder As String = txtFolder.Text
        If GetFolderLocation(sFolder) <> "" Then txtFolder.Text = sFolder
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        CallByName(frmPKMMain.userProp, pathProperty, CallType.Let, txtFolder.Text.Trim)
        CallByName(frmPKMMain.userProp, skipProperty, CallType.Let, cbxSkipPrompt.Checked)
        My.Forms.frmPKMMain.saveUserProperties()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class

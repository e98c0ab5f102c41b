''' <summary>
''' Dialog that asks how a dragged URL should be handled. It uses radio buttons whose Tag holds a
''' WebArchive.WebArchiveType, and a checkbox that skips the prompt. The constructor preselects the
''' stored choice, Apply saves both values to frmPKMMain.userProp before closing with OK, and Cancel
''' closes without saving.
''' </summary>
Public Class SuppressibleRadioOption

   Private Property UrlOption() As WebArchive.WebArchiveType
      Get
         ' Returns the Tag of the first checked radio button, or the enum's default value if none
         ' is checked.
         For Each ctl As Object In Me.grpWebBasedEmail.Controls
            If ctl.GetType Is GetType(RadioButton) AndAlso ctl.Checked Then
               Return CType(ctl.tag, WebArchive.WebArchiveType)
            End If
         Next
      End Get
      Set(ByVal Value As WebArchive.WebArchiveType)
         For Each ctl As Object In Me.grpWebBasedEmail.Controls
            If ctl.GetType Is GetType(RadioButton) Then
               ' Checks only radio buttons whose Tag equals Value and unchecks every other one.
               ctl.Checked = ctl.Tag = Value
            End If
         Next
      End Set
   End Property
   Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click

      frmPKMMain.userProp.UrlDragAction = UrlOption
      frmPKMMain.userProp.skipPromptforUrlDragAction = Me.cbxDisplayProps.Checked
      frmPKMMain.saveUserProperties()
      Try
         Me.DialogResult = Windows.Forms.DialogResult.OK
         Me.Close()
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try

   End Sub
   Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub
   Public Sub New()

      InitializeComponent()
      ' Runs after InitializeComponent, because the radio buttons exist only from then on.
      Me.UrlOption = frmPKMMain.userProp.UrlDragAction
      Me.DialogResult = Windows.Forms.DialogResult.None
   End Sub
End Class

Public Class frmTip

  ' **********************************************************************************************
  '   This is the Tip form. 
  ' **********************************************************************************************

  Private NumberOfDisplaySets As Integer = 15

  Private Sub frmTip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    frmPKMMain.userProp.skipTip = chkSkipTip.Checked
    frmPKMMain.saveUserProperties()
    frmPKMMain.formTips = Nothing
  End Sub

  Private Sub frmTip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim CurrentTipIndex As Integer

    ' Read tip index from USER properties XML file 
    CurrentTipIndex = frmPKMMain.userProp.CurrentTipIndex

    ' Set Don't show again to the current value from the user properties file
    chkSkipTip.Checked = frmPKMMain.userProp.skipTip

    ' Get next tip index
    If CurrentTipIndex < 1 Then
      CurrentTipIndex = 1
    Else
      ' Each opening advances the tip, so every showing presents the next one. With no tips the
      ' count is 0 and the index falls back to 1.
      CurrentTipIndex += 1
      If CurrentTipIndex > GetNumberOfTips() Then
        CurrentTipIndex = 1
      End If
    End If

    ' Write new index value back to userProperties file
    frmPKMMain.userProp.CurrentTipIndex = CurrentTipIndex
    ' The index is saved at once, so the advance persists however the form is closed.
    frmPKMMain.saveUserProperties()

    ' fill dialog fields with values from the Userprop file and Tips Language specific files
    ' The index for the current tip must be determined.
    SetTipUsingIndex(CurrentTipIndex)

    ' put Tip in center of application window
    Dim lx, ly As Double
    ' Example: main at (100,50), 800x600, gives centre (500,350); a 488x322 tip goes to (256,189).
    lx = frmPKMMain.Location.X + frmPKMMain.Width / 2
    ly = frmPKMMain.Location.Y + frmPKMMain.Height / 2
    Me.Location = New System.Drawing.Size(lx - Me.Width / 2, ly - Me.Height / 2)

    ' Replace default language strings with values from Language file for current language
    SetControlText("frmTip.Title.text", Me.Text)
    ' Me.Text and each control's Text are properties passed ByRef, so VB copies the new value back
    ' into the property after the call returns.
    SetControlText("frmTip.chkSkipTip.text", chkSkipTip.Text)
    SetControlText("frmTip.cmdNext.text", cmdNext.Text)
    SetControlText("frmTip.cmdClose.text", cmdClose.Text)
  End Sub

  Public Sub SetControlText(ByRef DictionaryKey As String, ByRef ControlTextToUpdate As String)
    Dim sNewText As String
    sNewText = GetControlText(DictionaryKey)
    ' An empty lookup leaves the caption as it is, so a language file without these keys keeps the
    ' designer's English text.
    If sNewText.Length > 0 Then
      ControlTextToUpdate = sNewText
    Else
      ' No replacement value found, leave the CurrentText as is
    End If
  End Sub

  Public Sub SetTipUsingIndex(ByRef Index As Integer)

    Dim CurrentLabelSubjectText As String
    Dim CurrentLabelTopicText As String
    Dim CurrentLabelText As String
    Dim DictionaryKey As String

    ' Get Values that correspond to the current Index
    DictionaryKey = "frmTip.lblSubject." & Index
    CurrentLabelSubjectText = GetControlText(DictionaryKey)
    DictionaryKey = "frmTip.lblTopic." & Index
    CurrentLabelTopicText = GetControlText(DictionaryKey)
    DictionaryKey = "frmTip.lblText." & Index
    CurrentLabelText = GetControlText(DictionaryKey)

    ' All three parts must be found before anything changes; otherwise the previous tip (or
    ' designer text) stays on screen.
    If CurrentLabelSubjectText.Length > 0 And CurrentLabelTopicText.Length > 0 And CurrentLabelText.Length > 0 Then
      ' Replace the contents of the caption objects with the current values
      lblSubject.Text = CurrentLabelSubjectText
      lblTopic.Text = CurrentLabelTopicText
      lblText.Text = CurrentLabelText

      ' Set the picture on the form to correspond to the proper Subject
      SetImage(CurrentLabelSubjectText)
    End If

  End Sub

  Public Sub SetImage(ByRef Subject As String)
    ' Subject text values must match the .text entries in the language file
    Select Case Subject
      Case "Email"
        Me.picSubjectImage.Image = My.Resources.Resources.email_75
      Case "Web Content"
        Me.picSubjectImage.Image = My.Resources.Resources.web_75
      Case "Files"
        Me.picSubjectImage.Image = My.Resources.Resources.file_75
      Case "Notes"
        Me.picSubjectImage.Image = My.Resources.Resources.comment_75
      Case Else
        Me.picSubjectImage.Image = My.Resources.Resources.All4_75
    End Select
  End Sub

  Private Function GetNumberOfTips() As Integer
    Dim i As Integer
    Dim DictionaryKey As String
    Dim CurrentLabelText As String = "."

    i = 0
    ' The loop starts with "." so it runs at least once. It stops at the first missing subject
    ' key, so a gap in the numbering ends the count there.
    While CurrentLabelText.Length <> 0
      i += 1
      ' Get first element in the language dictionary file group for the Tips
      DictionaryKey = "frmTip.lblSubject." & i
      CurrentLabelText = GetControlText(DictionaryKey)
    End While
    ' I is incremented one time beyond the last language line item
    ' return the last complete structured index value
    GetNumberOfTips = i - 1
  End Function

  Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
    Dim NumberOfTips = 0

    ' Get the number of available tips
    NumberOfTips = GetNumberOfTips()

    'Get the currently displayed tip index from the X,Y,Index file and increment it
    frmPKMMain.userProp.CurrentTipIndex = frmPKMMain.userProp.CurrentTipIndex + 1

    ' If the incremented tip index value is greater than the number of available tips
    ' reset to 1 and write the value back to the file
    If frmPKMMain.userProp.CurrentTipIndex > NumberOfTips Then
      ' The count is recomputed on every click, so the wrap follows the current language file.
      frmPKMMain.userProp.CurrentTipIndex = 1
    End If
    ' Write the tip index to the userprop file
    frmPKMMain.saveUserProperties()

    ' Set the tip form fields using the new index
    SetTipUsingIndex(frmPKMMain.userProp.CurrentTipIndex)

  End Sub

  Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    ' Set skip the next time episTree starts up 
    frmPKMMain.userProp.skipTip = chkSkipTip.Checked

    ' Close the tip form and write the tip index to the userprop file
    frmPKMMain.saveUserProperties()

    ' Close the form
    Me.Close()
  End Sub

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    GUIModules.SetFormIcon(Me)
    ' Add any initialization after the InitializeComponent() call.
  End Sub
End Class

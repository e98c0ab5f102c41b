' Shows a modal message box built from a CheckedMsg object. Display fills numbered tokens into the
' message text, picks and lays out up to three buttons and an icon from the message's style bits,
' then shows the form and copies the suppress checkbox state back onto the message. ButtonSet
' records the MsgBoxResult each button stands for in Replies, indexed by the digit at the end of
' the button's name. Each click handler reads that table into SelectedReply and then hides the
' form, which ends ShowDialog and lets Display return the chosen result.
Option Strict On
Option Explicit On 
Public Class frmCheckedMsg
    Private CM As CheckedMsg
    Private ReplyButton As Integer = 0
    ''' <summary>
    ''' Indexed 1 to 3 by the trailing digit of Button1 to Button3, so slot 0 is not used by these
    ''' buttons.
    ''' </summary>
    Private Replies(3) As MsgBoxResult
    ''' <summary>
    ''' Kept across calls: if the dialog is closed without a button click, it still holds the
    ''' previous reply, or zero on a fresh form.
    ''' </summary>
    Private SelectedReply As MsgBoxResult
    Private ReSizing As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub ButtonSet(ByRef Btn As Button, ByVal txt As String, ByVal Result As MsgBoxResult)

        ' Takes only the last character of the name, so Button3 gives index 3; a name that does
        ' not end in a digit makes CInt throw, which Display's Catch then reports.
        Dim BtnIndex As Integer = (CInt(Mid(Btn.Name, Len(Btn.Name))))
        Btn.Visible = True
        Replies(BtnIndex) = Result
        Btn.Text = txt
        Btn.Visible = True

    End Sub
    Public Sub ImageSet(ByVal Img As PictureBox)
        ' Every icon picture is moved to the question picture's spot, so whichever icon is chosen
        ' appears in the same place.
        Img.Top = Me.PictureQuestion.Top
        Img.Left = Me.PictureQuestion.Left
        Img.Visible = True
    End Sub


    Public Function Display(ByVal xMsg As CheckedMsg, ByVal Hdr As String, ByVal ParamArray SubList() As String) As MsgBoxResult
        Dim x As Integer
        Dim sMsg As String = xMsg.MessageText
        Dim sSub As String
        Dim sToken As String
        Dim Btn1Left As Integer
        Dim Btn2Left As Integer
        Dim Btn3Left As Integer
        Dim FormSpacing As Integer
        Dim MsgBoxStyle As MsgBoxStyle
        Dim FormHeight As Integer
        Dim FormWidth As Integer
        Dim Margin As Integer
        Dim MsgBoxAction As MsgBoxStyle

        Try
            CM = xMsg

            If Not (CM.Title Is Nothing) Then
                Me.Text = CM.Title
            End If

            ' Each argument replaces a token numbered from 1. For example, with SubList =
            ' {"a.txt"} every "{&1}" in the text becomes "a.txt"; with no arguments UBound is -1
            ' and the text is used unchanged.
            If UBound(SubList) >= 0 Then
                For x = 0 To UBound(SubList)
                    sSub = SubList(x)
                    sToken = "{&" & (x + 1).ToString & "}"
                    sMsg = sMsg.Replace(sToken, sSub)
                Next
            End If

            Me.Label1.Text = sMsg
            FormHeight = Me.Height
            FormWidth = Me.Width
            Margin = 10 'The margin between the buttons

            ' Keeps only the button bits 1, 2 and 4, so YesNoCancel (3) and RetryCancel (5) arise
            ' as combinations of them, and icon bits do not affect the choice of buttons.
            MsgBoxAction = (CM.Style And (MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNo))
            Select Case MsgBoxAction
                Case MsgBoxStyle.OkOnly
                    'Resize it in case the button size increases the width
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(205, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button2, "OK", Microsoft.VisualBasic.MsgBoxResult.Ok)
                    ' A single OK button uses the middle slot, Button2, placed to the right of the
                    ' checkbox.
                    Me.Button2.Left = Me.chkSuppress.Left + Me.chkSuppress.Width + Margin
                    Btn2Left = Me.Button2.Left
                    ' The height stacks the label, the button row and one margin; the width ends
                    ' one margin past the rightmost button.
                    FormHeight = Me.Label1.Bottom + Me.Button2.Height + Margin
                    FormWidth = Me.Button2.Right + Margin
                    Me.Button1.Visible = False
                    Me.Button3.Visible = False
                Case MsgBoxStyle.OkCancel
                    ' The proposed label width grows with the button row: 205 for one button, 270
                    ' for two and 339 for three.
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(270, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button1, "OK", Microsoft.VisualBasic.MsgBoxResult.Ok)
                    ButtonSet(Button3, "Cancel", Microsoft.VisualBasic.MsgBoxResult.Cancel)
                    Me.Button1.Left = Me.chkSuppress.Right + Margin
                    Me.Button3.Left = Me.Button1.Right + Margin
                    Btn1Left = Me.Button1.Left
                    Btn3Left = Me.Button3.Left
                    FormHeight = Me.Label1.Bottom + Me.Button3.Height + Margin
                    FormWidth = Me.Button3.Right + Margin
                    Me.Button2.Visible = False
                Case MsgBoxStyle.YesNo
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(270, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button1, "Yes", Microsoft.VisualBasic.MsgBoxResult.Yes)
                    ButtonSet(Button3, "No", Microsoft.VisualBasic.MsgBoxResult.No)
                    Me.Button1.Left = Me.chkSuppress.Right + Margin
                    Me.Button3.Left = Me.Button1.Right + Margin
                    Btn1Left = Me.Button1.Left
                    Btn3Left = Me.Button3.Left
                    FormHeight = Me.Label1.Bottom + Me.Button3.Height + Margin
                    FormWidth = Me.Button3.Right + Margin
                    Me.Button2.Visible = False
                Case MsgBoxStyle.YesNoCancel
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(339, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button1, "Yes", Microsoft.VisualBasic.MsgBoxResult.Yes)
                    ButtonSet(Button2, "No", Microsoft.VisualBasic.MsgBoxResult.No)
                    ButtonSet(Button3, "Cancel", Microsoft.VisualBasic.MsgBoxResult.Cancel)
                    Me.Button1.Left = Me.chkSuppress.Right + Margin
                    Me.Button2.Left = Me.Button1.Right + Margin
                    Me.Button3.Left = Me.Button2.Right + Margin
                    Btn1Left = Me.Button1.Left
                    Btn2Left = Me.Button2.Left
                    Btn3Left = Me.Button3.Left
                    FormHeight = Me.Label1.Bottom + Me.Button3.Height + Margin
                    FormWidth = Me.Button3.Right + Margin
                Case MsgBoxStyle.AbortRetryIgnore
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(339, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button1, "Abort", Microsoft.VisualBasic.MsgBoxResult.Abort)
                    ButtonSet(Button2, "Retry", Microsoft.VisualBasic.MsgBoxResult.Retry)
                    ButtonSet(Button3, "Ignore", Microsoft.VisualBasic.MsgBoxResult.Ignore)
                    Me.Button1.Left = Me.chkSuppress.Right + Margin
                    Me.Button2.Left = Me.Button1.Right + Margin
                    Me.Button3.Left = Me.Button2.Right + Margin
                    Btn1Left = Me.Button1.Left
                    Btn2Left = Me.Button2.Left
                    Btn3Left = Me.Button3.Left
                    FormHeight = Me.Label1.Bottom + Me.Button3.Height + Margin
                    FormWidth = Me.Button3.Right + Margin
                Case MsgBoxStyle.RetryCancel
                    Me.Label1.Size = Me.Label1.GetPreferredSize(New Size(270, Me.Label1.MaximumSize.Height))
                    ButtonSet(Button1, "Retry", Microsoft.VisualBasic.MsgBoxResult.Retry)
                    ButtonSet(Button3, "Cancel", Microsoft.VisualBasic.MsgBoxResult.Cancel)
                    Me.Button1.Left = Me.chkSuppress.Right + Margin
                    Me.Button3.Left = Me.Button1.Right + Margin
                    Btn1Left = Me.Button1.Left
                    Btn3Left = Me.Button3.Left
                    FormHeight = Me.Label1.Bottom + Me.Button3.Height + Margin
                    FormWidth = Me.Button3.Right + Margin
                    Me.Button2.Visible = False
            End Select

            ' FormHeight and FormWidth measure the content only, while the form's Height and Width
            ' include the window frame, so padding is added to both.
            Me.Height = FormHeight + 37 'Add border
            Me.Width = FormWidth + 16 'Add border
            ' Masks the icon bits 16, 32 and 64. Exclamation (48) is the Critical and Question
            ' bits together, so it reaches its own case; with no icon bit set, no picture is
            ' shown.
            MsgBoxStyle = (CM.Style And (MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.Information))
            Select Case MsgBoxStyle
                Case MsgBoxStyle.Information : ImageSet(PictureInformation)
                Case MsgBoxStyle.Exclamation : ImageSet(PictureExclamation)
                Case MsgBoxStyle.Question : ImageSet(PictureQuestion)
                Case MsgBoxStyle.Critical : ImageSet(PictureCritical)
            End Select
            Me.LinkLabel1.Text = xMsg.LinkLabelText
            Me.LinkLabel1.Location = xMsg.LinkLabelPosition
            ' The link is only made visible when the message supplies text, and it is not hidden
            ' again here.
            If Me.LinkLabel1.Text.Length > 0 Then Me.LinkLabel1.Visible = True
            Me.chkSuppress.Left = 40
            ' The checkbox and the buttons share one row, one margin below the label's final
            ' bottom.
            Me.chkSuppress.Top = Me.Label1.Bottom + Margin
            Me.Button1.Top = Me.Label1.Bottom + Margin
            Me.Button2.Top = Me.Label1.Bottom + Margin
            Me.Button3.Top = Me.Label1.Bottom + Margin

            ' Reapplies the left positions computed in the layout switch; for a button that a case
            ' leaves hidden, the local is still 0.
            Me.Button1.Left = Btn1Left
            Me.Button2.Left = Btn2Left
            Me.Button3.Left = Btn3Left
            ' Blocks until a button handler hides the form or the user closes it, and only then is
            ' the suppress flag copied back.
            Me.ShowDialog()
            xMsg.Suppress = Me.chkSuppress.Checked
        Catch ex As Exception
            ' Any failure, including one during layout, is shown to the user, and Display still
            ' returns the current SelectedReply.
            MsgBox("frmCheckedMsg: " & vbCrLf & ex.ToString)
        End Try

        Return SelectedReply

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SelectedReply = Replies(1)
        ' Hiding ends the modal ShowDialog in Display without disposing the form, so Replies and
        ' SelectedReply remain readable.
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelectedReply = Replies(2)
        Me.Hide()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SelectedReply = Replies(3)
        Me.Hide()
    End Sub

    Private Sub chkSuppress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSuppress.CheckedChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        ' Only the exact caption "Learn More..." opens help, a page inside a compiled HTML help
        ' file in the application directory, reached through the ms-its protocol; any other link
        ' text does nothing on click.
        If Me.LinkLabel1.Text = "Learn More..." Then

            Dim p As Process
            p = New Process
            Dim URL As String = "ms-its:file:\\" & My.Application.Info.DirectoryPath & "\episTree.chm::/Webmail.htm"
            p.StartInfo.FileName = URL
            p.Start()
            ' Dispose releases only this Process object; the help viewer it started keeps running.
            p.Dispose()

        End If

    End Sub
End Class

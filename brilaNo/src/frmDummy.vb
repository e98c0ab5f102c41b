' Shows the trial and activation dialog and reports the user's choice through DialogResult. The
' constructor builds the instruction text from the days left and the product ID, and disables
' Trial once the trial has run out. Trial and Cancel close the form with OK or Cancel. Activate
' first checks that the program folder is writable. It then asks the KeyGenerator web service for
' a key bound to this machine's hardware ID, registers that key, saves user details in the
' registry, and returns Yes on success or No on failure. The numberOfTries field carries state
' across Activate clicks.
Imports System.Environment
Imports System.Reflection
Imports NewTab.Security.Enlicense


Public Class frmDummy

    ''' <summary>
    ''' Holds the productID passed to the constructor; it decides whether Buy is hidden, which
    ''' purchase page opens, what is sent to the key service, and the registry subkey name.
    ''' </summary>
    Dim product As String

    Public Sub New(ByVal daysLeft As Integer, ByVal productID As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Select Case frmPKMMain.AppType
            ' The splash image depends on the application type held by frmPKMMain.
            Case brilaNo.ApplicationType.evmeTra
                Me.PictureBox2.Image = My.Resources.episTreeU_Splash
            Case Else
                Me.PictureBox2.Image = My.Resources.episTree_Splash
        End Select

        Me.Text = "Activate " & TextCust.GetMessageText("MessageHeader")
        Me.Visible = False

        Me.Label1.Text = daysLeft.ToString & " days left on your trial."

        Me.numberOfTries = 0
        Me.lblInstructions.Text = ""

        product = productID

        ' Hides Buy for these three product IDs, although btnPurchase_Click still has cases for
        ' them.
        If product = "episDR01" Or product = "episP001" Or product = "episD001" Then
            Me.btnPurchase.Visible = False
        End If

        ' A daysLeft of zero or less disables Trial, which leaves only Activate or Cancel.
        If daysLeft > 0 Then
            Me.btnTrial.Enabled = True
            Me.lblInstructions.Text &= vbNewLine & "- You have " & daysLeft & " days left to activate the program."
            Me.lblInstructions.Text &= vbNewLine & "- You must be connected to the Internet to activate this program."
            Me.lblInstructions.Text &= vbNewLine & "- To run the trial version, click the Trial button."
        Else
            Me.lblInstructions.Text &= vbNewLine & "- Your trial has expired."
            Me.lblInstructions.Text &= vbNewLine & "- You must be connected to the Internet to activate this program."
            Me.btnTrial.Enabled = False
        End If

        Me.lblInstructions.Text &= vbNewLine & vbNewLine & "To activate now: " & vbNewLine & vbNewLine & _
        "1. Make sure you are connected to the Internet." & vbNewLine & _
        "2. Enter the purchase code you received when you bought this program." & vbNewLine & _
        "3. Enter your name." & vbNewLine & _
        "4. Click the Activate button."

    End Sub

    Private Sub me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Focus()
        Me.btnPurchase.Focus()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult on a modal form closes it; the caller tells Cancel from OK (run
        ' trial) by this value.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnTrial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrial.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Counts Activate clicks for the life of this form; the constructor sets it to zero.
    ''' </summary>
    Dim numberOfTries As Integer

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Dim currentStr As String
        Dim tempStr As String
        tempStr = Assembly.GetExecutingAssembly().Location
        Dim i As Integer
        ' Drops the file name from the assembly path to get its folder (Mono gives slashes).
        i = Math.Max(InStrRev(tempStr, "\"), InStrRev(tempStr, "/"))
        ' Left also drops the trailing separator, e.g. "C:\App\x.exe" gives i = 7 and keeps 6
        ' characters, "C:\App".
        tempStr = Microsoft.VisualBasic.Left(tempStr, i - 1)

        Try
            ' Creating the writer creates or empties te.txt; any exception here is taken to mean
            ' the folder cannot be written.
            Dim s As New IO.StreamWriter(tempStr & "\te.txt")
            s.Close()
        Catch ex As Exception
            Dim Msg As String
            Dim Header As String
            Msg = "Your user account does not have enough rights to activate episTree on this computer." & _
                    " You must be able to write to the episTree program folder to activate. " & _
                    "Please contact your system administrator."
            Header = TextCust.GetMessageText("MessageHeader")
            MsgBox(Msg, MsgBoxStyle.Exclamation, Header)
            Exit Sub
        End Try

        Dim hardwareKey As String
        ' Sending the hardware ID lets the service bind the returned key to this computer.
        hardwareKey = NewTab.Security.Enlicense.Enlicense.GetHardwareID()

        Dim purchaseCode As String
        purchaseCode = tbxPurchaseCode.Text.Trim()

        Dim regKey As String
        Dim webComplete As Boolean
        webComplete = False

        ' From the fourth click on, No is set and the form closes when the handler returns, but
        ' this attempt still runs, and a success later replaces No with Yes.
        numberOfTries += 1
        If numberOfTries > 3 Then
            Me.DialogResult = Windows.Forms.DialogResult.No
        End If

        Try
            Dim ws As New WebReference.KeyGenerator()
            regKey = ws.generateKey(purchaseCode, product, hardwareKey)
            Dim UN As String
            Dim CN As String
            Dim pos As Integer

            UN = "   "
            ' A good reply has the form "key|company". For example, with the bar at index 25 the
            ' key keeps 25 characters, CN gets the rest, and UN gets the key's last 20 characters.
            ' If the bar is at index 20 or lower, UN stays three spaces.
            pos = regKey.IndexOf("|")

            If pos > 0 Then
                CN = regKey.Substring(pos + 1)
                regKey = regKey.Substring(0, pos)
                If pos > 20 Then
                    UN = regKey.Substring(pos - 20)
                End If
            Else
                ' A reply with no bar, or with a bar at index 0, is handled as ERROR4 unless it is
                ' one of the three known error codes.
                If regKey <> "ERROR1" And regKey <> "ERROR2" And regKey <> "ERROR3" Then
                    regKey = "ERROR4"
                End If
            End If

            If regKey = "ERROR1" Then
                MsgBox("Invalid purchase code. Please check your purchase code and try again.", _
                        MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Exit Sub
            End If

            If regKey = "ERROR2" Then
                MsgBox("All available licenses for this purchase code have been used. To purchase additional licenses, please click the Buy Now button.", _
                        MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Exit Sub
            End If

            If regKey = "ERROR3" Then
                MsgBox("Processing error. Please try again in a few minutes. If this problem continues, contact Support.", _
                        MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Exit Sub
            End If

            If regKey = "ERROR4" Then
                MsgBox("Communication error. Please try again in a few minutes. If this problem continues, contact QUAVARIA Support.", _
                        MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Exit Sub
            End If

            ' The purchase code is read again from the textbox and trimmed, so it matches what was
            ' sent to the service.
            If Enlicense.RegisterKey(regKey, Me.tbxPurchaseCode.Text.Trim) Then
                webComplete = True
                MsgBox("Congratulations. You have successfully activated episTree!", _
                        MsgBoxStyle.OkOnly, TextCust.GetMessageText("MessageHeader"))
                Dim myRegKey As Microsoft.Win32.RegistryKey
                ' Values are written per user under a subkey for each product, so activating
                ' another product keeps its own entries.
                myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\episTree\" & product & "\Activation")
                myRegKey.SetValue("UserName", Me.tbxUserName.Text)
                myRegKey.SetValue("CompanyName", CN)
                myRegKey.SetValue("aKey", UN)

                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                MsgBox("Activation failed. Please contact QUAVARIA Support.", MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
                Me.DialogResult = Windows.Forms.DialogResult.No
            End If

        Catch ex As Exception
            ' webComplete is true only after RegisterKey has succeeded, so an "is denied" failure
            ' in the registry writes still counts as activated. Any other exception, including a
            ' failed web call, shows its message and leaves the form open for another try.
            If webComplete And ex.Message.Contains("is denied") Then
                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                MsgBox("Processing error. " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, TextCust.GetMessageText("MessageHeader"))
            End If

        End Try
    End Sub


    Private Sub btnPurchase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        ' Product IDs not listed here open nothing.
        Select Case product
            Case "epis001"
                Process.Start("http://www.vendor.example/BuyRedirect.aspx")
            Case "episU001"
                Process.Start("http://www.vendor.example/BuyURedirect.aspx")
            Case "episP001"
                Process.Start("http://www.vendor.example")
            Case "episD001"
                Process.Start("http://www.vendor.example")
            Case "episDR01"
                Process.Start("http://www.vendor.example")
            Case "episW001"
                Process.Start("http://www.vendor.example")
        End Select


    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens the notes file in the application's base folder with the shell's default program
        ' for that file type.
        Process.Start(System.AppDomain.CurrentDomain.BaseDirectory & "License Notes.rtf")
    End Sub
End Class

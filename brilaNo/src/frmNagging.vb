''' <summary>
''' Shows a trial reminder over the main form, stating the remaining trial days and offering a
''' purchase link. The constructor keeps the main form and product ID, picks the splash image by
''' application type, and hides the purchase button for some product IDs. Both buttons close the
''' dialog with a Cancel result; purchase first minimizes the main form and opens the product's web
''' page.
''' </summary>
Public Class frmNagging
    Dim product As String
    Dim mainFrm As frmPKMMain

    Public Sub New(ByVal daysLeft As Integer, ByVal productID As String, ByVal frm As Form)

        ' frm must really be the main form type, because it is stored as that type and its
        ' areFilesSaved is read below.
        mainFrm = frm
        GUIModules.SetFormIcon(Me)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Select Case frmPKMMain.AppType
            Case ApplicationType.evmeTra : PictureBox2.Image = My.Resources.episTreeU_Splash
            Case Else : PictureBox2.Image = My.Resources.episTree_Splash
        End Select

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Purchase " + TextCust.GetMessageText("MessageHeader")
        Me.Visible = False
        ' Zero reads as expired and one gets singular wording; any other value, e.g. 5, gives "You
        ' have 5 days left on your trial."
        If daysLeft = 1 Then
            Label1.Text = "You have 1 day left on your trial."
        ElseIf daysLeft = 0 Then
            Label1.Text = "Your trial period has expired."
        Else
            Label1.Text = "You have " + daysLeft.ToString + " days left on your trial."
        End If
        product = productID
        ' These three IDs get no purchase button, leaving only Cancel.
        If product = "episDR01" Or product = "episP001" Or product = "episD001" Then btnPurchase.Visible = False
        'To decide whether to display the (*) sentence - right below this control.
        If mainFrm.areFilesSaved = False Then Label2.Text = ""
    End Sub

    Private Sub me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Focus()
        btnPurchase.Focus()
        ' Converts the main form's client origin to screen coordinates, so the dialog's top-left
        ' corner sits on the main form's client area.
        Me.Location = mainFrm.PointToScreen(New System.Drawing.Point(0, 0))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        mainFrm.WindowState = FormWindowState.Minimized
        ' An ID not listed opens no page, but the dialog still closes.
        Select Case product
            Case "epis001" : Process.Start("http://www.vendor.example/BuyRedirect.aspx")
            Case "episU001" : Process.Start("http://www.vendor.example/BuyURedirect.aspx")
            Case "episP001" : Process.Start("http://www.vendor.example")
            Case "episD001" : Process.Start("http://www.vendor.example")
            Case "episDR01" : Process.Start("http://www.vendor.example")
            Case "episW001" : Process.Start("http://www.vendor.example")
        End Select
        ' Same result as the Cancel button, so the caller cannot tell the two apart.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class

' Shows one alert in a popup: the labels get the alert's name, its subject and the current date
' and time, and the text box gets the supplied text. Ticking the checkbox sets a suppression flag;
' on close, a set flag marks the alert "Inactive" and refreshes the alert manager's grid if that
' form exists.
Partial Public Class frmAlertPopup
    Inherits System.Windows.Forms.Form

    Private tMainForm As frmPKMMain
    Private myAlert As ElbeVik.KMAlert
    Public isSuppressed As Boolean

    Public Sub New(ByVal alert As ElbeVik.KMAlert, ByVal displayText As String, ByVal mForm As frmPKMMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        GUIModules.SetFormIcon(Me)
        'Add any initialization after the InitializeComponent() call

        tMainForm = mForm
        myAlert = alert
        lblName.Text = alert.Name
        lblSubject.Text = alert.AlertSubject

        Dim dateToday As Date
        Dim timeNow As Date = TimeOfDay
        dateToday = Today
        ' The date and the time are read separately, so the label shows when this popup was built.
        lblDateTime.Text = CStr(dateToday) & " " & CStr(timeNow) & ""
        tbxAlert.Text = displayText
        tbxAlert.Focus()
    End Sub

    Private Sub cbxSuppress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSuppress.CheckedChanged
        If cbxSuppress.Checked Then
            isSuppressed = True
        Else
            isSuppressed = False
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If Me.isSuppressed Then
            Me.myAlert.Status = "Inactive" ' suppress this alert
            ' The manager form is reached through frmPKMMain itself, not through the stored
            ' tMainForm.
            If Not frmPKMMain.formAlertManager Is Nothing Then
                frmPKMMain.formAlertManager.updateGrid()
            End If
        End If
        Me.Close()
    End Sub
End Class

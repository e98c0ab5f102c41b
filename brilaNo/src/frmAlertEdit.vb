' Lets the user browse, edit and delete the alerts held in the shared
' frmPKMMain.CurrentPKM.UserAlertList, one at a time through the cbNames combo box.
' initializeAlerts fills the combo with alert names and loads the chosen alert into the text boxes
' and radio buttons. Every change handler then writes straight back into the selected alert, so
' the alerts are edited live. Combo position i always maps to list Item(i + 1), and deleting
' rebuilds the form through initializeAlerts.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class frmAlertEdit
    Dim tMainForm As frmPKMMain
    Dim ec As emailConfig

    ''' <summary>
    ''' Combo position to select when the list is rebuilt; -1 or an out-of-range value falls back to
    ''' the first alert.
    ''' </summary>
    Dim alertInd As Integer
    Public Sub New(ByVal MainForm As frmPKMMain, ByVal alertIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        Call SetFormIcon(Me)



        ' Add any initialization after the InitializeComponent() call.
        tMainForm = MainForm
        alertInd = alertIndex

        Call initializeAlerts()


    End Sub

    ''' <summary>
    ''' Also serves as the refresh after a delete, which is why it clears and refills the combo
    ''' instead of appending.
    ''' </summary>
    Public Sub initializeAlerts()
        Dim kma As ElbeVik.KMAlert

        '// get our serializer ready
        ec = New emailConfig
        Dim Ser As XmlSerializer = New XmlSerializer(GetType(emailConfig))

        Try

            ' FileMode.Open throws when the file is missing; the empty Catch then leaves ec as the
            ' fresh default created above.
            Using fs As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\brilaNo\brilaNo\userEmailConfig.xml", FileMode.Open)

                Dim xtr As New XmlTextReader(fs)

                '// deserialize
                ec = Ser.Deserialize(xtr)

                xtr.Close()
            End Using


        Catch ex As Exception
        End Try
        cbNames.Items.Clear()

        ' Names are added in enumeration order, which is what makes combo index i line up with the
        ' collection's Item(i + 1).
        For Each kma In frmPKMMain.CurrentPKM.UserAlertList
            cbNames.Items.Add(kma.Name)
        Next

        ' Setting SelectedIndex raises SelectedIndexChanged, which loads the alert into the
        ' fields, and those TextChanged handlers write the same values back.
        If alertInd > -1 And alertInd < cbNames.Items.Count Then

            cbNames.SelectedIndex = alertInd
        ElseIf cbNames.Items.Count > 0 Then

            cbNames.SelectedIndex = 0
        Else
            ' With no alerts the fields are blanked; the TextChanged handlers skip their
            ' write-back because the combo is empty.
            cbNames.ResetText()
            tbFrom.Text = ""
            tbTo.Text = ""
            tbSubject.Text = ""
            tbBody.Text = ""
        End If

        If cbNames.Items.Count > 0 Then

            ' Loads the selection directly as well, so the fields match it whether or not the
            ' selection event fired.
            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)
            tbFrom.Text = kma.AlertFrom
            tbTo.Text = kma.AlertTo

            tbSubject.Text = kma.AlertSubject
            tbBody.Text = kma.AlertText

            If kma.Status = "Active" Then
                rbActive.Checked = True
                rbInactive.Checked = False
            Else
                rbActive.Checked = False
                rbInactive.Checked = True
            End If

        End If



    End Sub


    Private Sub cbNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNames.SelectedIndexChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            ' The collection is indexed from 1, hence the +1 on the zero-based combo index.
            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)
            tbFrom.Text = kma.AlertFrom
            tbTo.Text = kma.AlertTo

            tbSubject.Text = kma.AlertSubject
            tbBody.Text = kma.AlertText

            If kma.Status = "Active" Then
                rbActive.Checked = True
                rbInactive.Checked = False
            Else
                rbActive.Checked = False
                rbInactive.Checked = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Both radio handlers fire on one toggle; each derives the same status, so the order they run
    ''' in does not matter.
    ''' </summary>
    Private Sub rbActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbActive.CheckedChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            If rbActive.Checked Then
                kma.Status = "Active"
            Else
                kma.Status = "Inactive"
            End If

        End If

    End Sub

    Private Sub rbInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbInactive.CheckedChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            If rbInactive.Checked Then
                kma.Status = "Inactive"
            Else
                kma.Status = "Active"
            End If

        End If

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            kma.Release()
            frmPKMMain.CurrentPKM.UserAlertList.RemoveItem(kma)

            ' The combo still holds the removed name here, so Count is the old count. Example:
            ' with 3 alerts and index 2 selected, 2 < 2 fails and alertInd becomes 1; deleting the
            ' only alert gives -1, so the rebuild blanks the fields.
            If cbNames.SelectedIndex < cbNames.Items.Count - 1 Then
                alertInd = cbNames.SelectedIndex
            Else
                alertInd = cbNames.SelectedIndex - 1
            End If

            Call initializeAlerts()

        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Nothing is saved here, since every edit has already been written to its alert by the
        ' change handlers.
        Close()
    End Sub

    Private Sub tbBody_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBody.TextChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            kma.AlertText = tbBody.Text


        End If

    End Sub

    Private Sub tbFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFrom.TextChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            kma.AlertFrom = tbFrom.Text


        End If


    End Sub

    Private Sub tbTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTo.TextChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            kma.AlertTo = tbTo.Text


        End If

    End Sub

    Private Sub tbSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSubject.TextChanged
        Dim kma As ElbeVik.KMAlert

        If cbNames.Items.Count > 0 Then

            kma = frmPKMMain.CurrentPKM.UserAlertList.Item(cbNames.SelectedIndex + 1)


            kma.AlertSubject = tbSubject.Text


        End If

    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Only single-step scrolls move the selection, and the bounds checks keep it within 0 to
        ' Count - 1; other scroll types are ignored.
        If e.Type = ScrollEventType.SmallDecrement Then
            If cbNames.SelectedIndex > 0 Then
                cbNames.SelectedIndex = cbNames.SelectedIndex - 1
            End If
        ElseIf e.Type = ScrollEventType.SmallIncrement Then

            If cbNames.SelectedIndex < cbNames.Items.Count - 1 Then
                cbNames.SelectedIndex = cbNames.SelectedIndex + 1
            End If
        End If
    End Sub


End Class

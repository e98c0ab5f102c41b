' Evaluates an attribute's derivation expressions and raises user alerts named in a calculated
' value, inside the grid panel. calculateAttribueValue runs each expression through
' evaluateDerivationExpression or takes it as a quoted literal, normalises the result with
' parseStoredStrings, then propagates changes and marks the model modified. While it runs, the
' shared flag updatingAttributeAfterDerivChange is set and the module fields pipedAttributeList,
' SavedPipedAttributeList and targetOfAssignmentAttribute carry state between this code and the
' evaluator. processAlert reads a bracketed alert name from a calculated value and sends the
' matching active alert by email, popup or both. The two helper predicates classify expression
' text by testing whether it converts to a number and searching it for keywords.
Option Strict Off
Option Explicit On

Imports ElbeVik
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Xml


Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl



    Private Function isFormulaEceptDash(ByVal tStr As String) As Boolean

        'is formula, print in blue without duplicating attribute panel.
        Dim k As String

        'check if anything but "-" or empty
        Try
            ' A value that converts to Double, such as "12.5", is a plain number, not a formula,
            ' so the method returns False at once.
            Dim tNum As Double = CType(tStr, Double)
            Return False
        Catch ex As Exception
        End Try

        'at least one keyword that is not dash present
        For Each k In keywordsList
            ' The text is upper-cased before the search, so keywords are matched against its
            ' upper-case form; the first non-dash keyword found decides True.
            If tStr.ToUpper.IndexOf(k) > -1 Then
                If k <> "-" Then
                    Return True

                End If
            End If
        Next

        ' Reached when the text holds no keyword or only dashes.
        Return False

    End Function

    Private Function isSimpleValue(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal str As String) As Boolean
        'recognize only simple values
        Dim tStr As String = str.Trim
        ' A leading "=" is ignored, so "=3" and "3" are classified alike.
        If tStr.StartsWith("=") Then
            tStr = tStr.Substring(1)
        End If
        ' A quoted literal counts as simple unless it contains "|", which marks piped text;
        ' "=\"abc\"" gives True.
        If tStr.StartsWith("""") And tStr.EndsWith("""") And tStr.IndexOf("|") < 0 Then
            Return True
        End If

        Try
            Dim tNum As Double = CType(tStr, Double)
            Return True
        Catch ex As Exception

            Dim a As String
            Dim condition As Integer
            '- make sure there is an operator in str
            For Each a In shortKeywordsList
                ' Unlike isFormulaEceptDash, this search is case-sensitive and uses
                ' shortKeywordsList; any operator found means the text must be evaluated.
                condition = tStr.IndexOf(a)
                If condition > -1 Then
                    Return False
                End If
            Next
            ' Non-numeric text with no operator, such as a bare word, is treated as a simple
            ' value.
            Return True
        End Try

    End Function

    Public Overloads Sub calculateAttribueValue(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal display As Boolean)
        '- when Call, pass the "Value" presented
        'this evaluates the derivation expression for the passed attribute
        'the total derivation is composed of alternative calculations and it applies the first one

        'if there is a locked variable or something failed then derivation returns nothing

        'attr value as of last change
        Dim savedAttributeValue As String = attr.PreviousValue
        ' Stays True until after propagation, so code reached from here can tell a derivation
        ' update from a user edit.
        updatingAttributeAfterDerivChange = True
        ' Value on entry; it is compared with the final value to decide both propagation and
        ' marking the model modified.
        Dim savedAttributeValue1 As String = attr.Value
        pipedAttributeList = ""

        If display Then
            ' Models are told apart by the third property's value; only models with a different
            ' value are searched for references to the current one.
            Dim currentCPNumber As Object = CurrentPKM.PropertyList.Item(2).Value
            Dim referencingPKMList As KMPKMList = New KMPKMList
            referencingPKMList.Add(CurrentPKM)
            For Each tPKM As PKM In PKMList
                If tPKM.PropertyList.Item(2).Value <> currentCPNumber Then
                    For Each tPKM2 As PKM In PKMList
                        ' The visited marks of every model are cleared before each search, so one
                        ' search's marks do not stop the next.
                        tPKM2.isCheckedReference = False
                    Next
                    If searchForReferencedFile(tPKM, currentCPNumber) = True Then
                        referencingPKMList.Add(tPKM)
                    End If
                End If
            Next
            For Each tPKM As PKM In referencingPKMList
                tPKM.referencedPKModels = ""
                closedPKMList = New KMPKMList
            Next

        End If

        ' Cleared here so that a non-Nothing value after an expression can only have been set by
        ' evaluateDerivationExpression during this call.
        targetOfAssignmentAttribute = Nothing
        Dim tLength As Integer = attr.Derivation.ExpressionList.Length

        If tLength = 0 Then
            attr.Value = ""
        Else

            Dim expr As String
            ' ExpressionList is indexed from 1, and the loop has no early exit, so every
            ' expression is processed in order and a later one can overwrite the value an earlier
            ' one set.
            For tIndex As Integer = 1 To tLength
                '-if pipedAttributeList has a value, then, there is at least one piped value. it will be applied to the derived value at the end.
                expr = attr.Derivation.ExpressionList(tIndex).DExpression.Trim
                pipedAttributeList = "" 'if the expression is piped, pipedAttributeList will be populated.

                If expr.Trim.StartsWith("""") And expr.Trim.EndsWith("""") Then
                    SavedPipedAttributeList = ""
                    If Not (inSetAttributeValuesList) Then
                        ' All double quotes are removed, so "\"Yes\"" stores Yes; the value is
                        ' left alone while inSetAttributeValuesList is set.
                        attr.Value = expr.Replace("""", "")
                    End If
                Else
                    ' evaluate the expression
                    evaluateDerivationExpression(pkmModel, ent, attr, expr, display, False)
                End If

                If pipedAttributeList <> "" Then
                    ' Only a non-empty list is saved, so a later unpiped expression does not wipe
                    ' an earlier piped result; a quoted literal does clear it.
                    SavedPipedAttributeList = pipedAttributeList
                End If

                'AttributeValue may have numerical values when calculated
                If Not (targetOfAssignmentAttribute Is Nothing) And display = True Then
                    ' When the value comes from a list selection, the assignment target is neither
                    ' reparsed nor propagated here, but the model is still marked modified.
                    If Not (selectionFromTheList) Then
                        targetOfAssignmentAttribute.Value = parseStoredStrings(targetOfAssignmentAttribute.Value)
                        propagateAttributeChange(targetOfAssignmentAttribute)
                    End If

                    tMainForm.MarkModifiedFromPropagation(pkmModel)
                End If
            Next

            userEntry = ""
        End If

        ' Applied on every path, including an empty expression list, before the change test below.
        attr.Value = parseStoredStrings(attr.Value)

        ' A list selection propagates even when the value is unchanged; attributes named
        ' "EmbededAttribute" never propagate from here.
        If display And (selectionFromTheList Or Not savedAttributeValue1.Equals(attr.Value)) AndAlso attr.Name <> "EmbededAttribute" Then
            propagateAttributeChange(attr)
        End If

        ' Reset before the variable windows refresh, so their updates are not seen as part of the
        ' derivation.
        updatingAttributeAfterDerivChange = False

        'this is not the best place to do it
        If display Then
            If Not (frmGlobal Is Nothing) Then
                frmGlobal.UpdateVariablesValues()
            End If

            If Not (frmLocal Is Nothing) Then
                frmLocal.UpdateVariablesValues()
            End If
        End If


        'after the loop, mark the model as modified but only if the attribute value is changed
        If Not savedAttributeValue1.Equals(attr.Value) Then
            tMainForm.MarkModifiedFromPropagation(pkmModel)
        End If

        'avoid values less than threshold to remain unchanged
        Dim tValue As String = attr.Value
        ' The setter is called first with the value as of the last change and then with the
        ' computed value, so the attribute ends holding the computed value.
        attr.Value = savedAttributeValue
        attr.Value = tValue

    End Sub


    Private Sub processAlert(ByVal pkmModel As PKM, ByVal ent As KMEntity, ByVal attr As KMEntAttribute, ByVal calculatedValue As String)

        'pkmModel is umempty only when dealing with attribuates that have been previously saved by calling from parseStoredBlock
        If tMainForm.suppressAlerts Or MoveInProgressFlag Or tMainForm.inArrowEdit Then Exit Sub
        Dim tempStr As String
        ' Only the first "[" and first "]" are used; for "Low stock [Reorder] email popup",
        ' tempStr becomes Reorder and both delivery flags are set.
        Dim tbrStart As Integer = calculatedValue.IndexOf("[")
        Dim tbrEnd As Integer = calculatedValue.IndexOf("]")
        Dim useEmail As Boolean = False
        Dim usePopup As Boolean = False
        If tbrStart > -1 And tbrEnd > -1 Then
            If tbrEnd > tbrStart Then
                tempStr = calculatedValue.Substring(tbrStart + 1, tbrEnd - tbrStart - 1)
                ' Delivery keywords are looked for only after the closing bracket and without
                ' regard to case; email and popup are independent, so both can fire.
                If calculatedValue.Substring(tbrEnd + 1).ToUpper.IndexOf("EMAIL") > -1 Then
                    useEmail = True
                End If
                If calculatedValue.Substring(tbrEnd + 1).ToUpper.IndexOf("POPUP") > -1 Then
                    usePopup = True
                End If

                If useEmail Then

                    Dim userEmailConfig As New emailConfig

                    Try 'Obtain the email settings from the config file.

                        Dim xmlConfigFile As New XmlDocument 'boiler plate code
                        xmlConfigFile.XmlResolver = Nothing
                        ' Settings come from a userEmailConfig.xml file under the local
                        ' application data folder; a missing file or node throws and lands in the
                        ' catch below.
                        xmlConfigFile.Load(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\episTree\episTree\userEmailConfig.xml")
                        Dim xmlRootNode As XmlElement = xmlConfigFile.SelectSingleNode("emailConfig") 'select the appropriate node from the config file
                        Dim ele As XmlElement
                        ele = xmlRootNode.SelectSingleNode("smtpServer")
                        userEmailConfig.smtpServer = ele.InnerText
                        ele = xmlRootNode.SelectSingleNode("emailAddress")
                        userEmailConfig.emailAddress = ele.InnerText
                        ele = xmlRootNode.SelectSingleNode("requiresAuth")
                        userEmailConfig.requiresAuth = ele.InnerText
                        ele = xmlRootNode.SelectSingleNode("userName")
                        userEmailConfig.userName = ele.InnerText
                        ele = xmlRootNode.SelectSingleNode("userPasswd")
                        userEmailConfig.userPasswd = ele.InnerText
                        For Each tAlert As KMAlert In frmPKMMain.CurrentPKM.UserAlertList
                            ' Alert names match without regard to case, but Status must equal
                            ' "Active" exactly; only the first match is sent.
                            If tAlert.Name.ToUpper = tempStr.ToUpper And tAlert.Status = "Active" Then
                                Dim alertBodyText As Object = resolveCurlyBraces(pkmModel, ent, attr, tAlert.AlertText, False, 0)
                                Dim tMsg As New System.Web.Mail.MailMessage
                                tMsg.To = tAlert.AlertTo
                                tMsg.From = userEmailConfig.emailAddress
                                tMsg.Subject = tAlert.AlertSubject
                                tMsg.Body = alertBodyText
                                System.Web.Mail.SmtpMail.SmtpServer = userEmailConfig.smtpServer
                                If userEmailConfig.requiresAuth Then
                                    Dim tClient As New System.Net.Mail.SmtpClient(userEmailConfig.smtpServer)
                                    tClient.Credentials = New System.Net.NetworkCredential(userEmailConfig.userName, userEmailConfig.userPasswd)
                                    ' The authenticated path sends through System.Net.Mail and
                                    ' converts ";" separators in the recipient list to ",".
                                    tClient.Send(tMsg.From, tMsg.To.Replace(";", ","), tMsg.Subject, tMsg.Body)
                                Else
                                    System.Web.Mail.SmtpMail.Send(tMsg)
                                End If
                                Exit For
                            End If
                        Next

                    Catch ex As Exception
                        ' Any failure in loading settings, resolving the body or sending ends in
                        ' this one message, shown between frmTopOff and frmTopOn.
                        tMainForm.frmTopOff()
                        MsgBox("Email settings are invalid! Please check your Alert definition or settings in the Tools \ Options \ Alerts menu item.", MsgBoxStyle.Information, "episTree")
                        tMainForm.frmTopOn()
                    End Try

                End If

                If usePopup Then

                    For Each tAlert As KMAlert In frmPKMMain.CurrentPKM.UserAlertList
                        If tAlert.Name.ToUpper = tempStr.ToUpper And tAlert.Status = "Active" Then
                            Dim alertBodyText As Object = resolveCurlyBraces(pkmModel, ent, attr, tAlert.AlertText, False, 0)
                            Dim fap As New frmAlertPopup(tAlert, alertBodyText, Me.tMainForm)
                            ' Show is non-modal, so evaluation continues while the popup stays
                            ' open.
                            fap.Show()
                            Exit For
                        End If
                    Next
                End If

            End If
        End If
    End Sub

End Class

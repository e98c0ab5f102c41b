Imports ElbeVik
''' <summary>
''' The Variable Manager. Lists the global variables of the current model or the local variables
''' of the current attribute, and defines a new one or changes the selected one: its name, its
''' embedded value and description, and the attribute it takes its value from. The form shows
''' itself when made and becomes frmPKMMain.formVarDefinition until it is closed.
''' </summary>
Public Class frmVarDefinition

    Private tMainForm As frmPKMMain
    Private currentRef As KMReference
    Private inInitialize As Boolean
    Private sourceChanged As Boolean
    Private sourceAttributes As New List(Of KMEntAttribute)

    Public Sub New(ByVal MainForm As frmPKMMain, ByVal Reference As KMReference, ByVal isLocal As Boolean)
        InitializeComponent()
        tMainForm = MainForm
        If tMainForm Is Nothing Then tMainForm = frmPKMMain.MainForm
        LoadfrmVarDefinitionControls()
        InitializefrmVarDefinition(Reference, isLocal)
        frmPKMMain.formVarDefinition = Me
        Show(tMainForm)
    End Sub

    ''' <summary>
    ''' Shows the variables of the scope (local needs a current attribute) and selects Reference,
    ''' or clears the fields for a new variable when Reference is Nothing.
    ''' </summary>
    Public Sub InitializefrmVarDefinition(ByVal Reference As KMReference, ByVal isLocal As Boolean)
        inInitialize = True
        rbLocalVar.Enabled = frmPKMMain.CurrentAttribute IsNot Nothing
        If isLocal Then rbLocalVar.Checked = True Else rbGlobalVar.Checked = True
        sourceAttributes.Clear()
        cboSourceAttribute.Items.Clear()
        cboSourceAttribute.Items.Add("(none)")
        If frmPKMMain.CurrentPKM IsNot Nothing Then AddSourceAttributes(frmPKMMain.CurrentPKM.RootEntity, "")
        FillVariableList(Reference)
        inInitialize = False
    End Sub

    ''' <summary>
    ''' Customised captions replace the built-in ones; an empty lookup keeps them.
    ''' </summary>
    Public Sub LoadfrmVarDefinitionControls()
        Dim strControlText As String = TextCust.GetControlText("frmVarDefinition.Text")
        If strControlText.Length > 0 Then Me.Text = strControlText
        For Each ctl As Control In New Control() {rbGlobalVar, rbLocalVar, lblName, lblValue, lblDescription, lblSource, btnNew, btnDefineVariable, btnClose}
            strControlText = TextCust.GetControlText("frmVarDefinition." & ctl.Name & ".Text")
            If strControlText.Length > 0 Then ctl.Text = strControlText
        Next
    End Sub

    Private Sub AddSourceAttributes(ByVal ent As KMEntity, ByVal path As String)
        path = path & "\" & ent.Name
        For Each att As KMEntAttribute In ent.AttributeList
            sourceAttributes.Add(att)
            cboSourceAttribute.Items.Add(path & " : " & att.Name)
        Next
        For Each subEnt As KMEntity In ent.SubEntityList
            AddSourceAttributes(subEnt, path)
        Next
    End Sub

    Private Function ScopeList() As KMReferenceList
        If rbLocalVar.Checked Then
            If frmPKMMain.CurrentAttribute Is Nothing Then Return Nothing
            Return frmPKMMain.CurrentAttribute.LocalReferenceList
        End If
        If frmPKMMain.CurrentPKM Is Nothing Then Return Nothing
        Return frmPKMMain.CurrentPKM.GlobalReferenceList
    End Function

    Private Sub FillVariableList(ByVal selectRef As KMReference)
        Dim saveInit As Boolean = inInitialize
        inInitialize = True
        lstVariables.Items.Clear()
        Dim refList As KMReferenceList = ScopeList()
        If refList IsNot Nothing Then
            For Each ref As KMReference In refList
                lstVariables.Items.Add(ref.name)
                If selectRef IsNot Nothing AndAlso ref.UID = selectRef.UID Then lstVariables.SelectedIndex = lstVariables.Items.Count - 1
            Next
        End If
        ShowVariable(IIf(lstVariables.SelectedIndex < 0, Nothing, selectRef))
        inInitialize = saveInit
    End Sub

    ''' <summary>
    ''' A source found in this model is selected in the list; a source in another model leaves the
    ''' list blank and stays as it is unless the user picks another.
    ''' </summary>
    Private Sub ShowVariable(ByVal ref As KMReference)
        currentRef = ref
        sourceChanged = False
        If ref Is Nothing Then
            lstVariables.SelectedIndex = -1
            txtName.Text = ""
            txtValue.Text = ""
            txtDescription.Text = ""
            cboSourceAttribute.SelectedIndex = 0
        Else
            txtName.Text = ref.name
            txtValue.Text = ref.EmbeddedValue
            txtDescription.Text = ref.EmbeddedDescription
            cboSourceAttribute.SelectedIndex = IIf(ref.SourceUID = "", 0, -1)
            For i As Integer = 0 To sourceAttributes.Count - 1
                If ref.SourceUID <> "" AndAlso sourceAttributes(i).UID = ref.SourceUID Then cboSourceAttribute.SelectedIndex = i + 1
            Next
            If ref.DirectSourceAttribute IsNot Nothing Then txtValue.Text = ref.DirectSourceAttribute.Value
        End If
        txtValue.ReadOnly = (ref IsNot Nothing AndAlso ref.DirectSourceAttribute IsNot Nothing)
    End Sub

    Private Sub rbScope_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbGlobalVar.CheckedChanged, rbLocalVar.CheckedChanged
        If Not inInitialize AndAlso CType(sender, RadioButton).Checked Then FillVariableList(Nothing)
    End Sub

    Private Sub lstVariables_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstVariables.SelectedIndexChanged
        If inInitialize OrElse lstVariables.SelectedIndex < 0 Then Exit Sub
        ShowVariable(ScopeList().Item(lstVariables.SelectedIndex + 1))
    End Sub

    ' Only a choice made by the user changes the source; the value then shows the source's value.
    Private Sub cboSourceAttribute_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSourceAttribute.SelectionChangeCommitted
        sourceChanged = True
        txtValue.ReadOnly = cboSourceAttribute.SelectedIndex > 0
        If txtValue.ReadOnly Then
            txtValue.Text = sourceAttributes(cboSourceAttribute.SelectedIndex - 1).Value
        ElseIf currentRef IsNot Nothing Then
            txtValue.Text = currentRef.EmbeddedValue
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ShowVariable(Nothing)
        txtName.Focus()
    End Sub

    ''' <summary>
    ''' Appends a new variable (global "G"+name, local "L"+name+GUID) or updates the selected one.
    ''' Renaming goes through the UID, which also renames the uses of the variable in the model.
    ''' </summary>
    Private Sub btnDefineVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefineVariable.Click
        Dim varName As String = txtName.Text.Trim
        Dim msgTitle As String = TextCust.GetMessageText("MessageHeader")
        If frmPKMMain.CurrentPKM Is Nothing Then Exit Sub
        If rbLocalVar.Checked AndAlso frmPKMMain.CurrentAttribute Is Nothing Then
            Dim msg As String = TextCust.GetMessageText("frmVarDefinition_btnDefineVariable_Click.4")
            If msg = "" Then msg = "Select an attribute before defining a local variable."
            MsgBox(msg, MsgBoxStyle.Exclamation, msgTitle)
            Exit Sub
        End If
        If varName = "" OrElse varName.IndexOfAny("{}[]".ToCharArray) >= 0 Then
            MsgBox("Enter a variable name without braces or brackets.", MsgBoxStyle.Exclamation, msgTitle)
            Exit Sub
        End If
        Dim refList As KMReferenceList = ScopeList()
        For Each ref As KMReference In refList
            If ref.name.ToUpper = varName.ToUpper AndAlso (currentRef Is Nothing OrElse ref.UID <> currentRef.UID) Then
                MsgBox("A variable named """ & varName & """ already exists.", MsgBoxStyle.Exclamation, msgTitle)
                Exit Sub
            End If
        Next

        tMainForm.saveInUndoStack()
        If currentRef Is Nothing Then
            If rbLocalVar.Checked Then
                frmPKMMain.CurrentAttribute.AppendLocalReference("L" & varName & Guid.NewGuid.ToString, "", False, Nothing)
            Else
                frmPKMMain.CurrentPKM.AppendGlobalReference("G" & varName, "", False, Nothing)
            End If
            currentRef = refList.Item(refList.Length)
        ElseIf currentRef.name <> varName Then
            If currentRef.UID.StartsWith("G") Then
                currentRef.UID = "G" & varName
            ElseIf currentRef.UID.Length > 37 Then
                currentRef.UID = "L" & varName & currentRef.UID.Substring(currentRef.UID.Length - 36)
            End If
        End If
        If Not txtValue.ReadOnly Then currentRef.EmbeddedValue = txtValue.Text
        currentRef.EmbeddedDescription = txtDescription.Text
        If sourceChanged Then
            If cboSourceAttribute.SelectedIndex > 0 Then
                Dim att As KMEntAttribute = sourceAttributes(cboSourceAttribute.SelectedIndex - 1)
                currentRef.SourceUID = att.UID
                currentRef.PathName = "." & GUIModules.BuildEntityPath(CType(att.ParentObject, KMEntity))
                currentRef.DirectSourceAttribute = att
            Else
                currentRef.SourceUID = ""
                currentRef.PathName = ""
                currentRef.DirectSourceAttribute = Nothing
            End If
        End If
        tMainForm.MarkModified()

        If rbLocalVar.Checked Then
            If frmPKMMain.frmLocal IsNot Nothing Then frmPKMMain.frmLocal.DisplayPKMData()
        Else
            If frmPKMMain.frmGlobal IsNot Nothing Then frmPKMMain.frmGlobal.DisplayPKMData()
            If frmPKMMain.TreeViewDataViewGlobals IsNot Nothing Then frmPKMMain.TreeViewDataViewGlobals.loadGlobals(frmPKMMain.CurrentPKM)
        End If
        If frmPKMMain.frmDerivation IsNot Nothing Then frmPKMMain.frmDerivation.DisplayPKMData()
        FillVariableList(currentRef)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmVarDefinition_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If frmPKMMain.formVarDefinition Is Me Then frmPKMMain.formVarDefinition = Nothing
    End Sub
End Class

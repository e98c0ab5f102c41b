Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports ElbeVik


Partial Public Class pnlGrid
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region


#Region "UPDATE Variable values"

    ''' <summary>
    ''' Recalculates the parent entity of the current attribute. First the embedded local variables
    ''' of every attribute, then every attribute except the current one.
    ''' </summary>
    Public Sub calculateLocalVarValues()
        If Not frmPKMMain.CurrentAttribute Is Nothing Then
            Dim omEnt As KMEntity = frmPKMMain.CurrentAttribute.ParentObject
            For Each AttrVar As KMEntAttribute In omEnt.AttributeList
                For Each var As KMReference In AttrVar.LocalReferenceList
                    ' Variables with a direct source attribute take their value from that
                    ' attribute, so only embedded ones are recalculated here.
                    If var.DirectSourceAttribute Is Nothing Then
                        Dim isThisVar As Boolean = False
                        ' AndAlso keeps uid from being read when no variable is current. The
                        ' current variable is skipped.
                        If (Not CurrentVariable Is Nothing AndAlso CurrentVariable.uid = var.UID) Then
                            isThisVar = True
                        End If
                        If Not isThisVar Then
                            calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, var.EmbAttribute, False)
                        End If
                    End If
                Next 'loop thru attribute loacl variables
            Next 'loop thru entity saves
            For Each attrib As KMEntAttribute In omEnt.AttributeList
                If attrib.UID <> frmPKMMain.CurrentAttribute.UID Then
                    ' userEntry is set to each attribute's stored value just before it is
                    ' recalculated.
                    userEntry = attrib.Value
                    calculateAttribueValue(frmPKMMain.CurrentPKM, frmPKMMain.CurrentEntity, attrib, False)
                End If
            Next
        End If
    End Sub

    Public Sub UpdateVariablesValues()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Call setCurrentReferenceList()
        ' The counter is raised before each write, so list item n fills grid row n and row 0 is
        ' never written.
        Dim RowCounter As Integer = 0
        If Not frmPKMMain.CurrentReferenceList Is Nothing Then
            For Each var As KMReference In frmPKMMain.CurrentReferenceList
                RowCounter += 1
                If var.DirectSourceAttribute Is Nothing Then
                    ' Column 4 holds the value and column 5 the description. A directly sourced
                    ' row only gets its value refreshed and keeps its description.
                    flexGrid.SetData(RowCounter, 4, var.EmbeddedValue)
                    flexGrid.SetData(RowCounter, 5, getDescription(var.EmbeddedDescription))
                Else
                    flexGrid.SetData(RowCounter, 4, var.DirectSourceAttribute.Value)
                End If
            Next
        End If
    End Sub


    Public Sub UpdateGlobalVariablesValues()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        For Each var As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            RowCounter += 1
            ' Items past the grid's last row are skipped rather than written.
            If RowCounter < flexGrid.Rows.Count Then
                If var.DirectSourceAttribute Is Nothing Then
                    flexGrid.SetData(RowCounter, 4, var.EmbeddedValue)
                    flexGrid.SetData(RowCounter, 5, getDescription(var.EmbeddedDescription))
                Else
                    flexGrid.SetData(RowCounter, 4, var.DirectSourceAttribute.Value)
                End If
            End If
        Next 'loop thru attribute loacl variables
    End Sub

    Public Sub UpdateGlobalVariablesNames()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        For Each var As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            RowCounter += 1
            ' Column 1 holds the variable name.
            flexGrid.SetData(RowCounter, 1, var.name)
        Next 'loop thru attribute loacl variables
    End Sub

    Public Sub UpdateGlobalVariablesPath()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        For Each var As KMReference In frmPKMMain.CurrentPKM.GlobalReferenceList
            RowCounter += 1
            ' A path of ".\" is shown as an empty cell in column 3.
            If var.PathName = ".\" Then
                flexGrid.SetData(RowCounter, 3, "")
            Else
                flexGrid.SetData(RowCounter, 3, var.PathName)
            End If
        Next 'loop thru attribute loacl variables
    End Sub

    Public Sub UpdateLocalVariablesPath()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        If Not frmPKMMain.CurrentAttribute Is Nothing Then
            Dim RowCounter As Integer = 0
            For Each var As KMReference In frmPKMMain.CurrentAttribute.LocalReferenceList
                RowCounter += 1
                If var.PathName = ".\" Then
                    flexGrid.SetData(RowCounter, 3, "")
                Else
                    flexGrid.SetData(RowCounter, 3, var.PathName)
                End If
            Next 'loop thru attribute loacl variables
        End If
    End Sub


    Public Sub UpdateLocalVariablesValues()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        ' This reads the panel's own CurrentAttribute field, not frmPKMMain.CurrentAttribute as
        ' UpdateLocalVariablesPath does.
        If Not CurrentAttribute Is Nothing Then
            For Each var As KMReference In CurrentAttribute.LocalReferenceList
                RowCounter += 1
                If var.DirectSourceAttribute Is Nothing Then
                    Try
                        ' Text that does not convert to Double throws, and the Catch shows it
                        ' unchanged. Numeric text with a "." is shown in "N" format, for example
                        ' "1234.5" becomes "1,234.50" under an en-US culture. Text without a "."
                        ' is shown as typed, so "1234" stays "1234".
                        Dim tempval As Double = var.EmbeddedValue
                        If var.EmbeddedValue.IndexOf(".") < 0 Then ' integer
                            flexGrid.SetData(RowCounter, 4, var.EmbeddedValue)
                        Else
                            flexGrid.SetData(RowCounter, 4, tempval.ToString("N"))
                        End If
                    Catch ex As Exception
                        flexGrid.SetData(RowCounter, 4, var.EmbeddedValue)
                    End Try
                    flexGrid.SetData(RowCounter, 5, getDescription(var.EmbeddedDescription))
                Else
                    Try
                        ' Same formatting rule as for embedded values, applied to the source
                        ' attribute's value.
                        Dim tempval As Double = var.DirectSourceAttribute.Value
                        If var.DirectSourceAttribute.Value.IndexOf(".") < 0 Then ' integer
                            flexGrid.SetData(RowCounter, 4, var.DirectSourceAttribute.Value)
                        Else
                            flexGrid.SetData(RowCounter, 4, tempval.ToString("N"))
                        End If
                    Catch ex As Exception
                        flexGrid.SetData(RowCounter, 4, var.DirectSourceAttribute.Value)
                    End Try
                End If ' is this variable local
            Next 'loop thru attribute loacl variables
        End If ' is attrib null
    End Sub

    Public Sub UpdateLocalVariablesNames()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        If Not CurrentAttribute Is Nothing Then
            For Each var As KMReference In CurrentAttribute.LocalReferenceList
                RowCounter += 1
                flexGrid.SetData(RowCounter, 1, var.name)
            Next 'loop thru attribute loacl variables
        End If ' is attrib null
    End Sub

    Public Sub UpdateAttributeValues()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        ' Writes go to the attribute form's grid. Column 2 holds the value, with the same number
        ' formatting as the local variables.
        If Not frmPKMMain.CurrentEntity Is Nothing And Not frmAtt Is Nothing Then
            For Each attrib As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                RowCounter += 1
                Try
                    Dim tempval As Double = attrib.Value
                    If attrib.Value.IndexOf(".") < 0 Then
                        frmAtt.flexGrid.SetData(RowCounter, 2, attrib.Value)
                    Else
                        frmAtt.flexGrid.SetData(RowCounter, 2, tempval.ToString("N"))
                    End If
                Catch ex As Exception
                    frmAtt.flexGrid.SetData(RowCounter, 2, attrib.Value)
                End Try
            Next 'loop thru attribute loacl variables
        End If ' is attrib null
    End Sub

    Public Sub UpdateAttributeNames()
        ' Calls the same functions as the PKM variables but on the Active 
        ' Reference table
        ' This is necessary to do this because the currently selected attribute needs to be recalculated
        Dim RowCounter As Integer = 0
        If Not frmPKMMain.CurrentEntity Is Nothing And Not frmAtt Is Nothing Then
            For Each attrib As KMEntAttribute In frmPKMMain.CurrentEntity.AttributeList
                RowCounter += 1
                ' Column 1 of the attribute form's grid holds the attribute name.
                frmAtt.flexGrid.SetData(RowCounter, 1, attrib.Name)
            Next 'loop thru attribute loacl variables
        End If ' is attrib null
    End Sub

#End Region

#Region "Update Derivation List"
    Public Sub updateDerivations()
        Dim RowCounter As Integer = 0
        ' Expression n of the current derivation fills row n, column 1, of the derivation form's
        ' grid.
        If Not frmPKMMain.CurrentDerivation Is Nothing Then
            For Each exp As KMDExp In frmPKMMain.CurrentDerivation.ExpressionList
                RowCounter += 1
                frmDerivation.flexGrid.SetData(RowCounter, 1, exp.DExpression)
            Next 'loop thru derivation expressions
        End If ' is derivation null
    End Sub
#End Region

#Region "Update Reference File List"

    Public Sub updateEntityRefFilePaths()
        ' The list length is used both as the grid row to fill and as the index of the entry
        ' shown, so the newest reference file goes to the last row.
        Dim CurrentRow As Integer = frmPKMMain.CurrentEntity.ReferenceFileList.Length
        Dim CurrentPath As KMReferenceFile = frmPKMMain.CurrentEntity.ReferenceFileList.Item(CurrentRow)
        If CurrentRow > 0 Then
            Dim blnRowAdded As Boolean = AddGridRow("", CurrentRow)
            ' Column 0 gets the row number, column 2 the file name and column 4 the path.
            frmRefFile.flexGrid.SetData(CurrentRow, 0, CurrentRow)
            frmRefFile.flexGrid.SetData(CurrentRow, 2, CurrentPath.FileName)
            frmRefFile.flexGrid.SetData(CurrentRow, 4, CurrentPath.Path)
            frmRefFile.flexGrid.AutoSizeRow(CurrentRow)
            HighlightRefFile(CurrentRow)
            frmRefFile.refresh()
        End If
    End Sub
    Public Sub updateAttributeRefFilePaths()
        Dim CurrentRow As Integer = frmPKMMain.CurrentAttribute.ReferenceFileList.Length
        Dim CurrentPath As KMReferenceFile = frmPKMMain.CurrentAttribute.ReferenceFileList.Item(CurrentRow)
        If CurrentRow > 0 Then
            Dim blnRowAdded As Boolean = AddGridRow("", CurrentRow)
            frmRefFile.flexGrid.SetData(CurrentRow, 0, CurrentRow)
            frmRefFile.flexGrid.SetData(CurrentRow, 2, CurrentPath.FileName)
            frmRefFile.flexGrid.SetData(CurrentRow, 4, CurrentPath.Path)
            frmRefFile.flexGrid.AutoSizeRow(CurrentRow)
            ' The main form's current reference file list is set again before the new row is
            ' highlighted.
            frmPKMMain.setCurrentRefFileList()
            HighlightRefFile(CurrentRow)
            frmRefFile.refresh()
        End If
    End Sub

#End Region


End Class

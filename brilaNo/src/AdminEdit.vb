Imports ElbeVik
''' <summary>
''' Administrator edit of an item's system definition: whether it is system-defined, and its
''' function, type and data dictionary. The item is changed only on OK.
''' </summary>
Public Class AdminEdit

    Private item As KMSystemDef

    Public Sub New(ByVal SysDefItem As KMSystemDef)
        InitializeComponent()
        item = SysDefItem
        lblName.Text = item.Name
        cbxSysDef.Checked = item.SysDef
        txtFunction.Text = item.sFunction
        txtType.Text = item.sType
        txtDataDictionary.Text = item.sDataDictionary
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If item.SysDef <> cbxSysDef.Checked OrElse item.sFunction <> txtFunction.Text _
            OrElse item.sType <> txtType.Text OrElse item.sDataDictionary <> txtDataDictionary.Text Then
            If frmPKMMain.MainForm IsNot Nothing Then frmPKMMain.MainForm.saveInUndoStack()
            item.SysDef = cbxSysDef.Checked
            item.sFunction = txtFunction.Text
            item.sType = txtType.Text
            item.sDataDictionary = txtDataDictionary.Text
            If frmPKMMain.MainForm IsNot Nothing Then frmPKMMain.MainForm.MarkModified()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class

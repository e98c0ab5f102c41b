''' <summary>
''' Lets the user pick which reference file types to include, mirroring six type checkboxes and a
''' free-text "other" field into entries 39 to 46 of the current PKM's property list, and shows the
''' reference file grid. Values are read into the controls once at construction, and after that
''' every checkbox or text change writes straight back as "True"/"False" or text. The five specific
''' type boxes and the select-all box keep each other in step through CheckSRFSelectAll, with two
''' flags stopping event handlers from writing back during load or undoing each other.
''' </summary>
Public Class frmSelRefFiles
    ''' <summary>
    ''' Starts True so that setting the checkboxes in InitializeCheckBoxes does not make the type
    ''' handlers write values back or adjust select-all; the constructor clears it afterwards.
    ''' </summary>
    Dim flgNew As Boolean = True    'this flag is used to define whether this is the first time the 

    ''' <summary>
    ''' Set only around the moment CheckSRFSelectAll unticks select-all, so its handler exits
    ''' instead of unticking the other type boxes.
    ''' </summary>
    Dim flgAllItemsOff As Boolean   'This flag is set when clicking the Select All RefFiles checkbox to uncheck to prevent firing of subsequent events

    ''' <summary>
    ''' Controls must exist before InitializeCheckBoxes sets them, and flgNew is cleared only after
    ''' that, so user changes are the first to reach the handlers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        GUIModules.SetFormIcon(Me)
        Me.InitializeCheckBoxes()
        Me.flgNew = False
    End Sub

    Private Sub frmSelRefFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid fills the group box with its header and button panels disabled and hidden, so
        ' only the list itself is shown.
        Dim grid As New pnlGrid(KMGridType.KMRefFileGrid)
        grid.Dock = Windows.Forms.DockStyle.Fill
        grid.pnlHeader.Enabled = False
        grid.pnlHeader.Visible = False
        grid.pnlButtons.Enabled = False
        grid.pnlButtons.Visible = False
        Me.gbxSRFListRefFiles.Controls.Add(grid)
    End Sub

    
    ''' <summary>
    ''' Mapping: 39 select-all, 40 doc, 41 xls, 42 txt, 43 htm, 44 pdf, 45 other checkbox, 46 other
    ''' text; Checked takes each stored Value through conversion, so stored strings such as "True"
    ''' become booleans.
    ''' </summary>
    Private Sub InitializeCheckBoxes()
        Me.cbxSRFSelectAllTypes.Checked = Me.CurrentPKM.PropertyList(39).Value
        Me.cbxSRFdoc.Checked = Me.CurrentPKM.PropertyList(40).Value
        Me.cbxSRFxls.Checked = Me.CurrentPKM.PropertyList(41).Value
        Me.cbxSRFtxt.Checked = Me.CurrentPKM.PropertyList(42).Value
        Me.cbxSRFhtm.Checked = Me.CurrentPKM.PropertyList(43).Value
        Me.cbxSRFpdf.Checked = Me.CurrentPKM.PropertyList(44).Value
        Me.cbxSRFother.Checked = Me.CurrentPKM.PropertyList(45).Value
        Me.txtSRFother.Text = Me.CurrentPKM.PropertyList(46).Value
    End Sub
    ''' <summary>
    ''' Read from frmPKMMain every time it is used, so all reads and writes go to whichever PKM is
    ''' current at that moment.
    ''' </summary>
    Private ReadOnly Property CurrentPKM() As Object
        Get
            Return frmPKMMain.CurrentPKM
        End Get
    End Property


    ''' <summary>
    ''' Ticking a type box here fires that box's own handler, which writes its entry and calls
    ''' CheckSRFSelectAll; select-all already matches, so nothing more happens there. The "other"
    ''' box and entry 45 are left untouched.
    ''' </summary>
    Private Sub cbxSRFSelectAllTypes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFSelectAllTypes.CheckedChanged
        If Me.flgNew = True Then Exit Sub
        ' Without this, unticking one type box would clear select-all and then clear the remaining
        ' four boxes too.
        If Me.flgAllItemsOff = True Then Exit Sub

        If Me.cbxSRFSelectAllTypes.CheckState = CheckState.Checked Then
            Me.cbxSRFdoc.Checked = True
            Me.cbxSRFxls.Checked = True
            Me.cbxSRFtxt.Checked = True
            Me.cbxSRFhtm.Checked = True
            Me.cbxSRFpdf.Checked = True

            CurrentPKM.PropertyList(39).Value = "True"      'database table
            CurrentPKM.PropertyList(40).Value = "True"      'database table
            CurrentPKM.PropertyList(41).Value = "True"      'database table
            CurrentPKM.PropertyList(42).Value = "True"      'database table
            CurrentPKM.PropertyList(43).Value = "True"      'database table
            CurrentPKM.PropertyList(44).Value = "True"      'database table
        Else
            Me.cbxSRFdoc.Checked = False
            Me.cbxSRFxls.Checked = False
            Me.cbxSRFtxt.Checked = False
            Me.cbxSRFhtm.Checked = False
            Me.cbxSRFpdf.Checked = False

            CurrentPKM.PropertyList(39).Value = "False"     'database table
            CurrentPKM.PropertyList(40).Value = "False"     'database table
            CurrentPKM.PropertyList(41).Value = "False"     'database table
            CurrentPKM.PropertyList(42).Value = "False"     'database table
            CurrentPKM.PropertyList(43).Value = "False"     'database table
            CurrentPKM.PropertyList(44).Value = "False"     'database table
        End If
    End Sub

    ''' <summary>
    ''' The doc, xls, txt, htm and pdf handlers share one pattern: store the box state in its own
    ''' entry, then let CheckSRFSelectAll bring the select-all box into line.
    ''' </summary>
    Private Sub cbxSRFdoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFdoc.CheckedChanged
        If Me.flgNew = True Then Exit Sub

        If Me.cbxSRFdoc.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(40).Value = "True"      'database table
            Call Me.CheckSRFSelectAll(True)
        Else
            CurrentPKM.PropertyList(40).Value = "False"    'database table
            Call Me.CheckSRFSelectAll(False)
        End If
       
    End Sub
    Private Sub cbxSRFxls_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFxls.CheckedChanged
        If Me.flgNew = True Then Exit Sub
           
        If Me.cbxSRFxls.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(41).Value = "True"      'database table
            Call Me.CheckSRFSelectAll(True)
        Else
            CurrentPKM.PropertyList(41).Value = "False"    'database table
            Call Me.CheckSRFSelectAll(False)
        End If
    End Sub

    
    Private Sub cbxSRFtxt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFtxt.CheckedChanged
        If Me.flgNew = True Then Exit Sub
        If Me.cbxSRFtxt.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(42).Value = "True"      'database table
            Call Me.CheckSRFSelectAll(True)
        Else
            CurrentPKM.PropertyList(42).Value = "False"    'database table
            Call Me.CheckSRFSelectAll(False)
        End If
    End Sub

    
    Private Sub cbxSRFhtm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFhtm.CheckedChanged
        If Me.flgNew = True Then Exit Sub
        If Me.cbxSRFhtm.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(43).Value = "True"      'database table
            Call Me.CheckSRFSelectAll(True)
        Else
            CurrentPKM.PropertyList(43).Value = "False"     'database table
            Call Me.CheckSRFSelectAll(False)
        End If
    End Sub

    
    Private Sub cbxSRFpdf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFpdf.CheckedChanged
        If Me.flgNew = True Then Exit Sub
        If Me.cbxSRFpdf.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(44).Value = "True"      'database table
            Call Me.CheckSRFSelectAll(True)

        Else
            CurrentPKM.PropertyList(44).Value = "False"    'database table
            Call Me.CheckSRFSelectAll(False)
        End If
    End Sub
   
    Private Sub cbxSRFother_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSRFother.CheckedChanged
        ' Has no flgNew guard, so it also runs during InitializeCheckBoxes when the stored value
        ' changes the box, enabling the text box to match.
        If Me.cbxSRFother.CheckState = CheckState.Checked Then
            CurrentPKM.PropertyList(45).Value = "True"      'database table
            Me.txtSRFother.Enabled = True
            Me.txtSRFother.Focus()
        Else
            CurrentPKM.PropertyList(45).Value = "False"    'database table
            Me.txtSRFother.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Example: doc, xls, txt and htm are ticked and the user ticks pdf, so all five are ticked
    ''' while select-all is not, and select-all is ticked with entry 39 set to "True". If a type is
    ''' unticked while select-all is ticked, select-all is cleared instead.
    ''' </summary>
    Private Sub CheckSRFSelectAll(ByVal flgCheck As Boolean)

        If flgCheck Then
            If Me.cbxSRFSelectAllTypes.Checked = False And Me.cbxSRFdoc.Checked = True And Me.cbxSRFxls.Checked = True And _
                Me.cbxSRFtxt.Checked = True And Me.cbxSRFhtm.Checked = True And Me.cbxSRFpdf.Checked = True Then
                Me.cbxSRFSelectAllTypes.Checked = True
                CurrentPKM.PropertyList(39).Value = "True"      'database table
            End If
        Else
            If Me.cbxSRFSelectAllTypes.CheckState = CheckState.Checked Then
                ' Raised only for the duration of the uncheck, so the select-all handler exits
                ' early and the other type boxes keep their state.
                Me.flgAllItemsOff = True
                Me.cbxSRFSelectAllTypes.Checked = False
                CurrentPKM.PropertyList(39).Value = "False"    'database table
                Me.flgAllItemsOff = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on every edit, including the text set during construction, so entry 46 always holds the
    ''' box's current text.
    ''' </summary>
    Private Sub txtSRFother_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSRFother.TextChanged
        CurrentPKM.PropertyList(46).Value = Me.txtSRFother.Text
    End Sub


    ''' <summary>
    ''' Nothing is saved here, because every change was already written to the property list when it
    ''' happened.
    ''' </summary>
    Private Sub btnSRFClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSRFClose.Click

        Me.Close()

    End Sub

    
End Class

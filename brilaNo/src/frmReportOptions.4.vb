' Keeps the report options dialog's controls in step with the current model's numbered property
' list. Each control's change handler writes its value straight into
' frmPKMMain.CurrentPKM.PropertyList at a fixed index, with checkboxes and format or scope choices
' stored as the strings "True" and "False". updateModelReportPropeties copies the control values
' in one pass and then calls tMainForm.MarkModified. Font buttons pass a stored font string
' through FontItem and FontDialog1 and refresh a shared preview label, while alignment radio
' buttons store "Left", "Center" or "Right". The entity tree handlers also enable, disable and
' clear dependent checkboxes, so locals depend on attributes and attributes depend on entities.
#Region "Imports"

Imports ElbeVik.PKMItem
Imports System.IO
Imports ReportBuilder
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Landetra.DB

#End Region

Partial Public Class frmReportOptions
    Inherits System.Windows.Forms.Form

#Region "Routines"

    ''' <summary>
    ''' update the Properties List
    ''' </summary>
    ''' <remarks>
    ''' copy the values of the controls into the properties list
    ''' </remarks>
    Private Sub updateModelReportPropeties()

        ' General Options Controls
        '*************************
        frmPKMMain.CurrentPKM.PropertyList(50).Value = txtCompanyName.Text
        ' This bulk copy covers only part of the list. Index 52 (output file name), the alignments
        ' at 60, 62, 64, 66, 68 and 70, and the fonts at 61 through 71 are not touched here; only
        ' their own handlers below write them.
        frmPKMMain.CurrentPKM.PropertyList(51).Value = txtGOLogoFilename.Text
        ' Checked is assigned directly here, while the CheckedChanged handlers below write the
        ' literal strings "True" and "False" into the same indexes. Anything reading these entries
        ' should accept either source.
        frmPKMMain.CurrentPKM.PropertyList(53).Value = cbxGOShowGridLines.Checked
        ' Each output format has its own flag (54 html, 55 doc, 56 pdf) rather than one format
        ' value, so a reader has to test each flag in turn.
        frmPKMMain.CurrentPKM.PropertyList(54).Value = rbnGOhtmlFormat.Checked
        frmPKMMain.CurrentPKM.PropertyList(55).Value = rbnGOdocFormat.Checked
        frmPKMMain.CurrentPKM.PropertyList(56).Value = rbnGOpdfFormat.Checked
        ' The report scope is stored the same way, as three separate flags: 57 all items, 58
        ' current branch, 59 current entity.
        frmPKMMain.CurrentPKM.PropertyList(57).Value = rbnGOAllItems.Checked
        frmPKMMain.CurrentPKM.PropertyList(58).Value = rbnGOCurrentBranch.Checked
        frmPKMMain.CurrentPKM.PropertyList(59).Value = rbnGOCurrentEntity.Checked

        ' Report Group
        ' Entity Tree Controls
        '*******************
        frmPKMMain.CurrentPKM.PropertyList(72).Value = cbxETOnOff.Checked
        ' The entity tree indexes are not contiguous: title and part number sit at 73 and 74, and
        ' the entity, attribute, local and global flags sit at 134 through 137.
        frmPKMMain.CurrentPKM.PropertyList(73).Value = txtRPETTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(74).Value = cbxRPETPartNumber.Checked
        frmPKMMain.CurrentPKM.PropertyList(134).Value = cbxRPETEntities.Checked
        frmPKMMain.CurrentPKM.PropertyList(135).Value = cbxRPETAttributes.Checked
        frmPKMMain.CurrentPKM.PropertyList(136).Value = cbxRPETLocals.Checked
        frmPKMMain.CurrentPKM.PropertyList(137).Value = cbxRPETGlobals.Checked

        'Entity Summary Controls
        '************************
        frmPKMMain.CurrentPKM.PropertyList(125).Value = cbxEntSumOnOff.Checked
        frmPKMMain.CurrentPKM.PropertyList(126).Value = txtEntSumTitle.Text
        ' The entity summary group occupies 125 through 129, with the on/off flag first and the
        ' title second, like the other groups.
        frmPKMMain.CurrentPKM.PropertyList(127).Value = cbsEntSumRefFiles.Checked
        frmPKMMain.CurrentPKM.PropertyList(128).Value = cbxEntSumComments.Checked
        frmPKMMain.CurrentPKM.PropertyList(129).Value = cbxEntSumAttributes.Checked

        ' Report Group
        ' Attribute Summary controls
        '****************************
        frmPKMMain.CurrentPKM.PropertyList(76).Value = cbxASOnOff.Checked
        frmPKMMain.CurrentPKM.PropertyList(77).Value = txtRPASTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(78).Value = cbxRPASParentName.Checked
        ' Parent number is stored at 138, outside the 76–84 run used by the rest of this group.
        frmPKMMain.CurrentPKM.PropertyList(138).Value = cbxRPASParentNumber.Checked
        frmPKMMain.CurrentPKM.PropertyList(79).Value = cbxRPASAttributeName.Checked
        frmPKMMain.CurrentPKM.PropertyList(80).Value = cbxRPASAttributeValue.Checked
        ' Index 81 is not written in this group; the sequence goes from 80 to 82.
        frmPKMMain.CurrentPKM.PropertyList(82).Value = cbxRPASAttRefFiles.Checked
        frmPKMMain.CurrentPKM.PropertyList(83).Value = cbxRPASAttributeComments.Checked
        frmPKMMain.CurrentPKM.PropertyList(84).Value = cbxRPASAttLocalVars.Checked

        ' Report Group
        ' Attribute Detail Summary Controls
        '**********************************
        frmPKMMain.CurrentPKM.PropertyList(85).Value = cbxADSOnOff.Checked
        frmPKMMain.CurrentPKM.PropertyList(86).Value = txtRPADSTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(87).Value = cbxRPADSParentName.Checked
        frmPKMMain.CurrentPKM.PropertyList(88).Value = cbxRPADSAttributeName.Checked
        frmPKMMain.CurrentPKM.PropertyList(89).Value = cbxRPADSAttributeValue.Checked
        ' Index 90 is not written in this group; the sequence goes from 89 to 91.
        frmPKMMain.CurrentPKM.PropertyList(91).Value = cbxRPADSAttRefFiles.Checked
        frmPKMMain.CurrentPKM.PropertyList(92).Value = cbxRPADSAttributeComments.Checked
        frmPKMMain.CurrentPKM.PropertyList(93).Value = cbxRPADSAttLocalVars.Checked
        frmPKMMain.CurrentPKM.PropertyList(94).Value = cbxRPADSDExpNumber.Checked

        ' These three detail flags belong to the same attribute detail summary group and continue
        ' its index run from 94 through 97.
        frmPKMMain.CurrentPKM.PropertyList(95).Value = cbxRPADSDExp.Checked
        frmPKMMain.CurrentPKM.PropertyList(96).Value = cbxRPADSDExpRefFiles.Checked
        frmPKMMain.CurrentPKM.PropertyList(97).Value = cbxRPADSDExpComments.Checked

        ' Report Group
        ' Global Variable Summary Controls
        '**********************************
        frmPKMMain.CurrentPKM.PropertyList(98).Value = cbxGVSOnOff.Checked
        ' The global variable summary uses 98 through 103, and the local variable summary below
        ' mirrors it at 104 through 109.
        frmPKMMain.CurrentPKM.PropertyList(99).Value = txtRPGVSTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(100).Value = cbxRPGVGlobalName.Checked
        frmPKMMain.CurrentPKM.PropertyList(101).Value = cbxRPGVSourceEntity.Checked
        frmPKMMain.CurrentPKM.PropertyList(102).Value = cbxRPGVSourceAttribute.Checked
        frmPKMMain.CurrentPKM.PropertyList(103).Value = cbxRPGVSourceModel.Checked

        ' Report Group
        ' Local Variable Summary Controls
        '*********************************
        frmPKMMain.CurrentPKM.PropertyList(104).Value = cbxLVSOnOff.Checked
        frmPKMMain.CurrentPKM.PropertyList(105).Value = txtRPLVSTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(106).Value = cbxRPLVLocalName.Checked
        frmPKMMain.CurrentPKM.PropertyList(107).Value = cbxRPLVSourceEntity.Checked
        frmPKMMain.CurrentPKM.PropertyList(108).Value = cbxRPLVSourceAttribute.Checked
        frmPKMMain.CurrentPKM.PropertyList(109).Value = cbxRPLVSourceModel.Checked

        '  Report Group
        '  Reference File Summary Controls
        '  *********************************
        frmPKMMain.CurrentPKM.PropertyList(110).Value = cbxRFSOnOff.Checked
        ' The reference file summary uses 110 through 116. After this last group, the main form is
        ' told that the model has changed.
        frmPKMMain.CurrentPKM.PropertyList(111).Value = txtRPRFSTitle.Text
        frmPKMMain.CurrentPKM.PropertyList(112).Value = cbxRPRFSParentItem.Checked
        frmPKMMain.CurrentPKM.PropertyList(113).Value = cbxRPRFSRefFilename.Checked
        frmPKMMain.CurrentPKM.PropertyList(114).Value = cbxRPRFSAlias.Checked
        frmPKMMain.CurrentPKM.PropertyList(115).Value = cbxRPRFSFullPath.Checked
        frmPKMMain.CurrentPKM.PropertyList(116).Value = cbxRPRFSNotes.Checked

        ' update main form's public variables
        tMainForm.MarkModified()

    End Sub

#End Region

#Region "General Options Controls"

    ''' <summary>
    ''' When the selection moves between radio buttons in one group, WinForms raises CheckedChanged
    ''' on both buttons. The Else branch is what resets the previously chosen format's flag to
    ''' "False", so only one of 54, 55 and 56 stays "True".
    ''' </summary>
    Private Sub rbnGOhtmlFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOhtmlFormat.CheckedChanged
        If rbnGOhtmlFormat.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(54).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(54).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the html handler, for the doc flag at 55.
    ''' </summary>
    Private Sub rbnGOdocFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOdocFormat.CheckedChanged
        If rbnGOdocFormat.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(55).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(55).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the pdf flag at 56. btnGOOutputFileBrowse_Click can also trigger it by
    ''' setting Checked.
    ''' </summary>
    Private Sub rbnGOpdfFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOpdfFormat.CheckedChanged
        If rbnGOpdfFormat.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(56).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(56).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' The three scope handlers use the same True/False pattern for 57, 58 and 59.
    ''' </summary>
    Private Sub rbnGOAllItems_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOAllItems.CheckedChanged
        If rbnGOAllItems.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(57).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(57).Value = "False"
        End If
    End Sub

    Private Sub rbnGOCurrentBranch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOCurrentBranch.CheckedChanged
        If rbnGOCurrentBranch.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(58).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(58).Value = "False"
        End If
    End Sub

    Private Sub rbnGOCurrentEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnGOCurrentEntity.CheckedChanged
        If rbnGOCurrentEntity.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(59).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(59).Value = "False"
        End If
    End Sub

    Private Sub btnGOLogoBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOLogoBrowse.Click
        Dim tDialogResult As Windows.Forms.DialogResult

        ' The dialog opens in the folder that getPath derives from the stored logo file name at
        ' index 51.
        LogoOpenFileDialog.InitialDirectory = getPath(frmPKMMain.CurrentPKM.PropertyList(51).Value)
        tDialogResult = LogoOpenFileDialog.ShowDialog()

        ' Any result other than Cancel is accepted. Assigning the text box raises
        ' txtGOLogoFilename_TextChanged, and that handler is what stores the new path at index 51.
        If tDialogResult <> Windows.Forms.DialogResult.Cancel Then
            txtGOLogoFilename.Text = LogoOpenFileDialog.FileName
        End If
    End Sub

    Private Sub btnGOOutputFileBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOOutputFileBrowse.Click
        Dim tDialogResult As Windows.Forms.DialogResult

        ' The dialog opens in the folder that getPath derives from the stored output file name at
        ' index 52.
        OutputFileDialog.InitialDirectory = getPath(frmPKMMain.CurrentPKM.PropertyList(52).Value)
        tDialogResult = OutputFileDialog.ShowDialog()

        If tDialogResult <> Windows.Forms.DialogResult.Cancel Then
            ' Setting the text raises txtGOOutputFilename_TextChanged, which stores the name at
            ' index 52.
            txtGOOutputFilename.Text = OutputFileDialog.FileName
            ' String.EndsWith here is case-sensitive, so "out.PDF" selects no format. The ".htm"
            ' test does not match "out.html", because that name ends in "html" and not ".htm",
            ' which is why the separate ".html" test is needed. Any other extension leaves the
            ' current format selection unchanged.
            If OutputFileDialog.FileName.EndsWith(".htm") Then
                ' Checking a format button raises its CheckedChanged handler, which writes the
                ' format flags, so the extension picks the format without the user having to click
                ' it.
                rbnGOhtmlFormat.Checked = True
            End If
            If OutputFileDialog.FileName.EndsWith(".html") Then
                rbnGOhtmlFormat.Checked = True
            End If
            If OutputFileDialog.FileName.EndsWith(".doc") Then
                rbnGOdocFormat.Checked = True
            End If
            If OutputFileDialog.FileName.EndsWith(".pdf") Then
                rbnGOpdfFormat.Checked = True
            End If
        End If
    End Sub

    Private Sub btnGOCNFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOCNFont.Click
        ' The stored font string at index 61 is parsed by FontItem into name, size, style and
        ' color, which DisplayFontDialog then loads into FontDialog1.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(61).Value)

        Call DisplayFontDialog(tFontItem)

        ' FontDialog1 is read back whether or not the user confirmed. On Cancel it still holds the
        ' font and color loaded by DisplayFontDialog, so the value written back is rebuilt from
        ' the stored setting.
        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(61).Value = aoFontItem.FullString
        ' The label's click handler is called directly, so the shared preview label shows the
        ' freshly stored string for this font.
        Call lblCompanyName_Click(sender, e)
    End Sub

    Private Sub lblCompanyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCompanyName.Click
        ' lblGOFontPreview is shared by all six font settings. Clicking a caption label, or
        ' finishing a font dialog, shows that setting's stored font string.
        lblGOFontPreview.Text = "Company Name Font:  " & frmPKMMain.CurrentPKM.PropertyList(61).Value
    End Sub

    Private Sub btnGORTFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGORTFont.Click
        ' The report title font uses the same load, show, read back and preview sequence as the
        ' company name font, on index 63.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(63).Value)

        Call DisplayFontDialog(tFontItem)

        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(63).Value = aoFontItem.FullString
        Call lblReportTitle_Click(sender, e)
    End Sub

    Private Sub lblReportTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblReportTitle.Click
        lblGOFontPreview.Text = "Report Title Font:  " & frmPKMMain.CurrentPKM.PropertyList(63).Value
    End Sub

    Private Sub btnGORBFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGORBFont.Click
        ' Report body font, same sequence, on index 65.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(65).Value)

        Call DisplayFontDialog(tFontItem)

        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(65).Value = aoFontItem.FullString
        Call lblReportBody_Click(sender, e)
    End Sub

    Private Sub lblReportBody_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblReportBody.Click
        lblGOFontPreview.Text = "Report Body Font:  " & frmPKMMain.CurrentPKM.PropertyList(65).Value
    End Sub

    Private Sub btnGOCTFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOCTFont.Click
        ' Cell title font, same sequence, on index 67.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(67).Value)

        Call DisplayFontDialog(tFontItem)

        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(67).Value = aoFontItem.FullString
        Call lblCellTitles_Click(sender, e)
    End Sub

    Private Sub lblCellTitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellTitles.Click
        lblGOFontPreview.Text = "Cell Title Font:  " & frmPKMMain.CurrentPKM.PropertyList(67).Value
    End Sub

    Private Sub btnGOKMNFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOKMNFont.Click
        ' Knowledge model name font, same sequence, on index 69.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(69).Value)

        Call DisplayFontDialog(tFontItem)

        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(69).Value = aoFontItem.FullString
        Call lblKnowledgeModelName_Click(sender, e)
    End Sub

    Private Sub lblKnowledgeModelName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKnowledgeModelName.Click
        lblGOFontPreview.Text = "Knowledge Model Name Font:  " & frmPKMMain.CurrentPKM.PropertyList(69).Value
    End Sub

    Private Sub btnGOPNFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGOPNFont.Click
        ' Page number font, same sequence, on index 71.
        Dim tFontItem As New FontItem(frmPKMMain.CurrentPKM.PropertyList(71).Value)

        Call DisplayFontDialog(tFontItem)

        Dim aoFontItem As New FontItem(FontDialog1.Font, FontDialog1.Color.Name)

        frmPKMMain.CurrentPKM.PropertyList(71).Value = aoFontItem.FullString
        Call lblPageNumber_Click(sender, e)
    End Sub

    Private Sub lblPageNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPageNumber.Click
        lblGOFontPreview.Text = "Page Number Font:  " & frmPKMMain.CurrentPKM.PropertyList(71).Value
    End Sub

    ''' <summary>
    ''' Builds a Font in points from the FontItem's name, size and parsed style, with character set
    ''' 0, and sets it and the color as FontDialog1's starting values. ColorTranslator.FromHtml
    ''' accepts forms such as "#RRGGBB" or a named color. The dialog result is not returned; each
    ''' caller reads FontDialog1.Font and FontDialog1.Color itself afterwards.
    ''' </summary>
    Private Sub DisplayFontDialog(ByVal tFontItem As FontItem)
        Dim Name As String = tFontItem.Name
        Dim Size As Single = tFontItem.Size
        Dim Style As System.Drawing.FontStyle = SetFontStyle(tFontItem.Style)
        Dim tFont As New Drawing.Font(Name, Size, Style, GraphicsUnit.Point, CType(0, Byte))

        FontDialog1.Font = tFont
        FontDialog1.Color = System.Drawing.ColorTranslator.FromHtml(tFontItem.Color)

        Dim tDialogResult As Windows.Forms.DialogResult = FontDialog1.ShowDialog()
    End Sub

    Private Function SetFontStyle(ByVal Style As String) As Drawing.FontStyle
        ' The leading space shifts every match to index 1 or later. Because IndexOf returns -1
        ' when a word is absent, the "> 0" tests then separate found from not found even when the
        ' style text starts with the word.
        Style = " " & Style
        Dim Bold, Italic, Underline, StrikeOut As Boolean
        Dim tFontStyle As Drawing.FontStyle

        ' Matching is by case-sensitive substring, so "Under" also matches "Underline" and
        ' "Strike" matches "Strikeout", but "bold" in lower case sets nothing. Example: "Bold,
        ' Italic" becomes " Bold, Italic", which finds Bold at 1 and Italic at 7.
        If Style.IndexOf("Bold") > 0 Then Bold = True
        If Style.IndexOf("Italic") > 0 Then Italic = True
        If Style.IndexOf("Under") > 0 Then Underline = True
        If Style.IndexOf("Strike") > 0 Then StrikeOut = True

        ' The sixteen tests cover every combination of the four flags, and exactly one matches, so
        ' the result is the Or of the flags that were found. Continuing the example, Bold and
        ' Italic give FontStyle.Bold Or FontStyle.Italic, and an empty style gives Regular.
        If Not Bold And Not Italic And Not Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Regular
        If Not Bold And Not Italic And Not Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Strikeout
        If Not Bold And Not Italic And Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Underline
        If Not Bold And Not Italic And Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Underline Or Drawing.FontStyle.Strikeout
        If Not Bold And Italic And Not Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Italic
        If Not Bold And Italic And Not Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Italic Or Drawing.FontStyle.Strikeout
        If Not Bold And Italic And Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Italic Or Drawing.FontStyle.Underline
        If Not Bold And Italic And Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Italic Or Drawing.FontStyle.Underline Or Drawing.FontStyle.Strikeout
        If Bold And Not Italic And Not Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Bold
        If Bold And Not Italic And Not Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Strikeout
        If Bold And Not Italic And Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Underline
        If Bold And Not Italic And Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Underline Or Drawing.FontStyle.Strikeout
        If Bold And Italic And Not Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic
        If Bold And Italic And Not Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic Or Drawing.FontStyle.Strikeout
        If Bold And Italic And Underline And Not StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic Or Drawing.FontStyle.Underline
        If Bold And Italic And Underline And StrikeOut Then tFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic Or Drawing.FontStyle.Underline Or Drawing.FontStyle.Strikeout
        If tFontStyle = Drawing.FontStyle.Regular Then tFontStyle = Drawing.FontStyle.Regular

        Return tFontStyle
    End Function

    ''' <summary>
    ''' Alignment is stored at even indexes 60 through 70, each next to its font at the following
    ''' odd index. Only the button that becomes checked writes a value, so the button losing the
    ''' selection leaves the entry alone and the last checked value wins.
    ''' </summary>
    Private Sub rbnCNLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCNLeft.CheckedChanged
        If rbnCNLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(60).Value = "Left"
        End If
    End Sub

    Private Sub rbnRTLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRTLeft.CheckedChanged
        If rbnRTLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(62).Value = "Left"
        End If
    End Sub

    Private Sub rbnRBLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRBLeft.CheckedChanged
        If rbnRBLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(64).Value = "Left"
        End If
    End Sub

    Private Sub rbnCTLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCTLeft.CheckedChanged
        If rbnCTLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(66).Value = "Left"
        End If
    End Sub

    Private Sub rbnKMNLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnKMNLeft.CheckedChanged
        If rbnKMNLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(68).Value = "Left"
        End If
    End Sub

    Private Sub rbnPNLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnPNLeft.CheckedChanged
        If rbnPNLeft.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(70).Value = "Left"
        End If
    End Sub

    ''' <summary>
    ''' The Center handlers write the same indexes as the matching Left handlers, in the same order:
    ''' company name, report title, report body, cell titles, knowledge model name, page number.
    ''' </summary>
    Private Sub rbnCNCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCNCenter.CheckedChanged
        If rbnCNCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(60).Value = "Center"
        End If
    End Sub

    Private Sub rbnRTCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRTCenter.CheckedChanged
        If rbnRTCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(62).Value = "Center"
        End If
    End Sub

    Private Sub rbnRBCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRBCenter.CheckedChanged
        If rbnRBCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(64).Value = "Center"
        End If
    End Sub

    Private Sub rbnCTCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCTCenter.CheckedChanged
        If rbnCTCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(66).Value = "Center"
        End If
    End Sub

    Private Sub rbnKMNCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnKMNCenter.CheckedChanged
        If rbnKMNCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(68).Value = "Center"
        End If
    End Sub

    Private Sub rbnPNCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnPNCenter.CheckedChanged
        If rbnPNCenter.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(70).Value = "Center"
        End If
    End Sub

    ''' <summary>
    ''' The Right handlers complete the set for each of the six alignment indexes.
    ''' </summary>
    Private Sub rbnCNRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCNRight.CheckedChanged
        If rbnCNRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(60).Value = "Right"
        End If
    End Sub

    Private Sub rbnRTRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRTRight.CheckedChanged
        If rbnRTRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(62).Value = "Right"
        End If
    End Sub

    Private Sub rbnRBRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRBRight.CheckedChanged
        If rbnRBRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(64).Value = "Right"
        End If
    End Sub

    Private Sub rbnCTRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCTRight.CheckedChanged
        If rbnCTRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(66).Value = "Right"
        End If
    End Sub

    Private Sub rbnKMNRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnKMNRight.CheckedChanged
        If rbnKMNRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(68).Value = "Right"
        End If
    End Sub

    Private Sub rbnPNRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnPNRight.CheckedChanged
        If rbnPNRight.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(70).Value = "Right"
        End If
    End Sub

    ''' <summary>
    ''' Runs on every text change, including changes made in code, so index 50 is always the text
    ''' box's current contents.
    ''' </summary>
    Private Sub txtCompanyName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyName.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(50).Value = txtCompanyName.Text
    End Sub

    ''' <summary>
    ''' Also fires when btnGOLogoBrowse_Click fills in the chosen file, which is how the browse
    ''' result is stored.
    ''' </summary>
    Private Sub txtGOLogoFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGOLogoFilename.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(51).Value = txtGOLogoFilename.Text
    End Sub

    ''' <summary>
    ''' This handler is the only code in the class that writes index 52, whether from typing or from
    ''' btnGOOutputFileBrowse_Click.
    ''' </summary>
    Private Sub txtGOOutputFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGOOutputFilename.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(52).Value = txtGOOutputFilename.Text
    End Sub

    Private Sub cbxGOShowGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxGOShowGridLines.CheckedChanged
        ' Only CheckState.Checked counts as "True"; an indeterminate state would be stored as
        ' "False".
        If cbxGOShowGridLines.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(53).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(53).Value = "False"
        End If
    End Sub

#End Region

#Region "Entity Tree Controls"

    Private Sub cbxETOnOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxETOnOff.CheckedChanged
        ' Turning the section on re-enables only the title, part number and entities. What
        ' else is allowed depends on the application type: evmeTra clears and locks
        ' attributes, globals and locals, and brilaNo clears and locks globals and locals.
        ' brilaNoPro and brilaNoWbs change nothing here.
        If cbxETOnOff.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(72).Value = "True"
            txtRPETTitle.Enabled = True
            cbxRPETPartNumber.Enabled = True
            cbxRPETEntities.Enabled = True
            Select Case frmPKMMain.AppType
                Case ApplicationType.evmeTra
                    ' Clearing Checked raises each checkbox's own CheckedChanged handler, so 135,
                    ' 137 and 136 are written as "False". Clearing attributes first also clears
                    ' and disables locals through cbxRPETAttributes_CheckedChanged.
                    cbxRPETAttributes.Checked = False
                    cbxRPETAttributes.Enabled = False
                    cbxRPETGlobals.Checked = False
                    cbxRPETGlobals.Enabled = False
                    cbxRPETLocals.Checked = False
                    cbxRPETLocals.Enabled = False
                Case ApplicationType.brilaNo
                    cbxRPETGlobals.Checked = False
                    cbxRPETGlobals.Enabled = False
                    cbxRPETLocals.Checked = False
                    cbxRPETLocals.Enabled = False
                Case ApplicationType.brilaNoPro

                Case ApplicationType.brilaNoWbs

            End Select
        Else
            ' Turning the section off only disables the six dependent controls and does not clear
            ' them, so their property entries keep the values they had before.
            frmPKMMain.CurrentPKM.PropertyList(72).Value = "False"
            txtRPETTitle.Enabled = False
            cbxRPETPartNumber.Enabled = False
            cbxRPETEntities.Enabled = False
            cbxRPETAttributes.Enabled = False
            cbxRPETLocals.Enabled = False
            cbxRPETGlobals.Enabled = False
        End If
    End Sub

    Private Sub txtRPETTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRPETTitle.TextChanged
        frmPKMMain.CurrentPKM.PropertyList(73).Value = txtRPETTitle.Text
    End Sub

    Private Sub cbxRPETPartNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRPETPartNumber.CheckedChanged
        If cbxRPETPartNumber.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(74).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(74).Value = "False"
        End If
    End Sub

    ''' <summary>
    ''' Entities gate attributes, and attributes gate locals. Turning entities on re-enables
    ''' attributes, but locals come back only if attributes is still checked.
    ''' </summary>
    Private Sub cbxRPETEntities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRPETEntities.CheckedChanged
        If cbxRPETEntities.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(134).Value = "True"
            cbxRPETAttributes.Enabled = True
            If cbxRPETAttributes.Checked Then
                cbxRPETLocals.Enabled = True
            End If
        Else
            frmPKMMain.CurrentPKM.PropertyList(134).Value = "False"
            ' Setting attributes to False raises cbxRPETAttributes_CheckedChanged, which writes
            ' "False" at 135 and clears locals. Clearing locals in turn raises its handler and
            ' writes "False" at 136, so the next lines repeat work that has already happened and
            ' leave no entry stale.
            cbxRPETAttributes.Checked = False
            cbxRPETLocals.Checked = False
            cbxRPETAttributes.Enabled = False
            cbxRPETLocals.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Locals may only be chosen while attributes is checked. Unchecking attributes therefore
    ''' forces locals off, and through cbxRPETLocals_CheckedChanged that stores "False" at 136.
    ''' </summary>
    Private Sub cbxRPETAttributes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRPETAttributes.CheckedChanged
        If cbxRPETAttributes.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(135).Value = "True"
            cbxRPETLocals.Enabled = True
        Else
            frmPKMMain.CurrentPKM.PropertyList(135).Value = "False"
            cbxRPETLocals.Checked = False
            cbxRPETLocals.Enabled = False
        End If

    End Sub

    Private Sub cbxRPETLocals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRPETLocals.CheckedChanged
        ' Besides direct clicks, this runs when the attribute, entity or on/off handlers clear
        ' locals in code, keeping index 136 in step with the checkbox.
        If cbxRPETLocals.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(136).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(136).Value = "False"
        End If

    End Sub

    Private Sub cbxRPETGlobals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRPETGlobals.CheckedChanged
        ' Globals have no dependency on the other checkboxes here; only cbxETOnOff_CheckedChanged
        ' clears or disables them, depending on the application type.
        If cbxRPETGlobals.CheckState = CheckState.Checked Then
            frmPKMMain.CurrentPKM.PropertyList(137).Value = "True"
        Else
            frmPKMMain.CurrentPKM.PropertyList(137).Value = "False"
        End If

    End Sub

#End Region

End Class

' Defines the designer half of a UserControl: it declares the child controls as WithEvents fields,
' and disposes the designer component container together with the base control. It also holds five
' strings, an ElbeVik.KMEntity reference and a Boolean flag, which start as Nothing, Nothing and
' False.
Imports System.Diagnostics
Imports System.Windows.Forms
Imports ElbeVik.KModel
Imports ElbeVik.KnownMap
Imports RichTextBoxLinks

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WizardPanelControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, and components stays Nothing when
        ' the designer created no components, so both checks are needed to avoid a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so UserControl still releases its handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach with Handles clauses, and Friend exposes each control
    ''' to the rest of the assembly.
    ''' </summary>
    Friend WithEvents lnkAttListOK As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlExplanation As System.Windows.Forms.Panel
    Friend WithEvents tsExplanation As System.Windows.Forms.ToolStrip
    Friend WithEvents lblLC As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtLstAttValues As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRefFileName As System.Windows.Forms.TextBox
    Friend WithEvents rbTypeList As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlSeqQs As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lnkQSBack As System.Windows.Forms.LinkLabel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblAttributeStep As System.Windows.Forms.Label
    Friend WithEvents lblRefFileStep As System.Windows.Forms.Label
    Friend WithEvents lblCommentStep As System.Windows.Forms.Label
    Friend WithEvents lblEntityStep As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlQsCompleted As System.Windows.Forms.Panel
    ''' <summary>
    ''' Both message fields use RichTextBoxEx from RichTextBoxLinks rather than the Label type used
    ''' elsewhere.
    ''' </summary>
    Friend WithEvents lblMsg As RichTextBoxLinks.RichTextBoxEx
    Friend WithEvents lblQsCompleted As RichTextBoxLinks.RichTextBoxEx
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lnkRefNotesBack As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkRefAliasBack As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSelectParentBack As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAttValueBack As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAttListBack As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAttTypeBack As System.Windows.Forms.LinkLabel


    ''' <summary>
    ''' Dim at class level makes these fields Private to this class.
    ''' </summary>
    Dim tEnt As String
    Dim tAtt As String
    Dim tRefFile As String
    Dim tRefAlias As String
    Dim tRefNote As String
    Dim nEnt As ElbeVik.KMEntity
    Dim running As Boolean

End Class

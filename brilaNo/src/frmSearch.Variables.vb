' Holds part of the search form's state: a shared table of text-kind names, two PKM references,
' toolbar items and the designer's component container.
Imports ElbeVik
Imports RBApp = ReportBuilder.Application

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Private NotEpisTreeAndU As Boolean

    ''' <summary>
    ''' Being Public Shared, this one array is common to every form instance, and any code can
    ''' change its elements.
    ''' </summary>
    Public Shared KMText_Type() As String = {"", "EntityName", "AttributeName", "AttributeValue", "AttributeDescription", "Comment", "AttributeDerivationExpression", "GlobalName", "GlobalSourceAttribute", "GlobalSourcePathname", "GlobalValue", "GlobalDescription", "LocalName", "LocalSourceAttribute", "LocalSourcePathname", "LocalValue", "LocalDescription", "RefFileAlias", "RefFileName", "RefFileNotes", "RefFilePathname", "GlobalVarDerivationExpression", "LocalVarDerivationExpression"}

    Private RTPKM As PKM
    Private RFPKM As PKM

#Region " Handles for mulitple objects"
    ''' <summary>
    ''' WithEvents lets methods handle this button's events through Handles clauses.
    ''' </summary>
    Friend WithEvents cmdUndock As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblIcon As System.Windows.Forms.ToolStripLabel
#End Region

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer
#End Region

End Class

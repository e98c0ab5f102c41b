Imports TXTextControl
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports ElbeVik

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem64 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMHelpSepGS As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMexchInteractions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_Clear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchBlockDiagram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchAP212 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchSVG_display As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchAP214_CAD_Model As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InteractionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCreate_Cable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearCDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_DXF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_AP212 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_SVG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchCDF_AP214 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMexchFromCDF_AP214 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MMOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CMLeft As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CMRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsEntityTreeSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMReportsEntitySummary As System.Windows.Forms.ToolStripMenuItem
End Class

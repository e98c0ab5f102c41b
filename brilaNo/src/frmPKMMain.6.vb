' Shows a PKM entity hierarchy as a tree in the selected tab, arranges the docked sub-panels on
' the right and bottom of the main window, and hosts report builder and wizard panels in the task
' pane. LoadTree reuses or creates a PKMTreeView, adds the root node and hands it to
' DisplayEntities, which walks SubEntityList recursively. ResizePanels counts which slots of
' pnlRight or pnlBottom hold a control, moves a lone or leading control into the middle slot,
' sizes slots and splitters, then calls SetPanelWidthsRight and saveUserProperties.
' DrawDockRectangle places the translucent frmRectDisplay form over a target slot, and its Paint
' handler draws the hatched outline.
#Region "Imports"

Imports ElbeVik
Imports System.Collections.ObjectModel
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports episTree.AsynchronousAsync
Imports PKM_APIV4_ControlService
Imports ElbeVik.MembershipUser
Imports ElbeVik.PANAGON_PERMISSIONS
Imports ElbeVik.PANAGON_PERMISSION_ENTITY_TYPES
Imports ElbeVik.iKMLibrary
#End Region

Partial Public Class frmPKMMain
    Inherits System.Windows.Forms.Form

#Region "Global Variables"


#End Region

#Region "Controls"

    ' A display rectangle used to demonstrate how panels can be docked to any another panel

#End Region

#Region "Methods"

#Region "Objects"

#Region "Properties"
#End Region
    ''' <summary>
    ''' LoadingTree stays True while nodes are added, and is set back to False on both the success
    ''' and the error path.
    ''' </summary>
    Public Sub LoadTree(ByVal tPKM As PKM)
        LoadingTree = True

        Try
            Dim pNode As TreeNode
            ' The match is on the full type name string, so the tab's first control is reused only
            ' when it is exactly brilaNo.PKMTreeView; anything else is removed and replaced by a
            ' new tree wired to ContextMenu1.
            Select Case TabControl1.SelectedTab.Controls(0).GetType.ToString
                Case "brilaNo.PKMTreeView"
                    CurrentTree = CType(TabControl1.SelectedTab.Controls(0), PKMTreeView)
                    CurrentTree.Nodes.Clear()
                Case Else
                    CurrentTree = New PKMTreeView(Me)
                    TabControl1.SelectedTab.Controls.Clear()
                    TabControl1.SelectedTab.Controls.Add(CurrentTree)
                    CurrentTree.ContextMenuStrip = Me.ContextMenu1
            End Select
            ' The node's Tag holds the entity itself, which is what DisplayEntities reads to find
            ' the children.
            pNode = CurrentTree.Nodes.Add(tPKM.RootEntity.Name)
            pNode.Tag = tPKM.RootEntity
            ' Check marks follow membership in CurrentPKM.CurrentGroup, not a group taken from
            ' tPKM.
            If tPKM.RootEntity.isInGroup(CurrentPKM.CurrentGroup) Then
                pNode.Checked = True
            End If
            ' Children are added before Expand or Collapse is called, so the stored Expanded state
            ' applies to a node that already has its subtree.
            DisplayEntities(pNode)
            If tPKM.RootEntity.Expanded Then
                pNode.Expand()
            Else
                pNode.Collapse()
            End If

            CurrentTree.SelectedNode = CurrentTree.Nodes.Item(0)
            MainForm.EnableMenus()
            pnlRight.Enabled = True
            pnlBottom.Enabled = True
            ' frmGlobal is refreshed only when no entity move is running and the form exists.
            If isMovingEntities = False Then
                If Not frmGlobal Is Nothing Then
                    frmGlobal.DisplayPKMData()
                End If
            End If

        Catch ex As Exception
            ' frmTopOff and frmTopOn bracket the message box around the error text.
            frmTopOff()
            Dim ger As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(ex.Message, , ger)
            frmTopOn()
            LoadingTree = False
        End Try
        LoadingTree = False


    End Sub
    ''' <summary>
    ''' Depth-first fill: each child node gets its entity as Tag, is filled recursively, then
    ''' expanded or collapsed and checked. An exception stops the loop at that level only; the
    ''' calling level catches nothing and goes on with its remaining siblings.
    ''' </summary>
    Public Sub DisplayEntities(ByVal ParentNode As Windows.Forms.TreeNode)
        Try

            ' ParentNode.Tag must hold a KMEntity; any other value makes the conversion throw,
            ' which the Catch below reports.
            Dim pEntity As KMEntity = ParentNode.Tag
            For Each CEntity As KMEntity In pEntity.SubEntityList
                Dim cNode As TreeNode = ParentNode.Nodes.Add(CEntity.Name)
                cNode.Tag = CEntity
                DisplayEntities(cNode)
                If CEntity.Expanded Then
                    cNode.Expand()
                Else
                    cNode.Collapse()
                End If
                If CEntity.isInGroup(CurrentPKM.CurrentGroup) Then
                    cNode.Checked = True
                End If
            Next CEntity
        Catch ex As Exception
            frmTopOff()
            Dim ger As String = TextCust.GetMessageText("MessageHeader")
            MsgBox(ex.Message, , ger)
            frmTopOn()
        End Try

    End Sub
#End Region

#Region "Document View"

#Region "Resize Panels"

    ''' <summary>
    ''' pnlRight stacks three slots by height (upper, mid, lower); any other basePanel is handled as
    ''' the bottom area with three slots by width (left, mid, right). Returns True on every path
    ''' that finishes.
    ''' </summary>
    Public Function ResizePanels(ByVal basePanel As Panel, Optional ByVal ResetBase As Boolean = False) As Boolean
        ' oOSItems gathers the occupied slots; a VB Collection is 1-based, which is why entries
        ' are removed by index 1 or 2.
        Dim oOSItems As Collection = New Collection

        ' Right slots are added upper, mid, lower; bottom slots are added right, mid, left.
        ' SetPanelContentsProp records each slot's first control.
        If basePanel.Name = "pnlRight" Then
            If pnlTopRightUpper.Controls.Count > 0 Then
                oOSItems.Add(pnlTopRightUpper)
                SetPanelContentsProp(pnlTopRightUpper, pnlTopRightUpper.Controls(0))
            End If
            If pnlTopRightMid.Controls.Count > 0 Then
                oOSItems.Add(pnlTopRightMid)
                SetPanelContentsProp(pnlTopRightMid, pnlTopRightMid.Controls(0))
            End If
            If pnlTopRightLower.Controls.Count > 0 Then
                oOSItems.Add(pnlTopRightLower)
                SetPanelContentsProp(pnlTopRightLower, pnlTopRightLower.Controls(0))
            End If
        Else
            If pnlBottomRight.Controls.Count > 0 Then
                oOSItems.Add(pnlBottomRight)
                SetPanelContentsProp(pnlBottomRight, pnlBottomRight.Controls(0))
            End If
            If pnlBottomMid.Controls.Count > 0 Then
                oOSItems.Add(pnlBottomMid)
                SetPanelContentsProp(pnlBottomMid, pnlBottomMid.Controls(0))
            End If
            If pnlBottomLeft.Controls.Count > 0 Then
                oOSItems.Add(pnlBottomLeft)
                SetPanelContentsProp(pnlBottomLeft, pnlBottomLeft.Controls(0))
            End If
        End If

        ' Both splitters are enabled first and only disabled again in the empty cases below.
        splHorizontal.Enabled = True
        splTopVertical.Enabled = True

        Select Case oOSItems.Count
            Case 0
                'make the panel go away
                If basePanel.Name = "pnlRight" Then
                    'hide the right panel
                    basePanel.Size = New Size(1, 1)
                    pnlRight.Visible = False

                    ' Controls.Item(2) of the parent is taken as the PKM panel; it is widened to
                    ' the parent width less one pixel so it fills the space the hidden right panel
                    ' leaves.
                    Dim pkmPanel As Panel = basePanel.Parent.Controls.Item(2)
                    pkmPanel.Size = New Size(pkmPanel.Parent.Size.Width - 1, 1)
                    splTopVertical.Enabled = False
                    splTopVertical.Location = New Point(pnlPKM.Right, 0)
                Else
                    'hide the bottom panel
                    Try
                        ' A failure to shrink the bottom panel is swallowed so the splitter is
                        ' still disabled.
                        basePanel.Size = New Size(1, 1)
                    Catch ex As Exception

                    End Try
                    splHorizontal.Enabled = False
                End If
            Case 1

                ' A single control is always moved into the middle slot: it leaves its old slot,
                ' the old slot's contents property is cleared, and its collection entry is
                ' replaced by the mid panel.
                If basePanel.Name = "pnlRight" Then
                    pnlRight.Visible = True
                    ' if there's only one panel, see if it is in the top right first
                    If pnlTopRightMid.Controls.Count = 0 Then
                        ' if not, figure out which panel has the control, and move it and its 
                        ' panel contents up one
                        If pnlTopRightUpper.Controls.Count > 0 Then
                            Dim obj As Object = pnlTopRightUpper.Controls(0)
                            pnlTopRightUpper.Controls.Remove(obj)
                            brilaNo.GUIModules.ClearPanelContentsProp(pnlTopRightUpper)
                            pnlTopRightMid.Controls.Add(obj)
                            oOSItems.Remove(1)
                            oOSItems.Add(pnlTopRightMid)
                            SetPanelContentsProp(pnlTopRightMid, obj)
                        ElseIf pnlTopRightLower.Controls.Count > 0 Then
                            Dim obj As Object = pnlTopRightLower.Controls(0)
                            pnlTopRightLower.Controls.Remove(obj)
                            brilaNo.GUIModules.ClearPanelContentsProp(pnlTopRightLower)
                            pnlTopRightMid.Controls.Add(obj)
                            oOSItems.Remove(1)
                            oOSItems.Add(pnlTopRightMid)
                            SetPanelContentsProp(pnlTopRightMid, obj)
                        End If
                    End If

                    ' Unused right slots get zero height; mid takes the full height, and both
                    ' splitters are off because nothing is left to split.
                    pnlTopRightUpper.Height = 0
                    pnlTopRightLower.Height = 0
                    pnlTopRightMid.Height = basePanel.Height
                    Splitter2.Enabled = False
                    Splitter4.Enabled = False

                Else
                    ' if there's only one panel, see if it is in the bottom middle first
                    If pnlBottomMid.Controls.Count = 0 Then
                        ' if not, figure out which panel has the control, and move it and its 
                        ' panel contents up one
                        If pnlBottomLeft.Controls.Count > 0 Then
                            Dim obj As Object = pnlBottomLeft.Controls(0)
                            pnlBottomLeft.Controls.Remove(obj)
                            brilaNo.GUIModules.ClearPanelContentsProp(pnlBottomLeft)
                            pnlBottomMid.Controls.Add(obj)
                            oOSItems.Remove(1)
                            oOSItems.Add(pnlBottomMid)
                            SetPanelContentsProp(pnlBottomMid, obj)
                        ElseIf pnlBottomRight.Controls.Count > 0 Then
                            Dim obj As Object = pnlBottomRight.Controls(0)
                            pnlBottomRight.Controls.Remove(obj)
                            brilaNo.GUIModules.ClearPanelContentsProp(pnlBottomRight)
                            pnlBottomMid.Controls.Add(obj)
                            oOSItems.Remove(1)
                            oOSItems.Add(pnlBottomMid)
                            SetPanelContentsProp(pnlBottomMid, obj)
                        End If
                    End If

                    ' Unused bottom slots keep one pixel each, so mid gets width minus 2; a
                    ' 500-pixel base gives 1 + 498 + 1.
                    pnlBottomLeft.Width = 1
                    pnlBottomRight.Width = 1
                    pnlBottomMid.Width = basePanel.Width - 2
                    Splitter1.Enabled = False
                    Splitter3.Enabled = False
                End If

            Case 2

                If basePanel.Name = "pnlRight" Then
                    ' make sure the first window is in the mid panel
                    pnlRight.Visible = True
                    ' With two occupied slots and mid empty, they must be upper and lower, so
                    ' upper's control is moved down to mid.
                    If pnlTopRightMid.Controls.Count = 0 Then
                        Dim obj As Object = pnlTopRightUpper.Controls(0)
                        pnlTopRightUpper.Controls.Remove(obj)
                        brilaNo.GUIModules.ClearPanelContentsProp(pnlTopRightUpper)
                        pnlTopRightMid.Controls.Add(obj)
                        ' The upper entry is removed wherever it sits; on the right side it was
                        ' added first, so it is normally item 1.
                        If oOSItems(1).Name = "pnlTopRightUpper" Then
                            oOSItems.Remove(1)
                        Else
                            oOSItems.Remove(2)
                        End If
                        oOSItems.Add(pnlTopRightMid)
                        SetPanelContentsProp(pnlTopRightMid, obj)
                    End If
                Else
                    ' make sure the first window is in the bottom mid vpanel
                    If pnlBottomMid.Controls.Count = 0 Then
                        ' For the bottom, mid empty means left and right are occupied, so left's
                        ' control moves to mid.
                        Dim obj As Object = pnlBottomLeft.Controls(0)
                        pnlBottomLeft.Controls.Remove(obj)
                        brilaNo.GUIModules.ClearPanelContentsProp(pnlBottomLeft)
                        pnlBottomMid.Controls.Add(obj)
                        ' Bottom slots were added right first, so the left entry normally sits at
                        ' index 2, which the Else branch covers.
                        If oOSItems(1).Name = "pnlBottomLeft" Then
                            oOSItems.Remove(1)
                        Else
                            oOSItems.Remove(2)
                        End If
                        oOSItems.Add(pnlBottomMid)
                        SetPanelContentsProp(pnlBottomMid, obj)
                    End If
                End If

                ' The empty slot is collapsed and the other two get half of (height − 1) each when
                ' ResetBase is set or either is under 25 pixels; a 401-pixel base gives 200 and
                ' 200. Splitter2 is enabled only for upper plus mid, Splitter4 only for mid plus
                ' lower.
                If basePanel.Name = "pnlRight" Then
                    If pnlTopRightUpper.Controls.Count = 0 Then
                        pnlTopRightUpper.Height = 0
                        If ResetBase OrElse pnlTopRightMid.Height < 25 OrElse pnlTopRightLower.Height < 25 Then
                            pnlTopRightMid.Height = (basePanel.Height - 1) * 0.5
                            pnlTopRightLower.Height = (basePanel.Height - 1) * 0.5
                        End If
                        Splitter2.Enabled = False
                        Splitter4.Enabled = True
                    End If

                    If pnlTopRightLower.Controls.Count = 0 Then
                        pnlTopRightLower.Height = 0
                        If ResetBase OrElse pnlTopRightUpper.Height < 25 OrElse pnlTopRightMid.Height < 25 Then
                            pnlTopRightUpper.Height = (basePanel.Height - 1) * 0.5
                            pnlTopRightMid.Height = (basePanel.Height - 1) * 0.5
                        End If
                        Splitter2.Enabled = True
                        Splitter4.Enabled = False
                    End If

                Else
                    ' Same halving for the bottom, but only the 25-pixel test applies; ResetBase
                    ' is not checked here. Splitter1 goes with mid plus right, Splitter3 with left
                    ' plus mid.
                    If pnlBottomLeft.Controls.Count = 0 Then
                        pnlBottomLeft.Width = 1
                        If pnlBottomMid.Width < 25 OrElse pnlBottomRight.Width < 25 Then
                            pnlBottomMid.Width = (basePanel.Width - 1) * 0.5
                            pnlBottomRight.Width = (basePanel.Width - 1) * 0.5
                        End If
                        Splitter1.Enabled = True
                        Splitter3.Enabled = False
                    End If

                    If pnlBottomRight.Controls.Count = 0 Then
                        pnlBottomRight.Width = 1
                        If pnlBottomLeft.Width < 25 OrElse pnlBottomMid.Width < 25 Then
                            pnlBottomLeft.Width = (basePanel.Width - 1) * 0.5
                            pnlBottomMid.Width = (basePanel.Width - 1) * 0.5
                        End If
                        Splitter1.Enabled = False
                        Splitter3.Enabled = True
                    End If
                End If

            Case 3
                If basePanel.Name = "pnlRight" Then
                    pnlRight.Visible = True
                    ' All three slots get (height − 1) × 0.33 when any is under 25 pixels or
                    ' ResetBase is set; a 301-pixel base gives 99 each, 297 in total.
                    If ResetBase OrElse pnlTopRightUpper.Height < 25 OrElse pnlTopRightLower.Height < 25 OrElse pnlTopRightMid.Height < 25 Then
                        pnlTopRightUpper.Height = (basePanel.Height - 1) * 0.33
                        pnlTopRightLower.Height = (basePanel.Height - 1) * 0.33
                        pnlTopRightMid.Height = (basePanel.Height - 1) * 0.33
                    End If
                    Splitter2.Enabled = True
                    Splitter4.Enabled = True
                Else
                    ' The bottom thirds use width minus 2; a 302-pixel base gives 99 each.
                    ' ResetBase is not consulted here either.
                    If pnlBottomLeft.Width < 25 OrElse pnlBottomRight.Width < 25 OrElse pnlBottomMid.Width < 25 Then
                        pnlBottomLeft.Width = (basePanel.Width - 2) * 0.33
                        pnlBottomRight.Width = (basePanel.Width - 2) * 0.33
                        pnlBottomMid.Width = (basePanel.Width - 2) * 0.33
                    End If
                    Splitter1.Enabled = True
                    Splitter3.Enabled = True
                End If
        End Select

        If oOSItems.Count > 0 Then
            ' Only with ResetBase and at least one occupied slot: a right panel under 40% of the
            ' form width makes the PKM panel 60% of the form width less splTaskPane.Width and
            ' pnlTaskPane.Right, e.g. 1000 wide, 4 and 200 give 396.
            If ResetBase Then
                If basePanel.Name = "pnlRight" Then
                    If basePanel.Width < Me.Width * 0.4 Then
                        Dim pnlPKM As Panel = basePanel.Parent.Controls.Item(2)
                        pnlPKM.Width = (Me.Width * 0.6) - splTaskPane.Width - pnlTaskPane.Right
                    End If
                Else
                    ' A bottom panel under 20% of the form height is raised to exactly 20%.
                    If basePanel.Height < Me.Height * 0.2 Then
                        basePanel.Height = Me.Height * 0.2
                    End If
                End If
            End If
        End If

        SetPanelWidthsRight()

        ' The new layout is persisted after widths are recomputed, on every call, including ones
        ' where nothing changed.
        saveUserProperties()
        Return True
    End Function

#End Region

#Region "Docking Methods"

    ''' <summary>
    ''' Returns the first task-pane child whose runtime type is exactly ReportBuilderPanel
    ''' (subclasses do not match); with none, the function falls through and returns Nothing.
    ''' </summary>
    Private Function ReportBuilderPanel() As ReportBuilder.ReportBuilderPanel
        For Each c As Control In pnlTaskPane.Controls
            If c.[GetType]() Is GetType(ReportBuilder.ReportBuilderPanel) Then
                Return CType(c, ReportBuilder.ReportBuilderPanel)
            End If
        Next
    End Function

    ''' <summary>
    ''' Handler for ReportGenerationStatusChanged. The Static local creates one Progress form on
    ''' first use and keeps it for later calls, showing it owned by this form or hiding it.
    ''' </summary>
    Private Sub ShowReportProgress(ByVal Active As Boolean)
        Static ProgressForm As Progress = New Progress("Generating Report", Me.Icon)


        If Active Then
            ProgressForm.Show(Me)
            ProgressForm.Activate()
            ProgressForm.Refresh()
        Else
            ProgressForm.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The three Include functions report the check state of their View menu items at the moment
    ''' they are called.
    ''' </summary>
    Public Function IncludeReportAttributes() As Boolean
        Return Me.ViewAttributesToolStripMenuItem.Checked
    End Function

    Public Function IncludeReportSysdefItems() As Boolean
        Return Me.ViewFixedItemsToolStripMenuItem.Checked
    End Function

    Public Function IncludeReportReadOnlyItems() As Boolean
        Return Me.ViewFixedValuesToolStripMenuItem.Checked
    End Function

    ''' <summary>
    ''' The new panel is subscribed first; any existing panel is unsubscribed, removed and disposed,
    ''' so only one report builder at a time drives the progress form.
    ''' </summary>
    Private Function CreateReportBuilderPanel() As ReportBuilder.ReportBuilderPanel
        Dim ReportBuilderPanelNew As ReportBuilder.ReportBuilderPanel = New ReportBuilder.ReportBuilderPanel(Me)
        AddHandler ReportBuilderPanelNew.ReportGenerationStatusChanged, AddressOf ShowReportProgress

        If Not ReportBuilderPanel() Is Nothing Then
            Dim ReportBuilderPanelOld As ReportBuilder.ReportBuilderPanel = ReportBuilderPanel()
            RemoveHandler ReportBuilderPanelOld.ReportGenerationStatusChanged, AddressOf ShowReportProgress
            pnlTaskPane.Controls.Remove(ReportBuilderPanelOld)
            ReportBuilderPanelOld.Dispose()
        End If

        ' Fill docking plus BringToFront puts the new panel above other task-pane children such as
        ' the wizard panel; pr_RBPanel keeps the reference.
        pnlTaskPane.Controls.Add(ReportBuilderPanelNew)
        ReportBuilderPanelNew.Dock = System.Windows.Forms.DockStyle.Fill
        ReportBuilderPanelNew.BringToFront()
        pr_RBPanel = ReportBuilderPanelNew
        Return ReportBuilderPanelNew
    End Function

    ''' <summary>
    ''' Created, added and docked on first access only; later reads return the same instance without
    ''' bringing it to the front again.
    ''' </summary>
    Private ReadOnly Property GSPanel() As WizardPanelControl
        Get
            If pr_GSPanel Is Nothing Then
                pr_GSPanel = New WizardPanelControl(Me)
                pnlTaskPane.Controls.Add(pr_GSPanel)
                pr_GSPanel.Dock = DockStyle.Fill
                pr_GSPanel.BringToFront()
            End If
            Return pr_GSPanel
        End Get
    End Property

    ''' <summary>
    ''' Sizes the overlay to the share a new slot would get: the area divided by active slots plus
    ''' one. A 600-pixel pnlRight with two active slots gives a 200-pixel overlay. A name outside
    ''' both lists skips sizing and shows the overlay with its previous geometry.
    ''' </summary>
    Public Sub DrawDockRectangle(ByVal ActivePanel As Panel)
        Dim PanelWidth As Int32 = 300
        Dim PanelHeight As Int32 = 200
        Dim frmRectHeight As Int32 = 100
        Dim frmRectWidth As Int32 = 200
        'exit if null
        If ActivePanel Is Nothing Then
            Exit Sub
        End If

        Select Case ActivePanel.Name
            Case "pnlTopRightUpper", "pnlTopRightMid", "pnlTopRightLower"
                ' A narrow right panel is widened to 300; one shorter than 200 is stretched down
                ' to the top of pnlBottom.
                If pnlRight.Width < PanelWidth Then
                    pnlRight.Width = PanelWidth
                End If
                If pnlRight.Height < PanelHeight Then
                    pnlRight.Height = pnlBottom.Top
                End If
                frmRectDisplay.Width = pnlMain.Width - pnlRight.Left
                frmRectDisplay.Height = pnlRight.Height / (ActiveSubPanels(pnlRight) + 1)

                Select Case ActivePanel.Name
                    Case "pnlTopRightUpper"
                        frmRectDisplay.Location = pnlRight.PointToScreen(New Point(0, 0))
                    Case "pnlTopRightMid"
                        frmRectDisplay.Location = pnlRight.PointToScreen(New Point(0, frmRectDisplay.Height))
                    Case "pnlTopRightLower"
                        ' The lower slot is anchored to the bottom edge, the mid slot one overlay
                        ' height below the top.
                        frmRectDisplay.Location = pnlRight.PointToScreen(New Point(0, pnlRight.Height - frmRectDisplay.Height))
                End Select

            Case "pnlBottomLeft", "pnlBottomMid", "pnlBottomRight"
                ' A bottom panel narrower than 200 is widened to pnlMain's width before the
                ' overlay width is derived.
                If pnlBottom.Width < frmRectWidth Then
                    pnlBottom.Width = pnlMain.Width
                End If
                frmRectDisplay.Width = pnlBottom.Width / (ActiveSubPanels(pnlBottom) + 1)

                ' When the bottom panel is under 100 pixels tall, the overlay is 100 tall and
                ' placed above its top edge (negative Y) so it remains visible.
                If pnlBottom.Height < frmRectHeight Then
                    frmRectDisplay.Height = frmRectHeight
                    frmRectDisplay.Location = pnlBottom.PointToScreen(New Point(0, -frmRectHeight))
                Else
                    frmRectDisplay.Height = pnlBottom.Height
                    frmRectDisplay.Location = pnlBottom.PointToScreen(New Point(0, 0))
                End If

                Select Case ActivePanel.Name
                    ' The left slot keeps the panel's left edge; mid shifts one overlay width,
                    ' right aligns to the far edge.
                    Case "pnlBottomLeft"
                    Case "pnlBottomMid"
                        frmRectDisplay.Left += frmRectDisplay.Width
                    Case "pnlBottomRight"
                        frmRectDisplay.Left += pnlBottom.Width - frmRectDisplay.Width
                End Select

        End Select
        frmRectDisplay.FormBorderStyle = FormBorderStyle.None
        frmRectDisplay.Opacity = 0.5
        frmRectDisplay.Show()
    End Sub

    ''' <summary>
    ''' Counts direct children whose type is exactly Panel, visible and wider and taller than one
    ''' pixel, so slots collapsed to 0 or 1 pixel are left out. The result starts at 0 through the
    ''' implicit return variable; MainPanel is untyped, so .controls is resolved late-bound.
    ''' </summary>
    Private Function ActiveSubPanels(ByVal MainPanel) As Int32
        For Each c As Control In MainPanel.controls
            If c.GetType Is GetType(System.Windows.Forms.Panel) Then
                If c.Height > 1 AndAlso c.Width > 1 AndAlso c.Visible Then
                    ActiveSubPanels += 1
                End If
            End If
        Next c
    End Function

    Private Sub frmRectDisplay_paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frmRectDisplay.Paint
        ' The first paint after the flag is set only hides the overlay and clears the flag; later
        ' paints draw the outline.
        If firstTimeDrawingRectangle Then
            frmRectDisplay.Hide()
            firstTimeDrawingRectangle = False
        Else
            ' A 10-pixel red-and-black hatched pen traces the form's own bounds; because the pen
            ' is centred on the edge, about half of it falls outside the visible area. Using
            ' blocks dispose the brush and pen after each paint.
            Using hb As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LightDownwardDiagonal, Color.Red, Color.Black)
                Using pn As New Pen(hb, 10)
                    e.Graphics.DrawRectangle(pn, New Rectangle(0, 0, frmRectDisplay.Width, frmRectDisplay.Height))
                End Using
            End Using
        End If
    End Sub

#End Region

#End Region

#End Region

End Class

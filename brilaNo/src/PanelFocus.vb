Imports System.Windows.Forms
Public Class PanelFocus

    ''' <summary>
    ''' Walks up from the focused control to the first ancestor exposing pnlHeader and lblHeader;
    ''' those members resolve at run time, so a control lacking them throws and the search moves to
    ''' its parent.
    ''' </summary>
    Private Shared Sub Control_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pc As Object = sender
        While pc IsNot Nothing
            Try
                DirectCast(pc.pnlHeader, ToolStrip).Renderer = New ToolStripProfessionalRenderer(New CustomToolstripProfessionalColorTable(SystemColors.ActiveCaption, SystemColors.GradientActiveCaption, SystemColors.Window))
                pc.lblHeader.ForeColor = SystemColors.ActiveCaptionText
                pc = Nothing
            Catch ex As Exception
                pc = pc.Parent
            End Try
        End While
    End Sub

    Private Shared Sub Control_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pc As Object = sender
        While pc IsNot Nothing
            Try
                DirectCast(pc.pnlHeader, ToolStrip).Renderer = New ToolStripProfessionalRenderer
                pc.lblHeader.ForeColor = SystemColors.ControlText
                pc = Nothing
            Catch ex As Exception
                pc = pc.Parent
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Attaches to every descendant but not to pc itself; each call adds another pair of handlers.
    ''' </summary>
    Public Shared Sub AddFocusHandlers(ByVal pc As Control)

        Dim ctrl As Control
        For Each ctrl In pc.Controls
            Try
                AddHandler ctrl.GotFocus, AddressOf Control_GotFocus
                AddHandler ctrl.LostFocus, AddressOf Control_LostFocus
            Catch ex As Exception
            End Try
            If ctrl.Controls.Count > 0 Then AddFocusHandlers(ctrl)
        Next ctrl

    End Sub

End Class

' Stand-in for TXTextControl.ButtonBar, the formatting toolbar bound to a TextControl
' (TextControl.ButtonBar): a font name box and a font size box, placed as ButtonPositions and
' ButtonOffsets say; choosing in them formats the TextControl's selection.
Imports System.Drawing
Imports System.Windows.Forms

Namespace TXTextControl

    Public Class ButtonBar
        Inherits UserControl

        Private Shared ReadOnly Sizes() As Single = {8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36, 48, 72}

        Private _ButtonPositions() As Button = {Button.FontName, Button.FontSize}
        Private _ButtonOffsets() As Integer = {}
        Private ReadOnly fontNames As New ComboBox
        Private ReadOnly fontSizes As New ComboBox
        Private _TextControl As TextControl

        Public Sub New()
            fontNames.DropDownStyle = ComboBoxStyle.DropDownList
            fontNames.Sorted = True
            fontNames.Width = 140
            For Each family As FontFamily In FontFamily.Families
                fontNames.Items.Add(family.Name)
            Next
            fontSizes.DropDownStyle = ComboBoxStyle.DropDown
            fontSizes.Width = 50
            For Each s As Single In Sizes
                fontSizes.Items.Add(s.ToString())
            Next
            AddHandler fontNames.SelectionChangeCommitted, AddressOf FontNameChosen
            AddHandler fontSizes.SelectionChangeCommitted, AddressOf FontSizeChosen
            AddHandler fontSizes.KeyDown, AddressOf FontSizeKeyDown
            LayoutButtons()
        End Sub

        ''' <summary>The TextControl this bar formats (set through TextControl.ButtonBar).</summary>
        Friend Property TextControl() As TextControl
            Get
                Return _TextControl
            End Get
            Set(ByVal value As TextControl)
                _TextControl = value
            End Set
        End Property

        ''' <summary>Which tool stands in each place, left to right; None leaves the place empty.</summary>
        Public Property ButtonPositions() As Button()
            Get
                Return _ButtonPositions
            End Get
            Set(ByVal value As Button())
                _ButtonPositions = If(value, New Button() {})
                LayoutButtons()
            End Set
        End Property

        ''' <summary>Gap in pixels before the tool in the same place of ButtonPositions.</summary>
        Public Property ButtonOffsets() As Integer()
            Get
                Return _ButtonOffsets
            End Get
            Set(ByVal value As Integer())
                _ButtonOffsets = If(value, New Integer() {})
                LayoutButtons()
            End Set
        End Property

        Private Sub LayoutButtons()
            Controls.Clear()
            Dim x As Integer = 0
            For i As Integer = 0 To _ButtonPositions.Length - 1
                If i < _ButtonOffsets.Length Then x += _ButtonOffsets(i)
                Dim tool As Control = Nothing
                Select Case _ButtonPositions(i)
                    Case Button.FontName : tool = fontNames
                    Case Button.FontSize : tool = fontSizes
                End Select
                If tool Is Nothing OrElse Controls.Contains(tool) Then Continue For
                tool.Location = New Point(x, Math.Max(0, (Height - tool.Height) \ 2))
                Controls.Add(tool)
                x += tool.Width + 2
            Next
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutButtons()
        End Sub

        ''' <summary>Shows the format of the bound TextControl's selection.</summary>
        Friend Sub ShowFormat(ByVal format As Font)
            If Not fontNames.Items.Contains(format.Name) Then fontNames.Items.Add(format.Name)
            fontNames.SelectedItem = format.Name
            fontSizes.Text = format.SizeInPoints.ToString()
        End Sub

        Private Sub FontNameChosen(ByVal sender As Object, ByVal e As EventArgs)
            If _TextControl Is Nothing OrElse fontNames.SelectedItem Is Nothing Then Exit Sub
            _TextControl.Selection.FontName = CStr(fontNames.SelectedItem)
        End Sub

        Private Sub FontSizeChosen(ByVal sender As Object, ByVal e As EventArgs)
            If fontSizes.SelectedItem IsNot Nothing Then ApplySize(CStr(fontSizes.SelectedItem))
        End Sub

        Private Sub FontSizeKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ApplySize(fontSizes.Text)
                e.Handled = True
            End If
        End Sub

        Private Sub ApplySize(ByVal text As String)
            Dim points As Single
            If _TextControl Is Nothing OrElse Not Single.TryParse(text, points) OrElse points < 1 OrElse points > 1638 Then Exit Sub
            _TextControl.Selection.FontSize = CInt(Math.Round(points * 20))
        End Sub

    End Class

End Namespace

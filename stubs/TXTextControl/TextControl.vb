' Stand-in for TXTextControl.TextControl, the rich text control the Options dialog uses to pick the
' default note font and FieldEditor uses to show comments; built on RichTextBox.
' Selection reports the format at the caret (font size in twips), ButtonBar is the toolbar that
' formats it, and CharFormatChanged tells when that format changes.
Imports System.Drawing
Imports System.Windows.Forms

Namespace TXTextControl

    Public Class TextControl
        Inherits RichTextBox

        Private ReadOnly _Selection As Selection
        Private _ButtonBar As ButtonBar
        Private _EditMode As EditMode = EditMode.Edit
        Private _ViewMode As ViewMode = ViewMode.Normal
        ''' <summary>Format at the caret: what new text gets.</summary>
        Private _format As Font
        ''' <summary>Set while the control changes text or format itself.</summary>
        Private _updating As Boolean

        ''' <summary>Raised when the format at the caret or of the selection changes.</summary>
        Public Event CharFormatChanged As EventHandler

        Public Sub New()
            MyBase.New()
            _Selection = New Selection(Me)
            _format = Font
        End Sub

        Public ReadOnly Property Selection() As Selection
            Get
                Return _Selection
            End Get
        End Property

        Public Property ButtonBar() As ButtonBar
            Get
                Return _ButtonBar
            End Get
            Set(ByVal value As ButtonBar)
                If _ButtonBar IsNot Nothing Then _ButtonBar.TextControl = Nothing
                _ButtonBar = value
                If value IsNot Nothing Then
                    value.TextControl = Me
                    value.ShowFormat(CurrentFormat)
                End If
            End Set
        End Property

        Public Shadows Property BorderStyle() As BorderStyle
            Get
                Select Case MyBase.BorderStyle
                    Case System.Windows.Forms.BorderStyle.FixedSingle : Return BorderStyle.FixedSingle
                    Case System.Windows.Forms.BorderStyle.Fixed3D : Return BorderStyle.Fixed3D
                    Case Else : Return BorderStyle.None
                End Select
            End Get
            Set(ByVal value As BorderStyle)
                Select Case value
                    Case BorderStyle.FixedSingle : MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    Case BorderStyle.Fixed3D : MyBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    Case Else : MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None
                End Select
            End Set
        End Property

        Public Property EditMode() As EditMode
            Get
                Return _EditMode
            End Get
            Set(ByVal value As EditMode)
                _EditMode = value
                [ReadOnly] = (value <> EditMode.Edit)
            End Set
        End Property

        Public Property ViewMode() As ViewMode
            Get
                Return _ViewMode
            End Get
            Set(ByVal value As ViewMode)
                _ViewMode = value
            End Set
        End Property

        Public Shadows Property ScrollBars() As System.Windows.Forms.ScrollBars
            Get
                Select Case MyBase.ScrollBars
                    Case RichTextBoxScrollBars.None : Return System.Windows.Forms.ScrollBars.None
                    Case RichTextBoxScrollBars.Horizontal, RichTextBoxScrollBars.ForcedHorizontal : Return System.Windows.Forms.ScrollBars.Horizontal
                    Case RichTextBoxScrollBars.Vertical, RichTextBoxScrollBars.ForcedVertical : Return System.Windows.Forms.ScrollBars.Vertical
                    Case Else : Return System.Windows.Forms.ScrollBars.Both
                End Select
            End Get
            Set(ByVal value As System.Windows.Forms.ScrollBars)
                Select Case value
                    Case System.Windows.Forms.ScrollBars.None : MyBase.ScrollBars = RichTextBoxScrollBars.None
                    Case System.Windows.Forms.ScrollBars.Horizontal : MyBase.ScrollBars = RichTextBoxScrollBars.Horizontal
                    Case System.Windows.Forms.ScrollBars.Vertical : MyBase.ScrollBars = RichTextBoxScrollBars.Vertical
                    Case Else : MyBase.ScrollBars = RichTextBoxScrollBars.Both
                End Select
            End Set
        End Property

        ''' <summary>New text takes the format at the caret.</summary>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                _updating = True
                Try
                    MyBase.Text = value
                    If Not SameFormat(_format, Font) AndAlso TextLength > 0 Then
                        SelectAll()
                        SelectionFont = _format
                    End If
                    [Select](TextLength, 0)
                    SelectionFont = _format
                Finally
                    _updating = False
                End Try
            End Set
        End Property

        ''' <summary>Removes all text; the format at the caret goes back to the control's Font.</summary>
        Public Sub ResetContents()
            _updating = True
            Try
                MyBase.Text = ""
                _format = Font
                SelectionFont = Font
            Finally
                _updating = False
            End Try
            If _ButtonBar IsNot Nothing Then _ButtonBar.ShowFormat(_format)
        End Sub

        ''' <summary>The format of the selection, or at the caret when nothing is selected.</summary>
        Friend ReadOnly Property CurrentFormat() As Font
            Get
                If SelectionLength > 0 AndAlso SelectionFont IsNot Nothing Then Return SelectionFont
                Return _format
            End Get
        End Property

        ''' <summary>Gives the selection (and the caret) a new format.</summary>
        Friend Sub ApplyFormat(ByVal format As Font)
            _updating = True
            Try
                _format = format
                SelectionFont = format
            Finally
                _updating = False
            End Try
            FormatChanged()
        End Sub

        Private Sub FormatChanged()
            If _ButtonBar IsNot Nothing Then _ButtonBar.ShowFormat(CurrentFormat)
            RaiseEvent CharFormatChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            _format = Font
            If _ButtonBar IsNot Nothing Then _ButtonBar.ShowFormat(_format)
        End Sub

        ''' <summary>Moving the caret into text of another format changes the format at the caret.</summary>
        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If _updating Then Exit Sub
            Dim f As Font = SelectionFont
            If f Is Nothing OrElse SameFormat(f, _format) Then Exit Sub
            _format = f
            FormatChanged()
        End Sub

        Private Shared Function SameFormat(ByVal a As Font, ByVal b As Font) As Boolean
            Return a.Name = b.Name AndAlso a.SizeInPoints = b.SizeInPoints AndAlso a.Style = b.Style
        End Function

    End Class

    ''' <summary>The current selection of a TextControl: its font name, and its font size in twips.</summary>
    Public Class Selection
        Private ReadOnly owner As TextControl

        Friend Sub New(ByVal owner As TextControl)
            Me.owner = owner
        End Sub

        Public Property FontName() As String
            Get
                Return owner.CurrentFormat.Name
            End Get
            Set(ByVal value As String)
                Dim f As Font = owner.CurrentFormat
                owner.ApplyFormat(New Font(value, f.SizeInPoints, f.Style, GraphicsUnit.Point))
            End Set
        End Property

        ''' <summary>Font size in twips (1/20 point).</summary>
        Public Property FontSize() As Integer
            Get
                Return CInt(Math.Round(owner.CurrentFormat.SizeInPoints * 20))
            End Get
            Set(ByVal value As Integer)
                Dim f As Font = owner.CurrentFormat
                owner.ApplyFormat(New Font(f.FontFamily, value / 20.0F, f.Style, GraphicsUnit.Point))
            End Set
        End Property
    End Class

End Namespace

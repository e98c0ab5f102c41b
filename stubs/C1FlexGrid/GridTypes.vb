' Stands for the outside C1FlexGrid grid library (C1.Win.C1FlexGrid): the enums, event
' arguments, hit-test result and cell styles its callers in brilaNo use. Written from those
' callers only.

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum AllowMergingEnum
        None
        ''' <summary>Text too long for its cell runs on over the empty cells to its right.</summary>
        Spill
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
    End Enum

    Public Enum CheckEnum
        None
        Checked
        Unchecked
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum DropModeEnum
        None
        Manual
        Automatic
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcross
        ''' <summary>As MoveAcross, but Tab on the last cell leaves the grid.</summary>
        MoveAcrossOut
    End Enum

    <Flags()> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    <Flags()> Public Enum DrawCellFlags
        Background = 1
        Border = 2
        Content = 4
        All = 7
    End Enum

    Public Enum ImageAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterCenter
        RightCenter
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Private ReadOnly _row As Integer, _col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            _row = row : _col = col
        End Sub
        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property
        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public Cancel As Boolean
    End Class

    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs
        Public ReadOnly Button As MouseButtons
        Public ReadOnly X As Integer, Y As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
            Me.Button = button : Me.X = x : Me.Y = y
        End Sub
    End Class

    ''' <summary>Key pressed in the cell editor; Handled stops the grid acting on it.</summary>
    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public ReadOnly Row As Integer, Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal keyData As Keys)
            MyBase.New(keyData)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    ''' <summary>
    ''' One cell about to be painted. The grid lays down the cell background before raising the
    ''' event, so marks the handler paints stay under the text that DrawCell() puts on top.
    ''' </summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Private ReadOnly _grid As C1FlexGrid
        Public ReadOnly Graphics As Graphics
        Public ReadOnly Row As Integer, Col As Integer
        Public ReadOnly Bounds As Rectangle
        Public ReadOnly Style As CellStyle
        Public Text As String
        Public Image As Image
        Public Handled As Boolean

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal g As Graphics, ByVal row As Integer, ByVal col As Integer,
                       ByVal bounds As Rectangle, ByVal style As CellStyle, ByVal text As String)
            _grid = grid : Graphics = g : Me.Row = row : Me.Col = col
            Me.Bounds = bounds : Me.Style = style : Me.Text = text
        End Sub

        ''' <summary>Draws the cell's border, check box, image and text.</summary>
        Public Sub DrawCell()
            DrawCell(DrawCellFlags.Border Or DrawCellFlags.Content)
        End Sub

        Public Sub DrawCell(ByVal flags As DrawCellFlags)
            _grid.DrawCellParts(Graphics, Row, Col, Bounds, Style, Text, Image, flags)
        End Sub
    End Class

    Public Class HitTestInfo
        Public ReadOnly Row As Integer, Column As Integer
        Friend Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Column = col
        End Sub
    End Class

    ''' <summary>
    ''' Look of a cell. Unset values (empty colour, Nothing font, Nothing alignment) fall through to
    ''' the style beneath when styles are combined.
    ''' </summary>
    Public Class CellStyle
        Friend ReadOnly Name As String
        Private _backColor As Color = Color.Empty
        Friend ForeColor As Color = Color.Empty
        Friend Font As Font
        Friend TextAlign As Nullable(Of ContentAlignment)
        Friend WordWrap As Nullable(Of Boolean)
        Private _imageAlign As Nullable(Of ImageAlignEnum)
        Private _margins As Nullable(Of Padding)
        Friend Owner As C1FlexGrid

        Friend Sub New(ByVal name As String, ByVal owner As C1FlexGrid)
            Me.Name = name : Me.Owner = owner
        End Sub

        Public Property BackColor() As Color
            Get
                Return _backColor
            End Get
            Set(ByVal value As Color)
                _backColor = value
                If Owner IsNot Nothing Then Owner.Invalidate()
            End Set
        End Property

        Public Property ImageAlign() As ImageAlignEnum
            Get
                Return If(_imageAlign.HasValue, _imageAlign.Value, ImageAlignEnum.LeftCenter)
            End Get
            Set(ByVal value As ImageAlignEnum)
                _imageAlign = value
            End Set
        End Property

        Public Property Margins() As Padding
            Get
                Return If(_margins.HasValue, _margins.Value, New Padding(2, 1, 2, 1))
            End Get
            Set(ByVal value As Padding)
                _margins = value
            End Set
        End Property

        ''' <summary>Copies every value set in s over this style.</summary>
        Friend Sub MergeFrom(ByVal s As CellStyle)
            If s Is Nothing Then Return
            If Not s._backColor.IsEmpty Then _backColor = s._backColor
            If Not s.ForeColor.IsEmpty Then ForeColor = s.ForeColor
            If s.Font IsNot Nothing Then Font = s.Font
            If s.TextAlign.HasValue Then TextAlign = s.TextAlign
            If s.WordWrap.HasValue Then WordWrap = s.WordWrap
            If s._imageAlign.HasValue Then _imageAlign = s._imageAlign
            If s._margins.HasValue Then _margins = s._margins
        End Sub

        ''' <summary>Applies one "Key:Value" pair of a StyleInfo or ColumnInfo string.</summary>
        Friend Sub ApplySetting(ByVal key As String, ByVal value As String)
            Try
                Select Case key.ToLowerInvariant()
                    Case "backcolor" : _backColor = ParseColor(value)
                    Case "forecolor" : ForeColor = ParseColor(value)
                    Case "font" : Font = CType(New FontConverter().ConvertFromInvariantString(value), Font)
                    Case "textalign" : TextAlign = ParseAlign(value)
                    Case "wordwrap" : WordWrap = Boolean.Parse(value)
                    Case "imagealign" : _imageAlign = CType([Enum].Parse(GetType(ImageAlignEnum), value, True), ImageAlignEnum)
                    Case "margins"
                        Dim p() As String = value.Split(","c)
                        If p.Length = 4 Then _margins = New Padding(CInt(p(0)), CInt(p(1)), CInt(p(2)), CInt(p(3)))
                End Select
            Catch ex As Exception
                ' A value that does not parse leaves the style as it was.
            End Try
        End Sub

        Private Shared Function ParseColor(ByVal value As String) As Color
            Return CType(New ColorConverter().ConvertFromInvariantString(value.Trim()), Color)
        End Function

        ''' <summary>"LeftCenter", "CenterTop", "RightBottom", ... (horizontal part first).</summary>
        Friend Shared Function ParseAlign(ByVal value As String) As Nullable(Of ContentAlignment)
            Dim v As String = value.Trim().ToLowerInvariant()
            Dim h As String = If(v.StartsWith("center"), "Center", If(v.StartsWith("right"), "Right", "Left"))
            Dim vert As String = If(v.EndsWith("top"), "Top", If(v.EndsWith("bottom"), "Bottom", "Middle"))
            Return CType([Enum].Parse(GetType(ContentAlignment), vert & h), ContentAlignment)
        End Function
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _owner As C1FlexGrid

        Friend Sub New(ByVal owner As C1FlexGrid)
            _owner = owner
            Fixed.BackColor = SystemColors.Control
            Fixed.ForeColor = SystemColors.ControlText
            Fixed.TextAlign = ContentAlignment.MiddleLeft
            Highlight.BackColor = SystemColors.Highlight
            Highlight.ForeColor = SystemColors.HighlightText
            Item("EmptyArea").BackColor = SystemColors.AppWorkspace
        End Sub

        Friend ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                If Not _styles.TryGetValue(name, s) Then
                    s = New CellStyle(name, _owner)
                    _styles(name) = s
                End If
                Return s
            End Get
        End Property

        Public ReadOnly Property Normal() As CellStyle
            Get
                Return Item("Normal")
            End Get
        End Property

        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return Item("Highlight")
            End Get
        End Property

        Friend ReadOnly Property Fixed() As CellStyle
            Get
                Return Item("Fixed")
            End Get
        End Property
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Fixed3D
        Light3D
    End Enum
End Namespace

' Stands for the outside C1FlexGrid grid library (C1.Win.C1FlexGrid): the rows and columns of
' the grid and their collections, as brilaNo calls them. A row holds its own cell values and
' check boxes, so moving or sorting rows carries the cells along.

Namespace C1.Win.C1FlexGrid

    Public Class Row
        Friend ReadOnly Grid As C1FlexGrid
        Friend ReadOnly Data As New Dictionary(Of Integer, Object)
        Friend ReadOnly Checks As New Dictionary(Of Integer, CheckEnum)
        Private _height As Integer = -1
        Private _visible As Boolean = True
        Private _style As CellStyle
        Public UserData As Object
        Public AllowEditing As Boolean = True

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Friend ReadOnly Property Index() As Integer
            Get
                Return Grid.Rows.IndexOf(Me)
            End Get
        End Property

        ''' <summary>Height in pixels; Rows.DefaultSize until set.</summary>
        Public Property Height() As Integer
            Get
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
            Set(ByVal value As Integer)
                If value = _height Then Return
                _height = value
                Grid.LayoutChanged()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Grid.LayoutChanged()
            End Set
        End Property

        Public Property Style() As CellStyle
            Get
                Return _style
            End Get
            Set(ByVal value As CellStyle)
                _style = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Top edge in grid coordinates (unscrolled, row 0 at 0).</summary>
        Public ReadOnly Property Top() As Integer
            Get
                Return Grid.RowTop(Index)
            End Get
        End Property

        Public ReadOnly Property Bottom() As Integer
            Get
                Return Top + If(_visible, Height, 0)
            End Get
        End Property

        ''' <summary>Has the grid repaint, so the row shows its changed data or UserData.</summary>
        Public Sub Invalidate()
            Grid.Invalidate()
        End Sub
    End Class

    Public Class Column
        Friend ReadOnly Grid As C1FlexGrid
        Private _width As Integer = -1
        Private _visible As Boolean = True
        Private _style As CellStyle
        Private _comboList As String = ""
        Public AllowEditing As Boolean = True
        Public AllowResizing As Boolean = True
        Public AllowSorting As Boolean = True

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Friend ReadOnly Property Index() As Integer
            Get
                Return Grid.Cols.IndexOf(Me)
            End Get
        End Property

        ''' <summary>The text of this column in the first (header) row.</summary>
        Public Property Caption() As String
            Get
                Return Grid.GetDataDisplay(0, Index)
            End Get
            Set(ByVal value As String)
                If Grid.Rows.Count = 0 Then Grid.Rows.Count = 1
                Grid.SetData(0, Index, value)
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return If(_width < 0, Grid.Cols.DefaultSize, _width)
            End Get
            Set(ByVal value As Integer)
                If value = _width Then Return
                _width = Math.Max(0, value)
                Grid.LayoutChanged()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>Choices for the drop-down editor, separated by "|"; empty means a text editor.</summary>
        Public Property ComboList() As String
            Get
                Return _comboList
            End Get
            Set(ByVal value As String)
                _comboList = If(value, "")
                Grid.ComboListSet(Me)
            End Set
        End Property

        ''' <summary>The column's own style, made on first use.</summary>
        Public ReadOnly Property Style() As CellStyle
            Get
                If _style Is Nothing Then _style = New CellStyle("Col", Grid)
                Return _style
            End Get
        End Property

        Friend ReadOnly Property StyleOrNothing() As CellStyle
            Get
                Return _style
            End Get
        End Property

        ''' <summary>Left edge in grid coordinates (unscrolled, column 0 at 0).</summary>
        Public ReadOnly Property Left() As Integer
            Get
                Return Grid.ColLeft(Index)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Implements IEnumerable
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _list As New List(Of Row)
        Private _defaultSize As Integer = 17
        Friend Fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return _list(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return _list.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While _list.Count < value
                    _list.Add(New Row(_grid))
                End While
                If _list.Count > value Then _list.RemoveRange(value, _list.Count - value)
                _grid.RowsRemoved()
                _grid.LayoutChanged()
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return _defaultSize
            End Get
            Set(ByVal value As Integer)
                _defaultSize = value
                _grid.LayoutChanged()
            End Set
        End Property

        Public Function Add() As Row
            Return Insert(_list.Count)
        End Function

        Friend Function Insert(ByVal index As Integer) As Row
            Dim r As New Row(_grid)
            _list.Insert(Math.Max(0, Math.Min(index, _list.Count)), r)
            _grid.LayoutChanged()
            Return r
        End Function

        Friend Sub RemoveAt(ByVal index As Integer)
            _list.RemoveAt(index)
            _grid.RowsRemoved()
            _grid.LayoutChanged()
        End Sub

        ''' <summary>Takes the row at indexFrom out and puts it back at indexTo.</summary>
        Public Sub Move(ByVal indexFrom As Integer, ByVal indexTo As Integer)
            Dim r As Row = _list(indexFrom)
            _list.RemoveAt(indexFrom)
            _list.Insert(indexTo, r)
            _grid.LayoutChanged()
        End Sub

        Friend Function IndexOf(ByVal r As Row) As Integer
            Return _list.IndexOf(r)
        End Function

        Friend ReadOnly Property List() As List(Of Row)
            Get
                Return _list
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _list As New List(Of Column)
        Private _defaultSize As Integer = 85
        Friend Fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return _list(index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return _list.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While _list.Count < value
                    _list.Add(New Column(_grid))
                End While
                If _list.Count > value Then
                    _list.RemoveRange(value, _list.Count - value)
                    For Each r As Row In _grid.Rows.List
                        For Each k As Integer In New List(Of Integer)(r.Data.Keys)
                            If k >= value Then r.Data.Remove(k)
                        Next
                        For Each k As Integer In New List(Of Integer)(r.Checks.Keys)
                            If k >= value Then r.Checks.Remove(k)
                        Next
                    Next
                End If
                _grid.RowsRemoved()
                _grid.LayoutChanged()
            End Set
        End Property

        Friend Property DefaultSize() As Integer
            Get
                Return _defaultSize
            End Get
            Set(ByVal value As Integer)
                _defaultSize = value
                _grid.LayoutChanged()
            End Set
        End Property

        Friend Function IndexOf(ByVal c As Column) As Integer
            Return _list.IndexOf(c)
        End Function
    End Class

End Namespace

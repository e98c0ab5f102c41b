' Stands for the outside C1FlexGrid grid library (C1.Win.C1FlexGrid): the grid control that
' brilaNo shows behind its panels, written from the program's calls only. A painted grid
' (GDI+ on a Control) with scroll bars and a TextBox / ComboBox cell editor. The first
' Rows.Fixed rows and Cols.Fixed columns are headers that stay put while the rest scrolls.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event AfterEdit As EventHandler(Of RowColEventArgs)
        Public Event AfterResizeColumn As EventHandler(Of RowColEventArgs)
        Public Event AfterResizeRow As EventHandler(Of RowColEventArgs)
        Public Event BeforeDoubleClick As EventHandler(Of BeforeMouseDownEventArgs)
        Public Event BeforeEdit As EventHandler(Of RowColEventArgs)
        Public Event BeforeMouseDown As EventHandler(Of BeforeMouseDownEventArgs)
        Public Event BeforeResizeColumn As EventHandler(Of RowColEventArgs)
        Public Event BeforeRowColChange As EventHandler(Of RangeEventArgs)
        Public Event EnterCell As EventHandler
        Public Event KeyDownEdit As EventHandler(Of KeyEditEventArgs)
        Public Event OwnerDrawCell As EventHandler(Of OwnerDrawCellEventArgs)
        Public Event SelChange As EventHandler
        Public Event StartEdit As EventHandler(Of RowColEventArgs)

        ' Kept for the callers that set them; the grid does not drag rows or drop data by itself.
        Public AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public DropMode As DropModeEnum = DropModeEnum.None
        Public ShowSort As Boolean = True
        Public AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Public KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public KeyActionTab As KeyActionEnum = KeyActionEnum.None
        ''' <summary>False: dragging the scroll thumb scrolls only when it is let go.</summary>
        Public ScrollTrack As Boolean = True

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private _row As Integer = -1, _col As Integer = -1, _rowSel As Integer = -1, _colSel As Integer = -1
        Private _scroll As Point
        Private ReadOnly _vs As New VScrollBar(), _hs As New HScrollBar()
        Private _rowTops() As Integer = {0}, _colLefts() As Integer = {0}
        Private _layoutDirty As Boolean = True, _initializing As Boolean
        Private _viewW As Integer, _viewH As Integer, _extend As Integer, _lastVisCol As Integer = -1
        Private ReadOnly _textEditor As New GridEditorTextBox()
        Private ReadOnly _comboEditor As New GridEditorComboBox()
        Private _editor As Control, _editRow As Integer, _editCol As Integer, _comboPicked As Boolean
        Private _listSetInBeforeEdit As Boolean
        Private _columnInfo As String = "", _styleInfo As String = ""
        Private _borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.Fixed3D
        Private _drawMode As DrawModeEnum = DrawModeEnum.Normal
        Private _allowMerging As AllowMergingEnum = AllowMergingEnum.None
        Private _extendLastCol As Boolean
        Private _scrollBars As ScrollBars = System.Windows.Forms.ScrollBars.Both
        Private _resizeCol As Integer = -1, _resizeRow As Integer = -1, _resizeStart As Integer, _resizeOrig As Integer
        Private _selecting As Boolean, _selectRows As Boolean
        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1
        Private _sortCol As Integer = -1, _sortDesc As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            BackColor = SystemColors.Window
            _cols.Count = 10
            _rows.Count = 1
            _vs.Visible = False : _hs.Visible = False
            _vs.TabStop = False : _hs.TabStop = False
            AddHandler _vs.Scroll, AddressOf ScrollBar_Scroll
            AddHandler _hs.Scroll, AddressOf ScrollBar_Scroll
            _textEditor.Visible = False
            _textEditor.Multiline = True
            _textEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
            _comboEditor.Visible = False
            _comboEditor.DropDownStyle = ComboBoxStyle.DropDown
            For Each ed As Control In New Control() {_textEditor, _comboEditor}
                AddHandler ed.KeyDown, AddressOf Editor_KeyDown
                AddHandler ed.LostFocus, AddressOf Editor_LostFocus
            Next
            AddHandler _comboEditor.SelectionChangeCommitted, Sub(s, e) _comboPicked = True
            AddHandler _comboEditor.DropDownClosed, AddressOf Combo_DropDownClosed
            Controls.AddRange(New Control() {_vs, _hs, _textEditor, _comboEditor})
        End Sub

#Region "Settings"
        Public ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value
                If IsHandleCreated Then RecreateHandle()
            End Set
        End Property

        Protected Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cp As CreateParams = MyBase.CreateParams
                Select Case _borderStyle
                    Case Util.BaseControls.BorderStyleEnum.FixedSingle, Util.BaseControls.BorderStyleEnum.Light3D
                        cp.Style = cp.Style Or &H800000     ' WS_BORDER
                    Case Util.BaseControls.BorderStyleEnum.Fixed3D
                        cp.ExStyle = cp.ExStyle Or &H200    ' WS_EX_CLIENTEDGE
                End Select
                Return cp
            End Get
        End Property

        ''' <summary>OwnerDraw raises OwnerDrawCell for every cell painted.</summary>
        Public Property DrawMode() As DrawModeEnum
            Get
                Return _drawMode
            End Get
            Set(ByVal value As DrawModeEnum)
                _drawMode = value
                Invalidate()
            End Set
        End Property

        Public Property AllowMerging() As AllowMergingEnum
            Get
                Return _allowMerging
            End Get
            Set(ByVal value As AllowMergingEnum)
                _allowMerging = value
                Invalidate()
            End Set
        End Property

        ''' <summary>True: the last column is widened to the grid's right edge.</summary>
        Public Property ExtendLastCol() As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(ByVal value As Boolean)
                _extendLastCol = value
                LayoutChanged()
            End Set
        End Property

        Public Property ScrollBars() As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(ByVal value As ScrollBars)
                _scrollBars = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>
        ''' Layout string of the designers: "count,fixed,_,_,_,defaultWidth,Columns:" followed by
        ''' tab-separated "index{Key:Value;...}" entries (Width, Caption, Visible, AllowEditing,
        ''' AllowSorting, AllowResizing, ComboList, or any style key such as TextAlign).
        ''' </summary>
        Public Property ColumnInfo() As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = If(value, "")
                Dim at As Integer = _columnInfo.IndexOf("Columns:")
                Dim f() As String = If(at >= 0, _columnInfo.Substring(0, at), _columnInfo).Split(","c)
                Dim n As Integer
                If Integer.TryParse(f(0), n) Then _cols.Count = n
                If f.Length > 1 AndAlso Integer.TryParse(f(1), n) Then _cols.Fixed = n
                If f.Length > 5 AndAlso Integer.TryParse(f(5), n) AndAlso n > 0 Then _cols.DefaultSize = n
                If at < 0 Then Return
                For Each entry As String In _columnInfo.Substring(at + 8).Split(ControlChars.Tab)
                    Dim b As Integer = entry.IndexOf("{"c)
                    Dim idx As Integer
                    If b <= 0 OrElse Not Integer.TryParse(entry.Substring(0, b), idx) OrElse idx >= _cols.Count Then Continue For
                    For Each kv As KeyValuePair(Of String, String) In ParseSettings(entry.Substring(b + 1))
                        ApplyColumnSetting(_cols(idx), kv.Key, kv.Value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>Tab-separated "StyleName{Key:Value;...}" entries, e.g. "Normal{BackColor:White;}".</summary>
        Public Property StyleInfo() As String
            Get
                Return _styleInfo
            End Get
            Set(ByVal value As String)
                _styleInfo = If(value, "")
                For Each entry As String In _styleInfo.Split(New Char() {ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim b As Integer = entry.IndexOf("{"c)
                    If b <= 0 Then Continue For
                    Dim st As CellStyle = _styles.Item(entry.Substring(0, b).Trim())
                    For Each kv As KeyValuePair(Of String, String) In ParseSettings(entry.Substring(b + 1))
                        st.ApplySetting(kv.Key, kv.Value)
                    Next
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>Reads "Key:Value;Key:""quoted; value"";}" pairs up to the closing brace.</summary>
        Private Shared Function ParseSettings(ByVal body As String) As List(Of KeyValuePair(Of String, String))
            Dim result As New List(Of KeyValuePair(Of String, String))
            Dim i As Integer = 0
            While i < body.Length AndAlso body(i) <> "}"c
                Dim colon As Integer = body.IndexOf(":"c, i)
                If colon < 0 Then Exit While
                Dim key As String = body.Substring(i, colon - i).Trim()
                Dim value As New System.Text.StringBuilder()
                i = colon + 1
                If i < body.Length AndAlso body(i) = """"c Then
                    i += 1
                    While i < body.Length
                        If body(i) = """"c Then
                            If i + 1 < body.Length AndAlso body(i + 1) = """"c Then
                                value.Append(""""c) : i += 2 : Continue While
                            End If
                            i += 1 : Exit While
                        End If
                        value.Append(body(i)) : i += 1
                    End While
                End If
                While i < body.Length AndAlso body(i) <> ";"c AndAlso body(i) <> "}"c
                    value.Append(body(i)) : i += 1
                End While
                If i < body.Length AndAlso body(i) = ";"c Then i += 1
                result.Add(New KeyValuePair(Of String, String)(key, value.ToString()))
            End While
            Return result
        End Function

        Private Shared Sub ApplyColumnSetting(ByVal col As Column, ByVal key As String, ByVal value As String)
            Try
                Select Case key.ToLowerInvariant()
                    Case "width" : col.Width = CInt(value)
                    Case "caption" : col.Caption = value
                    Case "visible" : col.Visible = Boolean.Parse(value)
                    Case "allowediting" : col.AllowEditing = Boolean.Parse(value)
                    Case "allowsorting" : col.AllowSorting = Boolean.Parse(value)
                    Case "allowresizing" : col.AllowResizing = Boolean.Parse(value)
                    Case "combolist" : col.ComboList = value
                    Case Else : col.Style.ApplySetting(key, value)
                End Select
            Catch ex As FormatException
                ' A value that does not parse leaves the column as it was.
            End Try
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            LayoutChanged()
        End Sub
#End Region

#Region "Cells"
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            Dim v As Object = Nothing
            _rows(row).Data.TryGetValue(col, v)
            Return v
        End Function

        ''' <summary>The cell value as shown: "" for an empty cell.</summary>
        Public Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Return Convert.ToString(GetData(row, col))
        End Function

        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Return SetData(row, col, value, True)
        End Function

        ''' <summary>Stores the value as given; coerce is accepted for the callers and not used.</summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object, ByVal coerce As Boolean) As Boolean
            If col < 0 OrElse col >= _cols.Count Then Throw New ArgumentOutOfRangeException("col")
            _rows(row).Data(col) = value
            Invalidate()
            Return True
        End Function

        ''' <summary>CheckEnum.None takes the check box out of the cell.</summary>
        Public Sub SetCellCheck(ByVal row As Integer, ByVal col As Integer, ByVal check As CheckEnum)
            If check = CheckEnum.None Then _rows(row).Checks.Remove(col) Else _rows(row).Checks(col) = check
            Invalidate()
        End Sub

        Public Function GetCellCheck(ByVal row As Integer, ByVal col As Integer) As CheckEnum
            Dim v As CheckEnum = CheckEnum.None
            If row >= 0 AndAlso col >= 0 AndAlso row < _rows.Count Then _rows(row).Checks.TryGetValue(col, v)
            Return v
        End Function

        ''' <summary>Adds a row at the end whose cells, from column 0, are the tab-separated parts of item.</summary>
        Public Function AddItem(ByVal item As String) As Global.C1.Win.C1FlexGrid.Row
            Return AddItem(item, _rows.Count)
        End Function

        Public Function AddItem(ByVal item As String, ByVal index As Integer) As Global.C1.Win.C1FlexGrid.Row
            Dim r As Global.C1.Win.C1FlexGrid.Row = _rows.Insert(index)
            Dim parts() As String = If(item, "").Split(ControlChars.Tab)
            For c As Integer = 0 To Math.Min(parts.Length, _cols.Count) - 1
                r.Data(c) = parts(c)
            Next
            Return r
        End Function

        Public Sub RemoveItem(ByVal index As Integer)
            _rows.RemoveAt(index)
        End Sub

        ''' <summary>Orders the rows below the fixed rows by the values in col (numbers as numbers).</summary>
        Public Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            FinishEditing()
            Dim first As Integer = Math.Min(_rows.Fixed, _rows.Count)
            Dim items As List(Of Global.C1.Win.C1FlexGrid.Row) = _rows.List.GetRange(first, _rows.Count - first)
            Dim order As New List(Of Integer)
            For i As Integer = 0 To items.Count - 1
                order.Add(i)
            Next
            Dim sign As Integer = If((flags And SortFlags.Descending) <> 0, -1, 1)
            order.Sort(Function(a, b)
                           Dim va As Object = Nothing, vb As Object = Nothing
                           items(a).Data.TryGetValue(col, va)
                           items(b).Data.TryGetValue(col, vb)
                           Dim k As Integer = sign * CompareValues(va, vb)
                           Return If(k <> 0, k, a.CompareTo(b))
                       End Function)
            For i As Integer = 0 To order.Count - 1
                _rows.List(first + i) = items(order(i))
            Next
            LayoutChanged()
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            Dim sa As String = Convert.ToString(a), sb As String = Convert.ToString(b)
            Dim da As Double, db As Double
            If Double.TryParse(sa, da) AndAlso Double.TryParse(sb, db) Then Return da.CompareTo(db)
            Return String.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>Sets the row's height to fit its text wrapped in each column's width.</summary>
        Public Sub AutoSizeRow(ByVal row As Integer)
            Dim h As Integer = _rows.DefaultSize
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                For c As Integer = 0 To _cols.Count - 1
                    Dim text As String = GetDataDisplay(row, c)
                    If text = "" OrElse Not _cols(c).Visible Then Continue For
                    Dim st As CellStyle = CellStyleFor(row, c)
                    Dim w As Integer = _cols(c).Width - st.Margins.Horizontal - If(GetCellCheck(row, c) <> CheckEnum.None, 15, 0)
                    If w < 1 Then Continue For
                    Dim sz As SizeF = g.MeasureString(text, st.Font, w)
                    h = Math.Max(h, CInt(Math.Ceiling(sz.Height)) + st.Margins.Vertical)
                Next
            End Using
            _rows(row).Height = h
        End Sub

        ''' <summary>Sets the column's width to fit its widest one-line text.</summary>
        Public Sub AutoSizeCol(ByVal col As Integer)
            Dim w As Integer = 8
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                For r As Integer = 0 To _rows.Count - 1
                    Dim text As String = GetDataDisplay(r, col)
                    Dim st As CellStyle = CellStyleFor(r, col)
                    Dim need As Integer = st.Margins.Horizontal + If(GetCellCheck(r, col) <> CheckEnum.None, 15, 0)
                    If text <> "" Then need += CInt(Math.Ceiling(g.MeasureString(text, st.Font).Width))
                    w = Math.Max(w, need + 1)
                Next
            End Using
            _cols(col).Width = w
        End Sub
#End Region

#Region "Selection and scrolling"
        ''' <summary>The cursor row; -1 for none. Setting it makes RowSel the same row.</summary>
        Public Property Row() As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                SetCursor(value, _col, value, _colSel)
            End Set
        End Property

        ''' <summary>The cursor column; -1 for none. Setting it makes ColSel the same column.</summary>
        Public Property Col() As Integer
            Get
                Return _col
            End Get
            Set(ByVal value As Integer)
                SetCursor(_row, value, _rowSel, value)
            End Set
        End Property

        ''' <summary>The row at the far end of the selection from the cursor.</summary>
        Public Property RowSel() As Integer
            Get
                Return _rowSel
            End Get
            Set(ByVal value As Integer)
                SetCursor(_row, _col, value, _colSel)
            End Set
        End Property

        Public Property ColSel() As Integer
            Get
                Return _colSel
            End Get
            Set(ByVal value As Integer)
                SetCursor(_row, _col, _rowSel, value)
            End Set
        End Property

        ''' <summary>Puts the cursor on one cell and scrolls it into view.</summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            If SetCursor(row, col, row, col) Then ShowCell(_row, _col)
        End Sub

        ''' <summary>
        ''' Moves the cursor and selection. A move to another cell first ends any edit and may be
        ''' refused by a BeforeRowColChange handler; EnterCell and SelChange follow the change.
        ''' </summary>
        Private Function SetCursor(ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer) As Boolean
            row = Clamp(row, -1, _rows.Count - 1) : rowSel = Clamp(rowSel, -1, _rows.Count - 1)
            col = Clamp(col, -1, _cols.Count - 1) : colSel = Clamp(colSel, -1, _cols.Count - 1)
            If row = _row AndAlso col = _col AndAlso rowSel = _rowSel AndAlso colSel = _colSel Then Return True
            Dim moved As Boolean = row <> _row OrElse col <> _col
            If moved Then
                FinishEditing()
                Dim e As New RangeEventArgs()
                RaiseEvent BeforeRowColChange(Me, e)
                If e.Cancel Then Return False
            End If
            _row = row : _col = col : _rowSel = rowSel : _colSel = colSel
            Invalidate()
            If moved AndAlso _row >= 0 AndAlso _col >= 0 Then RaiseEvent EnterCell(Me, EventArgs.Empty)
            RaiseEvent SelChange(Me, EventArgs.Empty)
            Return True
        End Function

        Private Shared Function Clamp(ByVal v As Integer, ByVal lo As Integer, ByVal hi As Integer) As Integer
            Return Math.Max(lo, Math.Min(hi, v))
        End Function

        Private Function IsSelected(ByVal r As Integer, ByVal c As Integer) As Boolean
            If _row < 0 OrElse _col < 0 Then Return False
            Return r >= Math.Min(_row, _rowSel) AndAlso r <= Math.Max(_row, _rowSel) AndAlso
                   c >= Math.Min(_col, _colSel) AndAlso c <= Math.Max(_col, _colSel)
        End Function

        ''' <summary>Scrolls so the cell is in view.</summary>
        Public Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            EnsureLayout()
            Dim fixedH As Integer = FixedHeight(), fixedW As Integer = FixedWidth()
            If row >= _rows.Fixed AndAlso row < _rows.Count Then
                Dim top As Integer = _rowTops(row), bottom As Integer = _rowTops(row + 1)
                If bottom - _scroll.Y > _viewH Then _scroll.Y = bottom - _viewH
                If top - _scroll.Y < fixedH Then _scroll.Y = top - fixedH
            End If
            If col >= _cols.Fixed AndAlso col < _cols.Count Then
                Dim left As Integer = _colLefts(col), right As Integer = _colLefts(col + 1)
                If right - _scroll.X > _viewW Then _scroll.X = right - _viewW
                If left - _scroll.X < fixedW Then _scroll.X = left - fixedW
            End If
            ScrollChanged()
        End Sub

        ''' <summary>How far the grid is scrolled, as negative offsets (0,0 when not scrolled).</summary>
        Public Property ScrollPosition() As Point
            Get
                Return New Point(-_scroll.X, -_scroll.Y)
            End Get
            Set(ByVal value As Point)
                _scroll = New Point(Math.Abs(value.X), Math.Abs(value.Y))
                ScrollChanged()
            End Set
        End Property

        ''' <summary>The part of the client area where the non-fixed cells scroll.</summary>
        Public ReadOnly Property ScrollableRectangle() As Rectangle
            Get
                EnsureLayout()
                Return New Rectangle(FixedWidth(), FixedHeight(), Math.Max(0, _viewW - FixedWidth()), Math.Max(0, _viewH - FixedHeight()))
            End Get
        End Property

        Public ReadOnly Property MouseRow() As Integer
            Get
                Return _mouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol() As Integer
            Get
                Return _mouseCol
            End Get
        End Property

        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestInfo
            EnsureLayout()
            If x < 0 OrElse y < 0 OrElse x >= _viewW OrElse y >= _viewH Then Return New HitTestInfo(-1, -1)
            Dim fr As Integer = Math.Min(_rows.Fixed, _rows.Count), fc As Integer = Math.Min(_cols.Fixed, _cols.Count)
            Dim r As Integer = If(y < FixedHeight(), Locate(_rowTops, 0, fr - 1, y), Locate(_rowTops, fr, _rows.Count - 1, y + _scroll.Y))
            Dim gx As Integer = If(x < FixedWidth(), x, x + _scroll.X)
            Dim c As Integer = If(x < FixedWidth(), Locate(_colLefts, 0, fc - 1, x), Locate(_colLefts, fc, _cols.Count - 1, gx))
            If c < 0 AndAlso x >= FixedWidth() AndAlso gx < _colLefts(_cols.Count) + _extend Then c = _lastVisCol
            Return New HitTestInfo(r, c)
        End Function

        ''' <summary>Index i in lo..hi with edges(i) &lt;= v &lt; edges(i + 1), or -1.</summary>
        Private Shared Function Locate(ByVal edges() As Integer, ByVal lo As Integer, ByVal hi As Integer, ByVal v As Integer) As Integer
            Dim found As Integer = -1
            While lo <= hi
                Dim m As Integer = (lo + hi) \ 2
                If edges(m) <= v Then found = m : lo = m + 1 Else hi = m - 1
            End While
            If found >= 0 AndAlso v < edges(found + 1) Then Return found
            Return -1
        End Function
#End Region

#Region "Layout"
        Friend Sub LayoutChanged()
            _layoutDirty = True
            Invalidate()
        End Sub

        Friend Sub RowsRemoved()
            _row = Math.Min(_row, _rows.Count - 1) : _rowSel = Math.Min(_rowSel, _rows.Count - 1)
            _col = Math.Min(_col, _cols.Count - 1) : _colSel = Math.Min(_colSel, _cols.Count - 1)
            If _editor IsNot Nothing AndAlso (_editRow >= _rows.Count OrElse _editCol >= _cols.Count) Then FinishEditing(True)
        End Sub

        Friend Function RowTop(ByVal index As Integer) As Integer
            EnsureLayout()
            Return _rowTops(index)
        End Function

        Friend Function ColLeft(ByVal index As Integer) As Integer
            EnsureLayout()
            Return _colLefts(index)
        End Function

        Private Function FixedHeight() As Integer
            Return _rowTops(Math.Min(_rows.Fixed, _rows.Count))
        End Function

        Private Function FixedWidth() As Integer
            Return _colLefts(Math.Min(_cols.Fixed, _cols.Count))
        End Function

        ''' <summary>The cell's rectangle in client coordinates (as shown, after scrolling).</summary>
        Friend Function CellRect(ByVal r As Integer, ByVal c As Integer) As Rectangle
            EnsureLayout()
            Dim x As Integer = _colLefts(c) - If(c >= _cols.Fixed, _scroll.X, 0)
            Dim y As Integer = _rowTops(r) - If(r >= _rows.Fixed, _scroll.Y, 0)
            Return New Rectangle(x, y, _colLefts(c + 1) - _colLefts(c) + If(c = _lastVisCol, _extend, 0), _rowTops(r + 1) - _rowTops(r))
        End Function

        Private Sub EnsureLayout()
            If Not _layoutDirty Then Return
            _layoutDirty = False
            ReDim _rowTops(_rows.Count)
            For i As Integer = 0 To _rows.Count - 1
                Dim r As Global.C1.Win.C1FlexGrid.Row = _rows.List(i)
                _rowTops(i + 1) = _rowTops(i) + If(r.Visible, r.Height, 0)
            Next
            ReDim _colLefts(_cols.Count)
            _lastVisCol = -1
            For i As Integer = 0 To _cols.Count - 1
                _colLefts(i + 1) = _colLefts(i) + If(_cols(i).Visible, _cols(i).Width, 0)
                If _cols(i).Visible Then _lastVisCol = i
            Next
            ' Scroll bars show only where the cells do not fit.
            Dim cw As Integer = ClientSize.Width, ch As Integer = ClientSize.Height
            Dim totalW As Integer = _colLefts(_cols.Count), totalH As Integer = _rowTops(_rows.Count)
            Dim needV As Boolean = False, needH As Boolean = False
            For pass As Integer = 0 To 1
                needV = (_scrollBars And System.Windows.Forms.ScrollBars.Vertical) <> 0 AndAlso totalH > ch - If(needH, _hs.Height, 0)
                needH = (_scrollBars And System.Windows.Forms.ScrollBars.Horizontal) <> 0 AndAlso totalW > cw - If(needV, _vs.Width, 0)
            Next
            _viewW = cw - If(needV, _vs.Width, 0)
            _viewH = ch - If(needH, _hs.Height, 0)
            _extend = If(_extendLastCol AndAlso _lastVisCol >= 0 AndAlso totalW < _viewW, _viewW - totalW, 0)
            _vs.Visible = needV : _hs.Visible = needH
            If needV Then
                _vs.SetBounds(_viewW, 0, _vs.Width, _viewH)
                _vs.Maximum = Math.Max(0, totalH - FixedHeight() - 1)
                _vs.LargeChange = Math.Max(1, _viewH - FixedHeight())
                _vs.SmallChange = _rows.DefaultSize
            End If
            If needH Then
                _hs.SetBounds(0, _viewH, _viewW, _hs.Height)
                _hs.Maximum = Math.Max(0, totalW - FixedWidth() - 1)
                _hs.LargeChange = Math.Max(1, _viewW - FixedWidth())
                _hs.SmallChange = 20
            End If
            ClampScroll()
            PlaceEditor()
        End Sub

        Private Sub ClampScroll()
            _scroll.X = Clamp(_scroll.X, 0, Math.Max(0, _colLefts(_cols.Count) - _viewW))
            _scroll.Y = Clamp(_scroll.Y, 0, Math.Max(0, _rowTops(_rows.Count) - _viewH))
            If _vs.Visible Then _vs.Value = Math.Min(_scroll.Y, _vs.Maximum)
            If _hs.Visible Then _hs.Value = Math.Min(_scroll.X, _hs.Maximum)
        End Sub

        Private Sub ScrollChanged()
            EnsureLayout()
            ClampScroll()
            PlaceEditor()
            Invalidate()
        End Sub

        Private Sub ScrollBar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
            If Not ScrollTrack AndAlso e.Type = ScrollEventType.ThumbTrack Then Return
            FinishEditing()
            If sender Is _vs Then _scroll.Y = e.NewValue Else _scroll.X = e.NewValue
            ScrollChanged()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            FinishEditing()
            _scroll.Y -= Math.Sign(e.Delta) * 3 * _rows.DefaultSize
            ScrollChanged()
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            LayoutChanged()
            MyBase.OnResize(e)
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Using b As New SolidBrush(_styles.Item("EmptyArea").BackColor)
                g.FillRectangle(b, ClientRectangle)
            End Using
            Dim fr As Integer = Math.Min(_rows.Fixed, _rows.Count), fc As Integer = Math.Min(_cols.Fixed, _cols.Count)
            Dim fh As Integer = FixedHeight(), fw As Integer = FixedWidth()
            PaintArea(g, fr, _rows.Count - 1, fc, _cols.Count - 1, New Rectangle(fw, fh, _viewW - fw, _viewH - fh))
            PaintArea(g, 0, fr - 1, fc, _cols.Count - 1, New Rectangle(fw, 0, _viewW - fw, fh))
            PaintArea(g, fr, _rows.Count - 1, 0, fc - 1, New Rectangle(0, fh, fw, _viewH - fh))
            PaintArea(g, 0, fr - 1, 0, fc - 1, New Rectangle(0, 0, fw, fh))
            If _vs.Visible AndAlso _hs.Visible Then g.FillRectangle(SystemBrushes.Control, _viewW, _viewH, _vs.Width, _hs.Height)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintArea(ByVal g As Graphics, ByVal r0 As Integer, ByVal r1 As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal clip As Rectangle)
            If clip.Width <= 0 OrElse clip.Height <= 0 OrElse r1 < r0 OrElse c1 < c0 Then Return
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(clip, Drawing2D.CombineMode.Intersect)
            For r As Integer = r0 To r1
                If Not _rows.List(r).Visible Then Continue For
                Dim rowRect As Rectangle = CellRect(r, c0)
                If rowRect.Bottom <= clip.Top Then Continue For
                If rowRect.Top >= clip.Bottom Then Exit For
                Dim coveredTo As Integer = -1
                For c As Integer = c0 To c1
                    If c <= coveredTo OrElse Not _cols(c).Visible Then Continue For
                    Dim rc As Rectangle = CellRect(r, c)
                    If rc.Left >= clip.Right Then Exit For
                    If _allowMerging = AllowMergingEnum.Spill AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed Then rc = SpillRect(g, r, c, rc, coveredTo)
                    If rc.Right <= clip.Left Then Continue For
                    PaintCell(g, r, c, rc)
                Next
            Next
            g.Restore(state)
        End Sub

        ''' <summary>Widens the cell over the empty cells to its right while its text needs the room.</summary>
        Private Function SpillRect(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByRef coveredTo As Integer) As Rectangle
            Dim text As String = GetDataDisplay(r, c)
            If text = "" Then Return rc
            Dim st As CellStyle = CellStyleFor(r, c)
            Dim need As Single = g.MeasureString(text, st.Font).Width + st.Margins.Horizontal + If(GetCellCheck(r, c) <> CheckEnum.None, 15, 0)
            Dim k As Integer = c
            While rc.Width < need AndAlso k + 1 < _cols.Count AndAlso GetDataDisplay(r, k + 1) = "" AndAlso GetCellCheck(r, k + 1) = CheckEnum.None
                k += 1
                rc.Width += CellRect(r, k).Width
            End While
            coveredTo = k
            Return rc
        End Function

        Private Sub PaintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            Dim st As CellStyle = CellStyleFor(r, c)
            Dim text As String = GetDataDisplay(r, c)
            DrawCellParts(g, r, c, rc, st, text, Nothing, DrawCellFlags.Background)
            If _drawMode = DrawModeEnum.OwnerDraw Then
                Dim e As New OwnerDrawCellEventArgs(Me, g, r, c, rc, st, text)
                Dim state As Drawing2D.GraphicsState = g.Save()
                RaiseEvent OwnerDrawCell(Me, e)
                g.Restore(state)
                If Not e.Handled Then DrawCellParts(g, r, c, rc, e.Style, e.Text, e.Image, DrawCellFlags.Border Or DrawCellFlags.Content)
            Else
                DrawCellParts(g, r, c, rc, st, text, Nothing, DrawCellFlags.Border Or DrawCellFlags.Content)
            End If
            If r = _row AndAlso c = _col AndAlso Focused AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed Then
                ControlPaint.DrawFocusRectangle(g, New Rectangle(rc.X + 1, rc.Y + 1, rc.Width - 3, rc.Height - 3))
            End If
        End Sub

        ''' <summary>The combined look of a cell: Normal, then Fixed for headers, else column, row and selection styles.</summary>
        Private Function CellStyleFor(ByVal r As Integer, ByVal c As Integer) As CellStyle
            Dim s As New CellStyle("Cell", Nothing)
            s.BackColor = BackColor : s.ForeColor = ForeColor : s.Font = Font
            s.TextAlign = ContentAlignment.TopLeft : s.WordWrap = True
            s.MergeFrom(_styles.Normal)
            If r < _rows.Fixed OrElse c < _cols.Fixed Then
                s.MergeFrom(_styles.Fixed)
            Else
                s.MergeFrom(_cols(c).StyleOrNothing)
                s.MergeFrom(_rows(r).Style)
                If IsSelected(r, c) AndAlso Not (r = _row AndAlso c = _col) Then s.MergeFrom(_styles.Highlight)
            End If
            Return s
        End Function

        Private Shared Function CheckRect(ByVal rc As Rectangle, ByVal st As CellStyle) As Rectangle
            Return New Rectangle(rc.X + st.Margins.Left, rc.Y + (rc.Height - 13) \ 2, 13, 13)
        End Function

        ''' <summary>Paints the chosen parts of a cell: background, grid lines, check box, image, text.</summary>
        Friend Sub DrawCellParts(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle,
                                 ByVal st As CellStyle, ByVal text As String, ByVal img As Image, ByVal flags As DrawCellFlags)
            If (flags And DrawCellFlags.Background) <> 0 Then
                Using b As New SolidBrush(st.BackColor)
                    g.FillRectangle(b, rc)
                End Using
            End If
            If (flags And DrawCellFlags.Border) <> 0 Then
                Dim isFixed As Boolean = r < _rows.Fixed OrElse c < _cols.Fixed
                Using p As New Pen(If(isFixed, SystemColors.ControlDark, Color.FromArgb(216, 216, 216)))
                    g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                    g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
                End Using
            End If
            If (flags And DrawCellFlags.Content) = 0 Then Return
            Dim m As Padding = st.Margins
            Dim inner As New Rectangle(rc.X + m.Left, rc.Y + m.Top, rc.Width - m.Horizontal, rc.Height - m.Vertical)
            Dim chk As CheckEnum = GetCellCheck(r, c)
            If chk <> CheckEnum.None Then
                Dim box As Rectangle = CheckRect(rc, st)
                ControlPaint.DrawCheckBox(g, box, If(chk = CheckEnum.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                inner.X += 15 : inner.Width -= 15
            End If
            If img IsNot Nothing Then
                Dim x As Integer = inner.X, y As Integer = inner.Y + (inner.Height - img.Height) \ 2
                Select Case st.ImageAlign
                    Case ImageAlignEnum.LeftTop : y = inner.Y
                    Case ImageAlignEnum.LeftBottom : y = inner.Bottom - img.Height
                    Case ImageAlignEnum.CenterCenter : x = inner.X + (inner.Width - img.Width) \ 2
                    Case ImageAlignEnum.RightCenter : x = inner.Right - img.Width
                End Select
                g.DrawImage(img, x, y, img.Width, img.Height)
                If x = inner.X Then inner.X += img.Width + 2 : inner.Width -= img.Width + 2
            End If
            If String.IsNullOrEmpty(text) OrElse inner.Width <= 0 OrElse inner.Height <= 0 Then Return
            Dim a As Integer = CInt(st.TextAlign.GetValueOrDefault(ContentAlignment.TopLeft))
            Using sf As New StringFormat(), b As New SolidBrush(st.ForeColor)
                sf.Alignment = If((a And &H111) <> 0, StringAlignment.Near, If((a And &H222) <> 0, StringAlignment.Center, StringAlignment.Far))
                sf.LineAlignment = If(a < &H10, StringAlignment.Near, If(a < &H100, StringAlignment.Center, StringAlignment.Far))
                If Not st.WordWrap.GetValueOrDefault(True) Then sf.FormatFlags = StringFormatFlags.NoWrap
                sf.Trimming = StringTrimming.EllipsisCharacter
                g.DrawString(text, st.Font, b, New RectangleF(inner.X, inner.Y, inner.Width, inner.Height), sf)
            End Using
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub
#End Region

#Region "Editing"
        ''' <summary>The editor in use while a cell is edited (and during BeforeEdit), else Nothing.</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return _editor
            End Get
        End Property

        ''' <summary>AllowEditing limits the user only; code may still call StartEditing on any cell.</summary>
        Private Function CanEdit(ByVal r As Integer, ByVal c As Integer, Optional ByVal byUser As Boolean = True) As Boolean
            Return Enabled AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed AndAlso r < _rows.Count AndAlso c < _cols.Count AndAlso
                   (Not byUser OrElse _rows(r).AllowEditing AndAlso _cols(c).AllowEditing)
        End Function

        Private Function PickEditor(ByVal c As Integer) As Control
            If _cols(c).ComboList <> "" Then Return _comboEditor
            Return _textEditor
        End Function

        Friend Sub ComboListSet(ByVal c As Column)
            If _editor IsNot Nothing AndAlso _editCol < _cols.Count AndAlso c Is _cols(_editCol) Then _listSetInBeforeEdit = True
        End Sub

        Public Function StartEditing() As Boolean
            Return StartEditing(_row, _col)
        End Function

        ''' <summary>
        ''' Opens the editor on a cell: a drop-down when the column has a ComboList, else a text box.
        ''' BeforeEdit may cancel; StartEdit follows once the editor shows.
        ''' </summary>
        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer) As Boolean
            If _editor IsNot Nothing Then
                If row = _editRow AndAlso col = _editCol Then Return True
                FinishEditing()
            End If
            If Not CanEdit(row, col, False) Then Return False
            If (row <> _row OrElse col <> _col) AndAlso Not SetCursor(row, col, row, col) Then Return False
            _editRow = row : _editCol = col
            _editor = PickEditor(col)
            Dim e As New RowColEventArgs(row, col)
            _listSetInBeforeEdit = False
            RaiseEvent BeforeEdit(Me, e)
            ' A list given to the cell's column during BeforeEdit has the editor prepared again,
            ' which raises BeforeEdit once more.
            If _listSetInBeforeEdit AndAlso Not e.Cancel Then RaiseEvent BeforeEdit(Me, e)
            _listSetInBeforeEdit = False
            If e.Cancel OrElse Not CanEdit(row, col, False) Then
                _editor = Nothing
                Return False
            End If
            _editor = PickEditor(col)
            Dim st As CellStyle = CellStyleFor(row, col)
            If _editor Is _comboEditor Then
                _comboEditor.Items.Clear()
                For Each s As String In _cols(col).ComboList.Split("|"c)
                    If s <> "" Then _comboEditor.Items.Add(s)
                Next
                _comboEditor.Text = GetDataDisplay(row, col)
                _comboPicked = False
            Else
                _textEditor.Text = GetDataDisplay(row, col)
                _textEditor.SelectAll()
            End If
            _editor.Font = st.Font
            _editor.BackColor = st.BackColor
            _editor.ForeColor = st.ForeColor
            ShowCell(row, col)
            PlaceEditor()
            _editor.Visible = True
            _editor.BringToFront()
            _editor.Focus()
            RaiseEvent StartEdit(Me, New RowColEventArgs(row, col))
            PlaceEditor()
            Return True
        End Function

        Private Sub PlaceEditor()
            If _editor Is Nothing OrElse _editRow >= _rows.Count OrElse _editCol >= _cols.Count Then Return
            Dim rc As Rectangle = CellRect(_editRow, _editCol)
            _editor.SetBounds(rc.X, rc.Y, Math.Max(1, rc.Width - 1), Math.Max(1, rc.Height - 1))
        End Sub

        Public Function FinishEditing() As Boolean
            Return FinishEditing(False)
        End Function

        ''' <summary>Closes the editor; unless cancel, writes its text to the cell and raises AfterEdit.</summary>
        Public Function FinishEditing(ByVal cancel As Boolean) As Boolean
            If _editor Is Nothing Then Return True
            Dim ed As Control = _editor
            Dim r As Integer = _editRow, c As Integer = _editCol
            Dim text As String = ed.Text
            _editor = Nothing
            If ed.ContainsFocus Then Focus()
            ed.Visible = False
            If Not cancel AndAlso r < _rows.Count AndAlso c < _cols.Count Then
                _rows(r).Data(c) = text
                RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
            End If
            Invalidate()
            Return True
        End Function

        ''' <summary>Keys in the editor: KeyDownEdit first; unless handled, Escape cancels, Enter/Tab/arrows end the edit and move.</summary>
        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If _editor Is Nothing Then Return
            Dim ke As New KeyEditEventArgs(_editRow, _editCol, e.KeyData)
            RaiseEvent KeyDownEdit(Me, ke)
            If ke.Handled Then
                e.Handled = True : e.SuppressKeyPress = True
                Return
            End If
            Dim tb As TextBox = TryCast(sender, TextBox)
            Select Case e.KeyCode
                Case Keys.Escape
                    FinishEditing(True)
                Case Keys.Enter
                    FinishEditing()
                    If KeyActionEnter = KeyActionEnum.MoveDown Then MoveBy(1, 0, False)
                Case Keys.Tab
                    FinishEditing()
                    TabMove(e.Shift)
                Case Keys.Up, Keys.Down
                    If tb Is Nothing Then Return
                    FinishEditing()
                    MoveBy(If(e.KeyCode = Keys.Up, -1, 1), 0, False)
                Case Keys.Left, Keys.Right
                    If tb Is Nothing OrElse tb.SelectionLength > 0 Then Return
                    If e.KeyCode = Keys.Left AndAlso tb.SelectionStart > 0 Then Return
                    If e.KeyCode = Keys.Right AndAlso tb.SelectionStart < tb.TextLength Then Return
                    FinishEditing()
                    MoveBy(0, If(e.KeyCode = Keys.Left, -1, 1), False)
                Case Else
                    Return
            End Select
            e.Handled = True : e.SuppressKeyPress = True
        End Sub

        Private Sub Editor_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
            If _editor Is sender AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf EndEditIfFocusLeft))
        End Sub

        Private Sub EndEditIfFocusLeft()
            If _editor Is Nothing OrElse _editor.ContainsFocus Then Return
            If _editor Is _comboEditor AndAlso _comboEditor.DroppedDown Then Return
            FinishEditing()
        End Sub

        ''' <summary>A pick from the open list ends the edit.</summary>
        Private Sub Combo_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
            If _comboPicked AndAlso _editor Is _comboEditor AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(Sub() FinishEditing()))
        End Sub

        ''' <summary>Clicking or pressing space on a check box flips it, as an edit of the cell.</summary>
        Private Sub ToggleCheck(ByVal r As Integer, ByVal c As Integer)
            If Not CanEdit(r, c) Then Return
            Dim e As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            SetCellCheck(r, c, If(GetCellCheck(r, c) = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub
#End Region

#Region "Keyboard"
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Enter, Keys.Escape
                    Return True
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None AndAlso (keyData And (Keys.Control Or Keys.Alt)) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>The KeyDown handlers go first; a key they leave unhandled moves the cursor.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then
                e.SuppressKeyPress = True
                Return
            End If
            Dim ext As Boolean = e.Shift
            Dim page As Integer = Math.Max(1, (_viewH - FixedHeight()) \ Math.Max(1, _rows.DefaultSize))
            Select Case e.KeyCode
                Case Keys.Up : MoveBy(-1, 0, ext)
                Case Keys.Down : MoveBy(1, 0, ext)
                Case Keys.Left : MoveBy(0, -1, ext)
                Case Keys.Right : MoveBy(0, 1, ext)
                Case Keys.PageUp : MoveBy(-page, 0, ext)
                Case Keys.PageDown : MoveBy(page, 0, ext)
                Case Keys.Home : MoveTo(If(e.Control, _rows.Fixed, _row), _cols.Fixed, ext)
                Case Keys.End : MoveTo(If(e.Control, _rows.Count - 1, _row), _cols.Count - 1, ext)
                Case Keys.Tab : TabMove(e.Shift)
                Case Keys.Enter : If KeyActionEnter = KeyActionEnum.MoveDown Then MoveBy(1, 0, False)
                Case Keys.F2 : If CanEdit(_row, _col) Then StartEditing()
                Case Keys.Space
                    If GetCellCheck(_row, _col) = CheckEnum.None Then Return
                    ToggleCheck(_row, _col)
                    e.SuppressKeyPress = True
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        ''' <summary>
        ''' Typing on an editable cell opens the editor and types the character into it; a character
        ''' that reaches the grid while the text editor is open is typed into the editor.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            If _editor Is Nothing Then
                If Not CanEdit(_row, _col) OrElse Not StartEditing() Then Return
                If _editor Is _textEditor Then _textEditor.Text = ""
            End If
            If _editor Is _textEditor Then _textEditor.TypeChar(e.KeyChar)
            e.Handled = True
        End Sub

        Private Sub MoveBy(ByVal dr As Integer, ByVal dc As Integer, ByVal extend As Boolean)
            Dim r As Integer = If(extend, _rowSel, _row), c As Integer = If(extend, _colSel, _col)
            r = Clamp(r + dr, _rows.Fixed, _rows.Count - 1)
            c = Math.Max(c, _cols.Fixed - 1)
            Dim k As Integer = c + dc
            While k >= _cols.Fixed AndAlso k < _cols.Count AndAlso Not _cols(k).Visible
                k += If(dc < 0, -1, 1)
            End While
            If k >= _cols.Fixed AndAlso k < _cols.Count Then c = k
            If dc = 0 AndAlso c < _cols.Fixed Then c = _cols.Fixed
            MoveTo(r, c, extend)
        End Sub

        Private Sub MoveTo(ByVal r As Integer, ByVal c As Integer, ByVal extend As Boolean)
            If r < _rows.Fixed OrElse c < _cols.Fixed OrElse r >= _rows.Count OrElse c >= _cols.Count Then Return
            If extend AndAlso _row >= 0 Then SetCursor(_row, _col, r, c) Else SetCursor(r, c, r, c)
            ShowCell(r, c)
        End Sub

        ''' <summary>Tab steps across the row and on to the next; MoveAcrossOut leaves the grid after the last cell.</summary>
        Private Sub TabMove(ByVal back As Boolean)
            If KeyActionTab = KeyActionEnum.None Then Return
            Dim r As Integer = Math.Max(_row, _rows.Fixed), c As Integer = _col
            Do
                c += If(back, -1, 1)
                If c >= _cols.Count Then c = _cols.Fixed : r += 1
                If c < _cols.Fixed Then c = _cols.Count - 1 : r -= 1
            Loop While r >= _rows.Fixed AndAlso r < _rows.Count AndAlso Not _cols(c).Visible
            If r < _rows.Fixed OrElse r >= _rows.Count Then
                If KeyActionTab = KeyActionEnum.MoveAcrossOut AndAlso Parent IsNot Nothing Then Parent.SelectNextControl(Me, Not back, True, True, True)
                Return
            End If
            MoveTo(r, c, False)
        End Sub
#End Region

#Region "Mouse"
        Private Function ColEdgeAt(ByVal x As Integer, ByVal y As Integer) As Integer
            If y >= FixedHeight() Then Return -1
            For c As Integer = 0 To _cols.Count - 1
                If Not _cols(c).Visible Then Continue For
                If Math.Abs(CellRect(0, c).Right - x) <= 3 AndAlso _cols(c).AllowResizing Then Return c
            Next
            Return -1
        End Function

        Private Function RowEdgeAt(ByVal x As Integer, ByVal y As Integer) As Integer
            If x >= FixedWidth() Then Return -1
            Dim ht As HitTestInfo = HitTest(x, y - 3)
            If ht.Row >= 0 AndAlso Math.Abs(CellRect(ht.Row, 0).Bottom - y) <= 3 Then Return ht.Row
            Return -1
        End Function

        ''' <summary>
        ''' BeforeMouseDown may cancel the click. A header-row edge starts a column resize, a
        ''' header-column edge a row resize; a header click sorts (when allowed) or selects the whole
        ''' row; a cell click moves the cursor (Shift extends) and flips a check box it hits.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim be As New BeforeMouseDownEventArgs(e.Button, e.X, e.Y)
            RaiseEvent BeforeMouseDown(Me, be)
            If be.Cancel Then Return
            FinishEditing()
            If Not Focused Then Focus()
            EnsureLayout()
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            Dim edgeCol As Integer = ColEdgeAt(e.X, e.Y), edgeRow As Integer = RowEdgeAt(e.X, e.Y)
            Dim shift As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift
            If e.Button = MouseButtons.Left AndAlso edgeCol >= 0 Then
                Dim ce As New RowColEventArgs(-1, edgeCol)
                RaiseEvent BeforeResizeColumn(Me, ce)
                If Not ce.Cancel Then _resizeCol = edgeCol : _resizeStart = e.X : _resizeOrig = _cols(edgeCol).Width
            ElseIf e.Button = MouseButtons.Left AndAlso edgeRow >= 0 Then
                _resizeRow = edgeRow : _resizeStart = e.Y : _resizeOrig = _rows(edgeRow).Height
            ElseIf ht.Row >= 0 AndAlso ht.Column >= 0 Then
                If ht.Row < _rows.Fixed Then
                    If e.Button = MouseButtons.Left AndAlso ht.Column >= _cols.Fixed AndAlso AllowSorting <> AllowSortingEnum.None AndAlso _cols(ht.Column).AllowSorting Then
                        _sortDesc = ht.Column = _sortCol AndAlso Not _sortDesc
                        _sortCol = ht.Column
                        Sort(If(_sortDesc, SortFlags.Descending, SortFlags.Ascending), ht.Column)
                    End If
                ElseIf ht.Column < _cols.Fixed Then
                    If shift AndAlso _row >= 0 Then SetCursor(_row, _col, ht.Row, _cols.Count - 1) Else SetCursor(ht.Row, _cols.Fixed, ht.Row, _cols.Count - 1)
                    _selecting = e.Button = MouseButtons.Left : _selectRows = True
                Else
                    If shift AndAlso _row >= 0 Then
                        SetCursor(_row, _col, ht.Row, ht.Column)
                    ElseIf Not (e.Button = MouseButtons.Right AndAlso IsSelected(ht.Row, ht.Column)) Then
                        SetCursor(ht.Row, ht.Column, ht.Row, ht.Column)
                    End If
                    If e.Button = MouseButtons.Left Then
                        _selecting = True : _selectRows = False
                        If e.Clicks = 1 AndAlso GetCellCheck(ht.Row, ht.Column) <> CheckEnum.None Then
                            Dim box As Rectangle = CheckRect(CellRect(ht.Row, ht.Column), CellStyleFor(ht.Row, ht.Column))
                            box.Inflate(2, 2)
                            If box.Contains(e.X, e.Y) Then ToggleCheck(ht.Row, ht.Column)
                        End If
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim ht As HitTestInfo = HitTest(e.X, e.Y)
            _mouseRow = ht.Row : _mouseCol = ht.Column
            If _resizeCol >= 0 Then
                _cols(_resizeCol).Width = Math.Max(4, _resizeOrig + e.X - _resizeStart)
            ElseIf _resizeRow >= 0 Then
                _rows(_resizeRow).Height = Math.Max(4, _resizeOrig + e.Y - _resizeStart)
            ElseIf _selecting AndAlso (e.Button And MouseButtons.Left) <> 0 Then
                If ht.Row >= _rows.Fixed Then
                    If _selectRows Then
                        SetCursor(_row, _col, ht.Row, _colSel)
                    ElseIf ht.Column >= _cols.Fixed Then
                        SetCursor(_row, _col, ht.Row, ht.Column)
                    End If
                End If
            Else
                Cursor = If(ColEdgeAt(e.X, e.Y) >= 0, Cursors.VSplit, If(RowEdgeAt(e.X, e.Y) >= 0, Cursors.HSplit, Cursors.Default))
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            EndMouseAction()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseCaptureChanged(ByVal e As EventArgs)
            EndMouseAction()
            MyBase.OnMouseCaptureChanged(e)
        End Sub

        Private Sub EndMouseAction()
            _selecting = False
            If _resizeCol >= 0 Then
                Dim c As Integer = _resizeCol
                _resizeCol = -1
                RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, c))
            End If
            If _resizeRow >= 0 Then
                Dim r As Integer = _resizeRow
                _resizeRow = -1
                RaiseEvent AfterResizeRow(Me, New RowColEventArgs(r, -1))
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            _mouseRow = -1 : _mouseCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>BeforeDoubleClick may cancel; otherwise DoubleClick, then editing of the cell under the mouse.</summary>
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            Dim p As Point = PointToClient(MousePosition)
            Dim be As New BeforeMouseDownEventArgs(MouseButtons.Left, p.X, p.Y)
            RaiseEvent BeforeDoubleClick(Me, be)
            If be.Cancel Then Return
            MyBase.OnDoubleClick(e)
            Dim ht As HitTestInfo = HitTest(p.X, p.Y)
            If _editor Is Nothing AndAlso ht.Row = _row AndAlso ht.Column = _col AndAlso GetCellCheck(_row, _col) = CheckEnum.None AndAlso CanEdit(_row, _col) Then StartEditing()
        End Sub

        ''' <summary>Keeps MouseRow / MouseCol on the cell under a drag passing over the grid.</summary>
        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            Dim p As Point = PointToClient(New Point(e.X, e.Y))
            Dim ht As HitTestInfo = HitTest(p.X, p.Y)
            _mouseRow = ht.Row : _mouseCol = ht.Column
            MyBase.OnDragOver(e)
        End Sub
#End Region

    End Class

    ''' <summary>The drop-down cell editor (its type name is what callers test Editor for).</summary>
    Public Class GridEditorComboBox
        Inherits ComboBox
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Tab, Keys.Escape : Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function
    End Class

    ''' <summary>The text cell editor; keeps Enter, Tab, Escape and arrows for the grid's key handling.</summary>
    Friend Class GridEditorTextBox
        Inherits TextBox
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Tab, Keys.Escape, Keys.Up, Keys.Down, Keys.Left, Keys.Right : Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Types c as if keyed into the box: KeyPress handlers first, then the text.</summary>
        Friend Sub TypeChar(ByVal c As Char)
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If Not e.Handled Then SelectedText = c
        End Sub
    End Class

End Namespace

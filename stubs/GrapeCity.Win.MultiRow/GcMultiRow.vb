' Stand-in for the MultiRow grid component (GrapeCity.Win.MultiRow): the grid control. It draws the
' template's column header (fixed) and one block of the template's Row per bound record, read-only,
' one current record at a time. Written from how the callers use it.

Public Class GcMultiRow
    Inherits Control
    Implements ISupportInitialize

    Private _template As Template
    Private _dataSource As Object
    Private _list As IList                      ' the bound records (a DataView for a DataTable)
    Private _props As PropertyDescriptorCollection
    Private _bindingList As IBindingList        ' _list, when it reports changes
    Private ReadOnly _records As New List(Of Row)
    Private _dirty As Boolean                   ' _records must be rebuilt from _list
    Private _pendingRefresh As Boolean
    Private _current As Integer = -1
    Private _initializing As Boolean
    Private ReadOnly _noHeaders As New ColumnHeaderSectionCollection()
    Private ReadOnly _vScroll As New VScrollBar() With {.Visible = False, .TabStop = False}
    Private ReadOnly _hScroll As New HScrollBar() With {.Visible = False, .TabStop = False}
    Private _needV, _needH As Boolean

    ''' <summary>A mouse click on a header cell (Scope ColumnHeader) or on a record's cell (Scope Row).</summary>
    Public Event CellClick As EventHandler(Of CellEventArgs)
    Public Event CellDoubleClick As EventHandler(Of CellEventArgs)
    ''' <summary>The current record changed, including to or from none (CurrentRow Nothing).</summary>
    Public Event SelectionChanged As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        BackColor = SystemColors.AppWorkspace
        Controls.Add(_vScroll)
        Controls.Add(_hScroll)
        AddHandler _vScroll.ValueChanged, AddressOf OnScrolled
        AddHandler _hScroll.ValueChanged, AddressOf OnScrolled
    End Sub

    ' ---- Properties the program sets or reads ----

    Public Property Template As Template
        Get
            Return _template
        End Get
        Set(value As Template)
            ' The assigned template object itself is kept and drawn, not a copy, unlike MultiRow,
            ' which copies the template when it is assigned, so later edits to that template do
            ' not reach the grid.
            _template = value
            Rebind()
        End Set
    End Property

    ''' <summary>A DataTable, DataView or other list; Nothing clears the records.</summary>
    Public Property DataSource As Object
        Get
            Return _dataSource
        End Get
        Set(value As Object)
            ' There is no DataMember here: a DataSet or other list source is reduced to its
            ' default list by ListBindingHelper, whereas MultiRow has a DataMember property that
            ' picks which list to bind.
            Dim list = If(value Is Nothing, Nothing, TryCast(ListBindingHelper.GetList(value), IList))
            If _bindingList IsNot Nothing Then RemoveHandler _bindingList.ListChanged, AddressOf OnListChanged
            _dataSource = value
            _list = list : _props = Nothing : _bindingList = Nothing
            If list IsNot Nothing Then
                _props = ListBindingHelper.GetListItemProperties(_list)
                _bindingList = TryCast(_list, IBindingList)
                If _bindingList IsNot Nothing Then AddHandler _bindingList.ListChanged, AddressOf OnListChanged
            End If
            Rebind()
        End Set
    End Property

    ''' <summary>Number of records. Setting it (to 0) clears them and unbinds.</summary>
    Public Property RowCount As Integer
        Get
            EnsureRows()
            Return _records.Count
        End Get
        Set(value As Integer)
            ' The value is ignored: any assignment drops the data source and every record, whereas
            ' MultiRow sets the number of rows to the value given.
            DataSource = Nothing
        End Set
    End Property

    ''' <summary>The records; each is a Row whose cells (by Name) hold that record's values.</summary>
    Public ReadOnly Property Rows As ReadOnlyCollection(Of Row)
        Get
            EnsureRows()
            Return _records.AsReadOnly()
        End Get
    End Property

    ''' <summary>The current record, or Nothing when there are no records.</summary>
    Public ReadOnly Property CurrentRow As Row
        Get
            EnsureRows()
            Return If(_current >= 0, _records(_current), Nothing)
        End Get
    End Property

    ''' <summary>The template's own header sections, so changing their cells shows in the grid.</summary>
    Public ReadOnly Property ColumnHeaders As ColumnHeaderSectionCollection
        Get
            Return If(_template Is Nothing, _noHeaders, _template.ColumnHeaders)
        End Get
    End Property

    ''' <summary>Background of every second record: the first GradientColors entry, else BackColor.</summary>
    Public ReadOnly Property AlternatingRowsDefaultCellStyle As New CellStyle()

    ''' <summary>Cells whose right edge is at or left of this Row cell's right edge do not scroll sideways. -1: none.</summary>
    Public Property FreezeLeftCellIndex As Integer
        Get
            Return _freezeLeftCellIndex
        End Get
        Set(value As Integer)
            _freezeLeftCellIndex = value
            RefreshLayout()
        End Set
    End Property
    Private _freezeLeftCellIndex As Integer = -1

    ' Kept for the program; this stand-in is always a read-only, single-selection list of records.
    Public Property AllowUserToAddRows As Boolean = True
    Public Property [ReadOnly] As Boolean
    Public Property ViewMode As ViewMode
    Public Property MultiSelect As Boolean = True

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
        RefreshLayout()
    End Sub

    ' ---- Records ----

    Private Sub Rebind()
        Dim had = _current >= 0
        _current = -1
        _dirty = True
        _vScroll.Value = 0
        EnsureRows()       ' makes the first record current and reports it
        If had AndAlso _current < 0 Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        RefreshLayout()
    End Sub

    ''' <summary>Rebuilds the record rows from the list when it changed; keeps a valid current record (clamped).</summary>
    Private Sub EnsureRows()
        If Not _dirty Then Return
        _dirty = False
        _records.Clear()
        If _template IsNot Nothing Then
            Dim n = If(_list IsNot Nothing, _list.Count, 0)
            For i = 0 To n - 1
                _records.Add(MakeRecord(_list(i)))
            Next
        End If
        Dim old = _current
        _current = If(_records.Count = 0, -1, Math.Max(0, Math.Min(_current, _records.Count - 1)))
        ' The current record is a new Row object after a rebuild, so report it whenever there is one.
        If old <> _current OrElse _current >= 0 Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>A copy of the template row whose bound cells hold <paramref name="item"/>'s DataField values.</summary>
    Private Function MakeRecord(item As Object) As Row
        Dim t = _template.Row
        Dim r As New Row() With {.Name = t.Name, .Height = t.Height, .Width = t.Width, .Border = t.Border}
        For Each c In t.Cells
            Dim v = c.Value
            If Not String.IsNullOrEmpty(c.DataField) Then
                Dim pd = _props.Find(c.DataField, True)
                v = If(pd Is Nothing, Nothing, pd.GetValue(item))
            End If
            r.Cells.Add(c.CopyWithValue(v))
        Next
        Return r
    End Function

    Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
        _dirty = True
        ' Coalesce a burst of changes (a table being filled row by row) into one rebuild.
        If IsHandleCreated AndAlso Not _pendingRefresh Then
            _pendingRefresh = True
            BeginInvoke(New MethodInvoker(Sub()
                                              _pendingRefresh = False
                                              RefreshLayout()
                                          End Sub))
        End If
    End Sub

    Private Sub SetCurrent(index As Integer)
        EnsureRows()
        If index = _current OrElse index < 0 OrElse index >= _records.Count Then Return
        _current = index
        Dim first = FirstRecord(), visible = VisibleRecordCount()
        If index < first Then
            _vScroll.Value = index
        ElseIf index >= first + visible AndAlso _needV Then
            _vScroll.Value = Math.Min(index - visible + 1, MaxValue(_vScroll))
        End If
        Invalidate()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ' ---- Layout ----

    Private Function HeaderHeight() As Integer
        Dim h = 0
        For Each s In ColumnHeaders
            h += s.EffectiveHeight()
        Next
        Return h
    End Function

    Private Function RowHeight() As Integer
        Return If(_template Is Nothing, 0, Math.Max(1, _template.Row.EffectiveHeight()))
    End Function

    Private Function ContentWidth() As Integer
        If _template Is Nothing Then Return 0
        Dim w = Math.Max(_template.Width, _template.Row.Width)
        For Each c In _template.Row.Cells
            w = Math.Max(w, c.Bounds.Right)
        Next
        For Each s In _template.ColumnHeaders
            For Each c In s.Cells
                w = Math.Max(w, c.Bounds.Right)
            Next
        Next
        Return w
    End Function

    Private Function FreezeX() As Integer
        If _template Is Nothing OrElse _freezeLeftCellIndex < 0 OrElse _freezeLeftCellIndex >= _template.Row.Cells.Count Then Return 0
        Return _template.Row.Cells(_freezeLeftCellIndex).Bounds.Right
    End Function

    Private Function ViewRect() As Rectangle
        Return New Rectangle(0, 0, Math.Max(0, ClientSize.Width - If(_needV, _vScroll.Width, 0)),
                             Math.Max(0, ClientSize.Height - If(_needH, _hScroll.Height, 0)))
    End Function

    Private Function FirstRecord() As Integer
        Return If(_needV, _vScroll.Value, 0)
    End Function

    Private Function VisibleRecordCount() As Integer
        Return Math.Max(1, (ViewRect().Height - HeaderHeight()) \ Math.Max(1, RowHeight()))
    End Function

    Private Shared Function MaxValue(sb As ScrollBar) As Integer
        Return Math.Max(0, sb.Maximum - sb.LargeChange + 1)
    End Function

    Private Sub RefreshLayout()
        If _initializing Then Return
        EnsureRows()
        Dim n = _records.Count, headH = HeaderHeight(), rowH = RowHeight(), contentW = ContentWidth()
        Dim sbW = SystemInformation.VerticalScrollBarWidth, sbH = SystemInformation.HorizontalScrollBarHeight
        _needV = False : _needH = False
        For pass = 1 To 2
            _needH = contentW > ClientSize.Width - If(_needV, sbW, 0)
            _needV = headH + n * rowH > ClientSize.Height - If(_needH, sbH, 0)
        Next
        Dim vw = Math.Max(0, ClientSize.Width - If(_needV, sbW, 0)), vh = Math.Max(0, ClientSize.Height - If(_needH, sbH, 0))
        Dim fx = FreezeX()
        _vScroll.SetBounds(vw, 0, sbW, vh)
        If _needV Then
            _vScroll.Maximum = Math.Max(0, n - 1)
            _vScroll.LargeChange = Math.Max(1, (vh - headH) \ rowH)
            _vScroll.SmallChange = 1
            _vScroll.Value = Math.Min(_vScroll.Value, MaxValue(_vScroll))
        Else
            _vScroll.Value = 0
        End If
        _hScroll.SetBounds(0, vh, vw, sbH)
        If _needH Then
            _hScroll.Maximum = Math.Max(0, contentW - fx - 1)
            _hScroll.LargeChange = Math.Max(1, vw - fx)
            _hScroll.SmallChange = 20
            _hScroll.Value = Math.Min(_hScroll.Value, MaxValue(_hScroll))
        Else
            _hScroll.Value = 0
        End If
        _vScroll.Visible = _needV
        _hScroll.Visible = _needH
        Invalidate()
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        RefreshLayout()
    End Sub

    Private Sub OnScrolled(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    ' Repaint when a template cell's value or colour changes; subscribed only while the window exists.
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        AddHandler Changes.Changed, AddressOf OnCellsChanged
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        RemoveHandler Changes.Changed, AddressOf OnCellsChanged
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub OnCellsChanged(sender As Object, e As EventArgs)
        If IsHandleCreated Then Invalidate()
    End Sub

    Private Shared Function IsFrozen(c As Cell, fx As Integer) As Boolean
        Return fx > 0 AndAlso c.Bounds.Right <= fx
    End Function

    ''' <summary>Where cell <paramref name="c"/> of a section drawn at <paramref name="top"/> appears.</summary>
    Private Function DisplayRect(c As Cell, top As Integer, fx As Integer) As Rectangle
        Dim r = c.Bounds
        r.Offset(If(IsFrozen(c, fx) OrElse Not _needH, 0, -_hScroll.Value), top)
        Return r
    End Function

    ' ---- Painting ----

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        EnsureRows()
        Dim g = e.Graphics
        Using b As New SolidBrush(BackColor)
            g.FillRectangle(b, ClientRectangle)
        End Using
        If _template Is Nothing Then Return
        Dim view = ViewRect(), headH = HeaderHeight(), rowH = RowHeight()
        Dim recordArea = Rectangle.FromLTRB(0, headH, view.Right, view.Bottom)
        Dim y = headH
        For i = FirstRecord() To _records.Count - 1
            If y >= view.Bottom Then Exit For
            PaintSection(g, _records(i), y, recordArea, i)
            y += rowH
        Next
        y = 0
        For Each s In _template.ColumnHeaders
            PaintSection(g, s, y, view, -1)
            y += s.EffectiveHeight()
        Next
        g.ResetClip()
    End Sub

    ''' <summary>Paints one section at <paramref name="top"/>: scrolling cells first, then frozen ones.</summary>
    Private Sub PaintSection(g As Graphics, s As Section, top As Integer, area As Rectangle, recordIndex As Integer)
        Dim fx = FreezeX()
        Dim clip = Rectangle.Intersect(area, New Rectangle(0, top, area.Right, s.EffectiveHeight()))
        If clip.IsEmpty Then Return
        For Each frozenPass In {False, True}
            g.SetClip(If(frozenPass, clip, Rectangle.FromLTRB(Math.Max(fx, clip.Left), clip.Top, clip.Right, clip.Bottom)))
            For Each c In s.Cells
                If IsFrozen(c, fx) = frozenPass Then PaintCell(g, c, DisplayRect(c, top, fx), recordIndex)
            Next
        Next
        Dim row = TryCast(s, Row)
        If row IsNot Nothing AndAlso row.Border IsNot Nothing Then
            g.SetClip(clip)
            Dim left = If(fx > 0 OrElse Not _needH, 0, -_hScroll.Value)
            row.Border.Draw(g, Rectangle.FromLTRB(left, top, ContentWidth() - If(_needH, _hScroll.Value, 0), top + s.EffectiveHeight()))
        End If
    End Sub

    Private Sub PaintCell(g As Graphics, c As Cell, r As Rectangle, recordIndex As Integer)
        Dim st = c.Style
        Dim back = If(Not st.BackColor.IsEmpty, st.BackColor, If(c.IsHeader, SystemColors.Control, SystemColors.Window))
        Dim fore = If(Not st.ForeColor.IsEmpty, st.ForeColor, If(c.IsHeader, SystemColors.ControlText, SystemColors.WindowText))
        If recordIndex >= 0 AndAlso Not c.IsHeader Then
            If recordIndex = _current Then
                back = SystemColors.Highlight : fore = SystemColors.HighlightText
            ElseIf recordIndex Mod 2 = 1 Then
                Dim alt = AlternatingRowsDefaultCellStyle
                Dim altBack = If(alt.GradientColors IsNot Nothing AndAlso alt.GradientColors.Length > 0, alt.GradientColors(0), alt.BackColor)
                If Not altBack.IsEmpty Then back = altBack
                If Not alt.ForeColor.IsEmpty Then fore = alt.ForeColor
            End If
        End If
        Using b As New SolidBrush(back)
            g.FillRectangle(b, r)
        End Using
        Dim text = c.FormattedText()
        If text.Length > 0 Then
            Dim inner = Rectangle.FromLTRB(r.Left + 2 + st.TextIndent, r.Top + 1, r.Right - 2, r.Bottom - 1)
            TextRenderer.DrawText(g, text, If(st.Font, Font), inner, fore, TextFlags(st))
        End If
        If c.IsHeader Then
            ' Flat header look: a thin darker line on the right and bottom.
            g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
            g.DrawLine(SystemPens.ControlDark, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
        End If
        If st.Border IsNot Nothing Then st.Border.Draw(g, r)
    End Sub

    Private Shared Function TextFlags(st As CellStyle) As TextFormatFlags
        Dim a = st.TextAlign.ToString()
        Dim f = TextFormatFlags.NoPrefix Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.VerticalCenter
        f = f Or If(a.EndsWith("Left"), TextFormatFlags.Left, If(a.EndsWith("Right"), TextFormatFlags.Right, TextFormatFlags.HorizontalCenter))
        Return f Or If(st.WordWrap = MultiRowTriState.True, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine)
    End Function

    ' ---- Mouse and keyboard ----

    ''' <summary>Finds the header cell or record (and its cell) under <paramref name="p"/>.</summary>
    Private Function HitTest(p As Point, ByRef scope As CellScope, ByRef record As Integer, ByRef cellIndex As Integer) As Boolean
        If _template Is Nothing OrElse Not ViewRect().Contains(p) Then Return False
        EnsureRows()
        Dim fx = FreezeX(), top = 0
        For Each s In _template.ColumnHeaders
            Dim h = s.EffectiveHeight()
            If p.Y < top + h Then
                scope = CellScope.ColumnHeader : record = -1 : cellIndex = CellAt(s, p, top, fx)
                Return cellIndex >= 0
            End If
            top += h
        Next
        Dim rowH = RowHeight()
        record = FirstRecord() + (p.Y - top) \ rowH
        If record >= _records.Count Then Return False
        scope = CellScope.Row
        cellIndex = CellAt(_template.Row, p, top + (record - FirstRecord()) * rowH, fx)
        Return True
    End Function

    ''' <summary>Index of the topmost (last added) cell of <paramref name="s"/> under <paramref name="p"/>, or -1.</summary>
    Private Function CellAt(s As Section, p As Point, top As Integer, fx As Integer) As Integer
        For i = s.Cells.Count - 1 To 0 Step -1
            Dim c = s.Cells(i)
            If Not IsFrozen(c, fx) AndAlso p.X < fx Then Continue For
            If DisplayRect(c, top, fx).Contains(p) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If CanFocus AndAlso Not Focused Then Focus()
        Dim scope As CellScope, record, cellIndex As Integer
        If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, scope, record, cellIndex) AndAlso scope = CellScope.Row Then
            SetCurrent(record)
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim scope As CellScope, record, cellIndex As Integer
        If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, scope, record, cellIndex) AndAlso cellIndex >= 0 Then
            RaiseEvent CellClick(Me, New CellEventArgs(record, cellIndex, scope))
        End If
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim scope As CellScope, record, cellIndex As Integer
        If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, scope, record, cellIndex) AndAlso cellIndex >= 0 Then
            RaiseEvent CellDoubleClick(Me, New CellEventArgs(record, cellIndex, scope))
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If _needV Then _vScroll.Value = Math.Max(0, Math.Min(MaxValue(_vScroll), _vScroll.Value - Math.Sign(e.Delta) * 3))
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        EnsureRows()
        If e.Handled OrElse _records.Count = 0 Then Return
        Dim target = _current
        ' Only whole records move here: there is no current cell and Left and Right are not
        ' handled, whereas MultiRow moves a current cell between cells as well as between rows.
        Select Case e.KeyCode
            Case Keys.Up : target -= 1
            Case Keys.Down : target += 1
            Case Keys.PageUp : target -= VisibleRecordCount()
            Case Keys.PageDown : target += VisibleRecordCount()
            Case Keys.Home : target = 0
            Case Keys.End : target = _records.Count - 1
            Case Else : Return
        End Select
        SetCurrent(Math.Max(0, Math.Min(_records.Count - 1, target)))
        e.Handled = True
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If _bindingList IsNot Nothing Then RemoveHandler _bindingList.ListChanged, AddressOf OnListChanged
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class

' Stand-in for the MultiRow grid component (GrapeCity.Win.MultiRow): cells, cell styles, borders,
' the enums the program's template uses, and the cell event arguments. Written from how the callers use it.

Public Enum MultiRowContentAlignment
    MiddleLeft
    MiddleCenter
    MiddleRight
End Enum

Public Enum TextEffect
    Flat
End Enum

Public Enum MultiRowTextImageRelation
    Overlay
End Enum

Public Enum MultiRowTriState
    NotSet
    [True]
    [False]
End Enum

Public Enum ImeSentenceMode
    NoControl
End Enum

Public Enum MultiRowSelectionMode
    CellSingle
    ColumnSingle
End Enum

Public Enum CellButtonVisibility
    NotShown
    ShowForCurrentCell
End Enum

Public Enum HoverDirection
    None
End Enum

Public Enum ResizeMode
    None
End Enum

Public Enum LineStyle
    None
    Thin
End Enum

Public Enum GradientDirection
    None
    Center
End Enum

Public Enum GradientStyle
    None
    Vertical
End Enum

Public Enum ViewMode
    [Default]
    ListBox
End Enum

Public Enum CellScope
    ColumnHeader
    Row
End Enum

''' <summary>Raised when a cell's Value, Style or Style.BackColor changes, so grids repaint.</summary>
Friend NotInheritable Class Changes
    Public Shared Event Changed As EventHandler
    Public Shared Sub Raise()
        RaiseEvent Changed(Nothing, EventArgs.Empty)
    End Sub
End Class

''' <summary>One side of a cell border: a line style and colour. The default value draws nothing.</summary>
Public Structure Line
    Public Sub New(style As LineStyle, color As Color)
        Me.Style = style
        Me.Color = color
    End Sub
    Public Property Style As LineStyle
    Public Property Color As Color
End Structure

Public Class Border
    Public Property Top As Line
    Public Property Bottom As Line
    Public Property Left As Line
    Public Property Right As Line
    ''' <summary>A line around the whole cell or section; drawn on any side that has no line of its own.</summary>
    Public Property Outline As Line

    ''' <summary>Draws the border lines just inside <paramref name="r"/>.</summary>
    Friend Sub Draw(g As Graphics, r As Rectangle)
        DrawSide(g, If(Top.Style = LineStyle.None, Outline, Top), r.Left, r.Top, r.Right - 1, r.Top)
        DrawSide(g, If(Bottom.Style = LineStyle.None, Outline, Bottom), r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
        DrawSide(g, If(Left.Style = LineStyle.None, Outline, Left), r.Left, r.Top, r.Left, r.Bottom - 1)
        DrawSide(g, If(Right.Style = LineStyle.None, Outline, Right), r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
    End Sub

    Private Shared Sub DrawSide(g As Graphics, l As Line, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        If l.Style = LineStyle.None Then Return
        Using p As New Pen(l.Color)
            g.DrawLine(p, x1, y1, x2, y2)
        End Using
    End Sub
End Class

''' <summary>How a cell looks. A class, so changing a property of a cell's Style changes that cell.</summary>
Public Class CellStyle
    Private _backColor As Color = Color.Empty

    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(value As Color)
            _backColor = value : Changes.Raise()
        End Set
    End Property

    Public Property ForeColor As Color = Color.Empty
    Public Property Font As Font
    Public Property TextAlign As MultiRowContentAlignment = MultiRowContentAlignment.MiddleLeft
    Public Property Border As Border
    Public Property TextIndent As Integer
    Public Property WordWrap As MultiRowTriState = MultiRowTriState.NotSet
    Public Property DisabledForeColor As Color
    ' Kept for the designer; this stand-in draws plain, horizontal text without images or IME handling.
    Public Property ImageAlign As MultiRowContentAlignment = MultiRowContentAlignment.MiddleCenter
    Public Property TextEffect As TextEffect
    Public Property TextImageRelation As MultiRowTextImageRelation
    Public Property TextAngle As Single
    Public Property ImeMode As ImeMode = ImeMode.NoControl
    Public Property ImeSentenceMode As ImeSentenceMode
    ''' <summary>Only the first colour is used, as a flat background.</summary>
    Public Property GradientColors As Color()
    Public Property GradientDirection As GradientDirection
    Public Property GradientStyle As GradientStyle
End Class

''' <summary>A cell of a template section, or of a bound record (a copy of the template row's cell).</summary>
Public MustInherit Class Cell
    Private _value As Object
    Private _style As New CellStyle()

    Public Property Name As String = ""
    Public Property Location As Point
    Public Property Size As Size = New Size(80, 20)
    Public Property TabIndex As Integer
    Public Property TabStop As Boolean = True
    Public Property DataField As String = ""
    Public Property SelectionMode As MultiRowSelectionMode

    Public Property Value As Object
        Get
            Return _value
        End Get
        Set(value As Object)
            _value = value : Changes.Raise()
        End Set
    End Property

    Public Property Style As CellStyle
        Get
            Return _style
        End Get
        Set(value As CellStyle)
            _style = If(value, New CellStyle()) : Changes.Raise()
        End Set
    End Property

    Friend ReadOnly Property Bounds As Rectangle
        Get
            Return New Rectangle(Location, Size)
        End Get
    End Property

    ''' <summary>Copy of this cell holding <paramref name="value"/>; the style object is shared.</summary>
    Friend Function CopyWithValue(value As Object) As Cell
        Dim c = DirectCast(MemberwiseClone(), Cell)
        c._value = value
        Return c
    End Function

    ''' <summary>The text shown for the cell's value. Nothing and DBNull show blank.</summary>
    Friend Overridable Function FormattedText() As String
        If _value Is Nothing OrElse TypeOf _value Is DBNull Then Return ""
        Return Convert.ToString(_value)
    End Function

    Friend Overridable ReadOnly Property IsHeader As Boolean
        Get
            Return False
        End Get
    End Property
End Class

Public Class LabelCell
    Inherits Cell
End Class

Public Class NumericUpDownCell
    Inherits Cell

    Public Property DecimalPlaces As Integer
    Public Property ThousandsSeparator As Boolean
    Public Property ShowSpinButton As CellButtonVisibility
    Public Property ShowSpinButtonInEditState As Boolean
    Public Property InterceptArrowKeys As Boolean = True

    ''' <summary>A number with DecimalPlaces decimals, grouped when ThousandsSeparator is set: 1234.5 → "1,234.5".</summary>
    Friend Overrides Function FormattedText() As String
        Dim v = Value
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
        Dim d As Decimal
        Try
            d = Convert.ToDecimal(v)
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            Return Convert.ToString(v)
        End Try
        Return d.ToString(If(ThousandsSeparator, "N", "F") & Math.Max(0, DecimalPlaces).ToString())
    End Function
End Class

Public Class ColumnHeaderCell
    Inherits Cell

    Public Property FlatStyle As FlatStyle = FlatStyle.Standard
    Public Property HoverDirection As HoverDirection
    Public Property ResizeMode As ResizeMode

    Friend Overrides ReadOnly Property IsHeader As Boolean
        Get
            Return True
        End Get
    End Property
End Class

Public Class RowHeaderCell
    Inherits Cell

    Public Property FlatStyle As FlatStyle = FlatStyle.Standard
    Public Property ShowIndicator As Boolean = True

    Friend Overrides ReadOnly Property IsHeader As Boolean
        Get
            Return True
        End Get
    End Property
End Class

''' <summary>The cells of a section, by index or by cell Name.</summary>
Public Class CellCollection
    Inherits Collection(Of Cell)

    Public Sub AddRange(cells As IEnumerable(Of Cell))
        For Each c In cells
            Add(c)
        Next
    End Sub

    Default Public Overloads ReadOnly Property Item(name As String) As Cell
        Get
            For Each c In Me
                If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Throw New ArgumentException("No cell is named '" & name & "'.", NameOf(name))
        End Get
    End Property

End Class

Public Class CellEventArgs
    Inherits EventArgs

    Public Sub New(rowIndex As Integer, cellIndex As Integer, scope As CellScope)
        Me.RowIndex = rowIndex
        Me.CellIndex = cellIndex
        Me.Scope = scope
    End Sub

    ''' <summary>The record's index for Scope Row; -1 for the column header.</summary>
    Public ReadOnly Property RowIndex As Integer
    ''' <summary>The cell's index in its section's Cells.</summary>
    Public ReadOnly Property CellIndex As Integer
    Public ReadOnly Property Scope As CellScope
End Class

' Stand-in for the MultiRow grid component (GrapeCity.Win.MultiRow): the template (one row layout
' plus column header sections) and its sections. Written from how the callers use it.

''' <summary>A rectangle of cells: the template's row, a column header, or one bound record.</summary>
Public MustInherit Class Section
    Public ReadOnly Property Cells As New CellCollection()
    Public Property Name As String = ""
    Public Property Height As Integer
    Public Property Width As Integer

    ''' <summary>Height, or the bottom of the lowest cell when Height is not set.</summary>
    Friend Function EffectiveHeight() As Integer
        If Height > 0 Then Return Height
        Dim h = 0
        For Each c In Cells
            h = Math.Max(h, c.Bounds.Bottom)
        Next
        Return h
    End Function
End Class

''' <summary>The layout every record uses; for a bound record, its cells hold that record's values.</summary>
Public Class Row
    Inherits Section

    Public Property Border As Border
End Class

Public Class ColumnHeaderSection
    Inherits Section
End Class

Public Class ColumnHeaderSectionCollection
    Inherits Collection(Of ColumnHeaderSection)

    Public Sub AddRange(sections As IEnumerable(Of ColumnHeaderSection))
        For Each s In sections
            Add(s)
        Next
    End Sub

End Class

''' <summary>A grid layout: a Row (the cells of one record) and the column header sections above it.</summary>
Public Class Template
    Inherits System.ComponentModel.Component

    Public ReadOnly Property Row As New Row()
    Public ReadOnly Property ColumnHeaders As New ColumnHeaderSectionCollection()
    Public Property Height As Integer
    Public Property Width As Integer
End Class

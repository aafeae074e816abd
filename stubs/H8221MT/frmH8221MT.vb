' Stand-in for the sibling price-change program H8221MT: it shows the maker and part number it was
' started with (-maker n -hinban "x") and ends when its window is closed.
Public Class frmH8221MT
    Inherits Form

    Public Shared Sub Main(ByVal args As String())
        Application.Run(New frmH8221MT(args))
    End Sub

    Public Sub New(ByVal args As String())
        Dim strMaker = "", strHinban = ""
        For intI As Integer = 0 To args.Length - 2
            If args(intI) = "-maker" Then strMaker = args(intI + 1)
            If args(intI) = "-hinban" Then strHinban = args(intI + 1)
        Next
        Text = "H8221MT 売価変更"
        ClientSize = New Size(360, 120)
        StartPosition = FormStartPosition.CenterScreen
        Dim lblArgs As New Label With {.Text = "メーカー: " & strMaker & vbNewLine & "品番: " & strHinban, .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Font.FontFamily, 12)}
        Controls.Add(lblArgs)
    End Sub
End Class

' Stand-in for the report engine (GrapeCity ActiveReports): a document of pages drawn with text and
' lines in inches, printed through System.Drawing.Printing. Only what the program's report form uses.

Namespace Document

    ''' <summary>A finished report: its pages, the printer to use, and printing.</summary>
    Public Class SectionDocument

        Public Property Name As String = ""
        Public ReadOnly Property Pages As New Section.PagesCollection
        Public ReadOnly Property Printer As New Section.Printer

        ''' <summary>
        ''' Prints every page to Printer.PrinterName, or the default printer when it is empty, with
        ''' no dialogs, on the calling thread. Returns False when there is no such printer; other
        ''' printing errors are thrown.
        ''' </summary>
        Public Function Print(showPrintDialog As Boolean, showStatusDialog As Boolean, usePrintingThread As Boolean) As Boolean
            ' Mono takes an unknown printer name as valid and then fails inside Print.
            Dim installed = PrinterSettings.InstalledPrinters.Cast(Of String)()
            If Not installed.Any(Function(n) String.IsNullOrEmpty(Printer.PrinterName) OrElse
                                             String.Equals(n, Printer.PrinterName, StringComparison.OrdinalIgnoreCase)) Then Return False
            Dim intNext As Integer = 0
            Using pd As New PrintDocument
                pd.DocumentName = If(Name = "", "Report", Name)
                If Not String.IsNullOrEmpty(Printer.PrinterName) Then pd.PrinterSettings.PrinterName = Printer.PrinterName
                If Not pd.PrinterSettings.IsValid Then Return False

                ' Paper the size of the page, upright. With Landscape set, CUPS turns every page after
                ' the first the wrong way.
                Dim first = Pages(0)
                pd.DefaultPageSettings.Landscape = False
                pd.DefaultPageSettings.PaperSize = New PaperSize("Page", CInt(first.Width * 100), CInt(first.Height * 100))
                pd.PrintController = New StandardPrintController

                ' Each page goes to the printer as one image: Mono draws printed text too large.
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Dim pg = Pages(intNext)
                        Using bmp = pg.ToBitmap(200)
                            e.Graphics.PageUnit = GraphicsUnit.Display
                            e.Graphics.DrawImage(bmp, 0, 0, pg.Width * 100, pg.Height * 100)
                        End Using
                        intNext += 1
                        e.HasMorePages = intNext < Pages.Count
                    End Sub
                Try
                    pd.Print()
                Catch ex As InvalidPrinterException
                    Return False
                End Try
            End Using
            Return True
        End Function

    End Class

End Namespace

Namespace Document.Section

    Public Class PagesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Page)
    End Class

    ''' <summary>The printer a document goes to. An empty name means the default printer.</summary>
    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    Public Enum TextAlignment
        Left = 0
        Right = 1
        Center = 2
    End Enum

    ''' <summary>
    ''' One page. Positions and sizes are in inches from the top left corner; the font size is in
    ''' points and the pen width in points. Each Draw call uses the current Font, ForeColor,
    ''' TextAlignment and PenWidth.
    ''' </summary>
    Public Class Page

        Public Property Width As Single = 8.27F
        Public Property Height As Single = 11.69F
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 10)
        Public Property ForeColor As Color = Color.Black
        Public Property TextAlignment As TextAlignment = TextAlignment.Left
        Public Property PenWidth As Single = 0.5F

        Private ReadOnly mItems As New List(Of Action(Of Graphics, Single))

        ''' <summary>Text on one line, clipped to its box and centred in it vertically.</summary>
        Public Sub DrawText(text As String, x As Single, y As Single, width As Single, height As Single)
            Dim fnt = Font, col = ForeColor, al = TextAlignment
            mItems.Add(
                Sub(g, dpi)
                    Using f As New Font(fnt.FontFamily, fnt.SizeInPoints * dpi / 72.0F, fnt.Style, GraphicsUnit.Pixel),
                          br As New SolidBrush(col),
                          sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Alignment = If(al = TextAlignment.Right, StringAlignment.Far,
                                       If(al = TextAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.Character
                        g.DrawString(If(text, ""), f, br, New RectangleF(x * dpi, y * dpi, width * dpi, height * dpi), sf)
                    End Using
                End Sub)
        End Sub

        Public Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            Dim col = ForeColor, pw = PenWidth
            mItems.Add(
                Sub(g, dpi)
                    Using p As New Pen(col, Math.Max(1.0F, pw * dpi / 72.0F))
                        g.DrawLine(p, x1 * dpi, y1 * dpi, x2 * dpi, y2 * dpi)
                    End Using
                End Sub)
        End Sub

        ''' <summary>Draws the page on g in pixels at dpi pixels per inch, from g's origin.</summary>
        Friend Sub Render(g As Graphics, dpi As Single)
            g.PageUnit = GraphicsUnit.Pixel
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = TextRenderingHint.AntiAlias
            For Each item In mItems
                item(g, dpi)
            Next
        End Sub

        ''' <summary>The page on a white 24-bit bitmap at dpi pixels per inch.</summary>
        Friend Function ToBitmap(dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(Math.Round(Width * dpi)), CInt(Math.Round(Height * dpi)), PixelFormat.Format24bppRgb)
            bmp.SetResolution(dpi, dpi)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Render(g, dpi)
            End Using
            Return bmp
        End Function

    End Class

End Namespace

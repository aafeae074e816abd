' Stand-in for the report engine (GrapeCity ActiveReports): PDF export. Each page is drawn to a
' 150 dpi bitmap and stored as one JPEG image (DCTDecode) filling a PDF page of the same size; the
' PDF objects and the cross-reference table are written here by hand.

Namespace Export.Pdf.Section

    Public Class PdfExport

        Private Const C_DPI As Integer = 150
        Private Const C_JPEG_QUALITY As Long = 90

        Public Sub Export(document As SectionDocument, filePath As String)
            Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                Write(document, fs)
            End Using
        End Sub

        Private Shared Sub Write(document As SectionDocument, stream As Stream)
            Dim w As New PdfWriter(stream)
            Dim intPages = document.Pages.Count
            ' Objects: 1 catalog, 2 page tree, 3 info, then page, contents and image for each page.
            Dim kids As New StringBuilder
            For i = 0 To intPages - 1
                kids.Append(4 + i * 3).Append(" 0 R ")
            Next
            w.Text("%PDF-1.4" & vbLf & "%" & ChrW(&HE2) & ChrW(&HE3) & ChrW(&HCF) & ChrW(&HD3) & vbLf)
            w.Obj(1, "<< /Type /Catalog /Pages 2 0 R >>")
            w.Obj(2, "<< /Type /Pages /Kids [" & kids.ToString & "] /Count " & intPages & " >>")
            w.Obj(3, "<< /Title " & PdfString(document.Name) & " /Producer (GrapeCity.ActiveReports stand-in) /CreationDate (D:" & Now.ToString("yyyyMMddHHmmss") & ") >>")

            For i = 0 To intPages - 1
                Dim pg = document.Pages(i)
                Dim intObj = 4 + i * 3
                Dim strW = Num(pg.Width * 72), strH = Num(pg.Height * 72)
                w.Obj(intObj, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & strW & " " & strH & "] " &
                              "/Resources << /XObject << /Im0 " & intObj + 2 & " 0 R >> >> /Contents " & intObj + 1 & " 0 R >>")
                w.StreamObj(intObj + 1, "", Encoding.ASCII.GetBytes("q " & strW & " 0 0 " & strH & " 0 0 cm /Im0 Do Q"))
                ' Because each page becomes one picture, text in the file cannot be selected or
                ' searched. ActiveReports' own PdfExport writes text and lines as PDF text and
                ' vector content.
                Using bmp = pg.ToBitmap(C_DPI)
                    w.StreamObj(intObj + 2, "/Type /XObject /Subtype /Image /Width " & bmp.Width & " /Height " & bmp.Height &
                                " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode", Jpeg(bmp))
                End Using
            Next
            w.Finish(4 + intPages * 3, 1, 3)
        End Sub

        Private Shared Function Jpeg(bmp As Bitmap) As Byte()
            Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.MimeType = "image/jpeg")
            Using ms As New MemoryStream, prm As New EncoderParameters(1)
                prm.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, C_JPEG_QUALITY)
                bmp.Save(ms, codec, prm)
                Return ms.ToArray()
            End Using
        End Function

        Private Shared Function Num(v As Single) As String
            Return v.ToString("0.##", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A PDF text string in UTF-16BE hex, so Japanese titles survive.</summary>
        Private Shared Function PdfString(s As String) As String
            Dim sb As New StringBuilder("<FEFF")
            For Each b In Encoding.BigEndianUnicode.GetBytes(If(s, ""))
                sb.Append(b.ToString("X2"))
            Next
            Return sb.Append(">").ToString
        End Function

        ''' <summary>Writes numbered objects and remembers their offsets for the xref table.</summary>
        Private Class PdfWriter
            Private ReadOnly mOut As Stream
            Private ReadOnly mStart As Long
            Private ReadOnly mOffsets As New Dictionary(Of Integer, Long)

            Public Sub New(s As Stream)
                mOut = s
                mStart = s.Position
            End Sub

            ''' <summary>Writes characters 0-255 as single bytes.</summary>
            Public Sub Text(s As String)
                Dim b = s.Select(Function(c) CByte(AscW(c) And &HFF)).ToArray()
                mOut.Write(b, 0, b.Length)
            End Sub

            Public Sub Obj(n As Integer, body As String)
                mOffsets(n) = mOut.Position - mStart
                Text(n & " 0 obj" & vbLf & body & vbLf & "endobj" & vbLf)
            End Sub

            Public Sub StreamObj(n As Integer, dict As String, data As Byte())
                mOffsets(n) = mOut.Position - mStart
                Text(n & " 0 obj" & vbLf & "<< " & dict & " /Length " & data.Length & " >>" & vbLf & "stream" & vbLf)
                mOut.Write(data, 0, data.Length)
                Text(vbLf & "endstream" & vbLf & "endobj" & vbLf)
            End Sub

            ''' <summary>The xref table (objects 0 to size - 1) and the trailer.</summary>
            Public Sub Finish(size As Integer, root As Integer, info As Integer)
                Dim lngXref = mOut.Position - mStart
                Dim sb As New StringBuilder
                sb.Append("xref" & vbLf & "0 " & size & vbLf & "0000000000 65535 f " & vbLf)
                For n = 1 To size - 1
                    sb.Append(mOffsets(n).ToString("0000000000") & " 00000 n " & vbLf)
                Next
                sb.Append("trailer" & vbLf & "<< /Size " & size & " /Root " & root & " 0 R /Info " & info & " 0 R >>" & vbLf)
                sb.Append("startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
                Text(sb.ToString)
            End Sub
        End Class

    End Class

End Namespace

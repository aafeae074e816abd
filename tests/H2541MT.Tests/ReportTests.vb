''' <summary>F5 preview, F6 print, F7 PDF of a result of 30 rows (13 rows a page: 3 pages).</summary>
Public Class ReportTests
    Inherits ProgramTest

    Public Sub New()
        ' Adds 26 items with one sale each for maker 10 and supplier 100. With the sample's 4 rows
        ' the result has 30 rows, which at 13 a page makes 13 + 13 + 4 = 3 pages.
        MyBase.New("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, HINBAN, COLONO, SIZENO, MAKER, SIIRE, TANTO, CLASS, REPOT) " &
                "SELECT 1, 1, 4900000001000 + g, 'テスト' || g, 'TS-' || g, 0, 0, 10, 100, 1, 1, 1 FROM generate_series(1, 26) g;" &
                "INSERT INTO URTZM (KAISYA, TENPO, JAN, S_DATE, KUBN, KOSU, DKEI, URKEI, UKEI, NEBK, MAKER, SIIRE, KISETU, BUMON, HINBAN) " &
                "SELECT 1, 1, 4900000001000 + g, 20261110, 1, 1, 100, 200, 200, 0, 10, 100, 1, 1, 'TS-' || g FROM generate_series(1, 26) g")
    End Sub

    <Fact>
    Public Sub PreviewShowsThePagesAfterASearch()
        Dim answerer As New DialogAnswerer
        answerer.Run(Sub() frm.CntFP.cntFkey_Down_Chk(5))
        ' F5 before any search shows only this message and no preview.
        Assert.Equal({"印刷するデータを検索してから行います。"}, answerer.Messages)
        Search(frm)
        Assert.Equal(30, gdtbMain.Rows.Count)
        Dim pages = 0
        Call New DialogAnswerer(Sub(dialog)
                                    ' The preview window holds an ActiveReports Viewer. Its
                                    ' PageCount is read before the window is closed.
                                    pages = Find(Of GrapeCity.ActiveReports.Viewer.Win.Viewer)(dialog).PageCount
                                    dialog.Close()
                                End Sub).Run(Sub() frm.CntFP.cntFkey_Down_Chk(5))
        Assert.Equal(3, pages)
    End Sub

    <Fact>
    Public Sub PdfIsWrittenToTheChosenFile()
        Search(frm)
        Dim pdf = Path.Combine(Path.GetTempPath(), "h2541mt-report.pdf")
        File.Delete(pdf)
        Call New DialogAnswerer(Sub(dialog)
                                    ' Windows of type mFrmRptPrint are left alone. Any other modal
                                    ' window, the save dialog, gets the PDF path.
                                    If TypeOf dialog IsNot mFrmRptPrint Then AnswerSaveDialog(dialog, pdf)
                                End Sub).Run(Sub() frm.CntFP.cntFkey_Down_Chk(7))
        Dim content = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF-", content)
        ' Each page of the file is one /Type /Page object in its text, so 3 are expected.
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(content, "/Type\s*/Page\b").Count)
        Assert.Contains("%%EOF", content)
    End Sub

    <Fact>
    Public Sub PrintReachesThePrinterQueue()
        Dim outDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The output is taken as printed once a new file appears in the PDF folder under the user
        ' profile. Files there before F6 are counted first.
        Dim before = If(Directory.Exists(outDir), Directory.GetFiles(outDir).Length, 0)
        Search(frm)
        ' The empty answer leaves any modal window other than a message box open.
        Call New DialogAnswerer(Sub(dialog) Return).Run(Sub() frm.CntFP.cntFkey_Down_Chk(6))
        Assert.True(WaitFor(Function() Directory.Exists(outDir) AndAlso Directory.GetFiles(outDir).Length > before))
    End Sub

End Class

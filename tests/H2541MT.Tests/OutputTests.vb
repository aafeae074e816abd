''' <summary>F8 CSV, the settings dialog, what F1 writes back; F5/F6/F7 reports.</summary>
Public Class OutputTests
    Inherits ProgramTest

    ''' <summary>
    ''' The constructor deletes and recreates this folder, so Directory.GetFiles sees only files the
    ''' current test wrote.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "h2541mt-out")

    Public Sub New()
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        ' A result of two rows in both output units: supplier 200's items (SH-200, TW-900).
        Call New DialogAnswerer(Sub(dialog)
                                    ' Entries read as code, two spaces and name. Ticking 200 and
                                    ' pressing 確定 limits the searches that follow to that
                                    ' supplier.
                                    Dim list = Find(Of CheckedListBox)(dialog)
                                    list.SetItemChecked(list.Items.IndexOf("200  仕入先Ｙ"), True)
                                    Press(dialog, "確定")
                                End Sub).Run(Sub() frm.btn選択_仕入先.PerformClick())
    End Sub

    ''' <summary>F8, the save dialog answered with the path (Nothing cancels); the lines written, or Nothing.</summary>
    Private Function PressF8(filePath As String) As String()
        ' The answerer fills in the save dialog or cancels it while F8 runs. The file is read back
        ' as Shift_JIS.
        Call New DialogAnswerer(Sub(dialog) AnswerSaveDialog(dialog, filePath)).Run(Sub() frm.CntFP.cntFkey_Down_Chk(8))
        Return If(filePath IsNot Nothing AndAlso File.Exists(filePath), File.ReadAllLines(filePath, Text.Encoding.GetEncoding("Shift_JIS")), Nothing)
    End Function

    <Fact>
    Public Sub CsvOfBothOutputUnits()
        Search(frm)
        Dim lines = PressF8(Path.Combine(folder, "items.csv"))
        ' The file has two title lines and three heading lines, then three lines per row: part
        ' number, JAN and name, matching the three heading lines.
        Assert.Equal({"商品分析管理表(H2541MT)", "",
                      "品番,売上数,仕入数,移動数,,在庫数,売上構成,期間仕入,,粗利益,利益貢献度",
                      "商品コード,売上原価,仕入金額,移動金額,売上値引,在庫原価,仕入構成,期間原価,値入率,利益率,在庫回転率",
                      "商品名 カラー サイズ,売上売価,仕入売価,移動売価,売変差額,在庫売価,期首原価,期間売上,札入率,在庫回転日数,交差比率",
                      "SH-200,5,10,0,,5,30.738%,8000,,3500,2870.9",
                      "4900000000035,4000,8000,0,0,4000,30.769%,4000,46.7%,46.7%,2.0",
                      "シャツ  Ｍ,7500,15000,0,0,7500,1600,7500,46.7%,30,93.4",
                      "TW-900,3,0,0,,-3,3.689%,0,,300,-356.4",
                      "4900000000042,600,0,0,0,-600,0.000%,600,,33.3%,-2.9",
                      "タオル  ,900,0,0,0,-900,0,900,,-30,-96.6"}, lines)
        ' Every line ends with CR LF, as on Windows.
        Assert.DoesNotMatch("[^\r]\n", Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(folder, "items.csv"))))

        frm.rbn_品番別.Checked = True
        frm.rbn_数量.Checked = True
        Search(frm)
        lines = PressF8(Path.Combine(folder, "parts.csv"))
        ' Part-number rows: 2 title lines + 3 heading lines + 3 lines × 2 rows = 11.
        Assert.Equal(2 + 3 + 2 * 3, lines.Length)
        ' On the quantity basis the 期首 column is headed 期首数量. The second line of a row shows 0,
        ' since part-number rows hold JAN 0.
        Assert.StartsWith("商品名 カラー サイズ,売上売価,仕入売価,移動売価,売変差額,在庫売価,期首数量,", lines(4))
        ' Only the text up to the last comma is compared; the last field is left out.
        Assert.Equal({"SH-200,5,10,0,,5,30.738%,8000,,3500,", "0,4000,8000,0,0,4000,30.769%,4000,46.7%,46.7%,", "シャツ,7500,15000,0,0,7500,2,7500,46.7%,30,"},
                     lines.Skip(5).Take(3).Select(Function(l) l.Substring(0, l.LastIndexOf(","c) + 1)))
    End Sub

    <Fact>
    Public Sub CsvCancelWritesNothingAndTheFolderIsKeptForTheNextStart()
        Search(frm)
        ' Cancelling writes no file, so the folder stays empty.
        Assert.Null(PressF8(Nothing))
        Assert.Empty(Directory.GetFiles(folder))

        ' Saving into the folder makes it the remembered one. F1 then writes it to the settings,
        ' which the next start reads.
        PressF8(Path.Combine(folder, "kept.csv"))
        frm.CntFP.cntFkey_Down_Chk(1)           ' F1 終了 writes the settings back
        frm = StartProgram()
        Assert.Equal(folder, gstrIniCSV_WRITE_PATHLast)
        Search(frm)
        PressF8(Nothing)
        ' After a cancelled F8, the path the program holds is still that folder.
        Assert.Equal(folder, gobjCommDB.mstrCSV_Write_Path)
    End Sub

    <Fact>
    Public Sub SettingsDialogSavesThePrinter()
        ' The printer is chosen from those installed here, by its name.
        Dim printers = Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String).ToArray()
        Call New DialogAnswerer(Sub(dialog)
                                    Find(Of ComboBox)(dialog).SelectedItem = printers.Last()
                                    Press(dialog, "保存")
                                End Sub).Run(Sub() ShiftKey(frm, 17))
        Restart()
        ' After the restart, the saved printer shows in both the label and the global, so 保存
        ' stored it where the start reads it.
        Assert.Equal(printers.Last(), frm.lblPrinter.Text)
        Assert.Equal(printers.Last(), gstrPrinterNm)
    End Sub

End Class

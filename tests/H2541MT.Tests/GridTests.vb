''' <summary>Grid actions after F12: sort by heading, product picture, product detail, F9 price change.</summary>
Public Class GridTests
    Inherits ProgramTest


    ''' <summary>
    ''' Raises mouse-down and then a click, or a double click when clicks is 2, through the grid's
    ''' protected On... methods at control coordinates. The grid's own hit testing then picks the
    ''' cell. A double click sends one mouse-down carrying Clicks 2 and no single click before it.
    ''' </summary>
    Private Sub ClickGrid(x As Integer, y As Integer, Optional clicks As Integer = 1)
        Dim args As New MouseEventArgs(MouseButtons.Left, clicks, x, y, 0)
        Raise(frm.mrsMEISAI, "OnMouseDown", args)
        Raise(frm.mrsMEISAI, If(clicks = 2, "OnMouseDoubleClick", "OnMouseClick"), args)
    End Sub

    ''' <summary>
    ''' Reads the JAN of each row in the result table's current order, so a sort is checked on the
    ''' table itself and not only on the grid.
    ''' </summary>
    Private Function Jans() As Long()
        Return gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("JAN"))).ToArray()
    End Function

    <Fact>
    Public Sub HeadingClicksSortDownThenUp()
        Search(frm)
        ClickGrid(250, 10)          ' the 売上数 heading (header cell 1)
        ' The first click puts the largest sales quantity first, and the clicked heading is
        ' coloured Peru.
        Assert.Equal({4900000000011L, 4900000000035L, 4900000000028L, 4900000000042L}, Jans())
        Assert.Equal(Color.Peru, frm.mrsMEISAI.ColumnHeaders(0).Cells(1).Style.BackColor)
        ClickGrid(250, 10)
        Assert.Equal({4900000000042L, 4900000000028L, 4900000000035L, 4900000000011L}, Jans())
        ' The second click reverses the order and keeps all four rows.
        Assert.Equal(4, frm.mrsMEISAI.RowCount)
        ClickGrid(560, 10)          ' the maker heading has no sort column: nothing changes
        Assert.Equal(4900000000042L, Jans()(0))
    End Sub

    <Fact>
    Public Sub PictureOfTheCurrentRowOpensLarge()
        Dim folder = Path.Combine(Path.GetTempPath(), "h2541mt-images") & "/"
        Directory.CreateDirectory(folder & "10")
        Using bmp As New Bitmap(40, 30)
            bmp.Save(folder & "10/BL-100.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        ' An SNAME row (1, 999, 329) carries the picture folder in NM2. The option is read at
        ' start, so the program is restarted.
        ExecSql("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, NM2, VALUE1, VALUE2) VALUES (1, 999, 329, '', '" & folder & "', 0, 0)")
        Restart()
        Search(frm)
        ' The file was saved with "/" after the maker, while the location the program sets has "\"
        ' after it.
        Assert.Equal(folder & "10\BL-100.jpg", frm.PictureBox1.ImageLocation)
        ' The picture loads in the background, so WaitFor pumps messages until the 40-pixel-wide
        ' bitmap saved above appears.
        Assert.True(WaitFor(Function() frm.PictureBox1.Image IsNot Nothing AndAlso frm.PictureBox1.Image.Width = 40))
        Dim shown As Size
        ' Clicking the picture opens an ImageViewer modally. The answer records its image size and
        ' closes it, so Run can return.
        Call New DialogAnswerer(Sub(dialog)
                                    shown = CType(dialog, ImageViewer).Image.Size
                                    dialog.Close()
                                End Sub).Run(Sub() Raise(frm.PictureBox1, "OnClick", EventArgs.Empty))
        Assert.Equal(New Size(40, 30), shown)
        ' Rows are 60 pixels high below a 57-pixel heading, so y = 57 + 60*2 + 10 = 187 lands 10
        ' pixels into the third row. Selecting a row moves the picture to that row's maker and
        ' part number.
        ClickGrid(100, 57 + 60 * 2 + 10)        ' the third row: SH-200 of maker 20
        Assert.Equal(folder & "20\SH-200.jpg", frm.PictureBox1.ImageLocation)
    End Sub

    <Fact>
    Public Sub DetailAndPriceChangeForTheRow()
        Search(frm)
        Dim detail As H8410MT.frmH8410MT = Nothing
        Call New DialogAnswerer(Sub(dialog)
                                    detail = CType(dialog, H8410MT.frmH8410MT)
                                    dialog.Close()
                                End Sub).Run(Sub() ClickGrid(100, 57 + 10, 2))
        Assert.Equal({"10", "BL-100"}, {CStr(detail.mintMAKER), detail.mstrHINBAN})

        ' Process ids are recorded before F9, so the price-change program can be found as the one
        ' new process whose command line names H8221MT.exe.
        Dim before = Process.GetProcesses().Select(Function(p) p.Id).ToList()
        frm.CntFP.cntFkey_Down_Chk(9)
        ' The main window stays disabled while the started program runs, and is enabled again once
        ' it has ended (the Kill below).
        Assert.False(frm.Enabled)
        Dim started = Process.GetProcesses().Where(Function(p) Not before.Contains(p.Id) AndAlso
            File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("H8221MT.exe")).Single()
        Assert.Contains("-maker" & vbNullChar & "10" & vbNullChar & "-hinban" & vbNullChar & "BL-100", File.ReadAllText("/proc/" & started.Id & "/cmdline"))
        started.Kill()
        Assert.True(WaitFor(Function() frm.Enabled))
    End Sub

End Class

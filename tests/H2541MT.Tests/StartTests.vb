''' <summary>
''' Checks what the program shows right after a start and which screen definition it reads.
''' ProgramTest starts it on reset data. The second test edits the shipped settings and the
''' definition XML in both the start folder and a temporary system folder, then restarts so they are
''' read again. A different printer name in each copy shows which file was read.
''' </summary>
Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsHeaderAndDefaults()
        Assert.Equal("商品分析管理表", frm.CntHP.mcntHP_NAME(0))
        Assert.Equal("H2541MT", frm.CntHP.mcntHP_NAME(1))
        Assert.Equal("山田太郎", frm.CntHP.mcntHP_NAME(9))
        ' The period defaults to the first of the current month through today.
        Assert.Equal(Format(Today, "yyyy/MM") & "/01", frm.txt売上期間_F.Text)
        Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txt売上期間_T.Text)
        Assert.Equal("指定なし", frm.lblTantoNM.Text)
        Assert.Equal("0件", frm.lbl選択件数_店舗.Text)
    End Sub

    <Fact>
    Public Sub SystemType1ReadsTheSystemFolderDefinitionFirst()
        ' The start folder's definition names printer START, the system folder's printer SYSTEM.
        Dim sjis = Text.Encoding.GetEncoding("Shift_JIS")
        Dim sysDir = Path.Combine(Path.GetTempPath(), "h2541mt-system")
        Dim definition = Path.Combine(StartDir, "INI", "H2541MT_商品分析管理表.xml")
        Dim sysDefinition = Path.Combine(sysDir, "INI", "H2541MT_商品分析管理表.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(sysDefinition))
        Dim xml = File.ReadAllText(definition, sjis)
        ' The definition is read and written as Shift_JIS, and the empty printer element is filled
        ' in each copy.
        File.WriteAllText(definition, xml.Replace("<Xmlプリンター />", "<Xmlプリンター>START</Xmlプリンター>"), sjis)
        File.WriteAllText(sysDefinition, xml.Replace("<Xmlプリンター />", "<Xmlプリンター>SYSTEM</Xmlプリンター>"), sjis)
        Dim settings = Path.Combine(StartDir, "INI", "初期設定.xml")
        ' SYS_TYPE 1, with SYSTEM_DIR pointing at the temporary folder, makes the start look in
        ' the system folder first.
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<XmlSYS_TYPE>0</XmlSYS_TYPE>", "<XmlSYS_TYPE>1</XmlSYS_TYPE>").
                                    Replace("<XmlSYSTEM_DIR />", "<XmlSYSTEM_DIR>" & sysDir & "</XmlSYSTEM_DIR>"))
        Restart()
        Assert.Equal("SYSTEM", gstrPrinterNm)
        ' Under system type 1 the printer label is hidden.
        Assert.False(frm.lblPrinter.Visible)
        ' Shift+F5 設定 does nothing: the fifth key of the second row is off.
        frm.CntFP.cntsubFP_Disp(2)
        Dim opened = False
        Call New DialogAnswerer(Sub(dialog)
                                    opened = True
                                    dialog.Close()
                                End Sub).Run(Sub() Raise(frm.CntFP.Controls.OfType(Of Button)()(4), "OnClick", EventArgs.Empty))
        Assert.False(opened)
        ' Without a file in the system folder, the start folder's definition is read.
        File.Delete(sysDefinition)
        Restart()
        ' With only the start folder's file left, its printer START is read.
        Assert.Equal("START", gstrPrinterNm)
    End Sub

End Class

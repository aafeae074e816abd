Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsHeaderAndDefaults()
        Assert.Equal("商品分析管理表", frm.CntHP.mcntHP_NAME(0))
        Assert.Equal("H2541MT", frm.CntHP.mcntHP_NAME(1))
        Assert.Equal("山田太郎", frm.CntHP.mcntHP_NAME(9))
        Assert.Equal(Format(Today, "yyyy/MM") & "/01", frm.txt売上期間_F.Text)
        Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txt売上期間_T.Text)
        Assert.Equal("指定なし", frm.lblTantoNM.Text)
        Assert.Equal("0件", frm.lbl選択件数_店舗.Text)
    End Sub

End Class

''' <summary>F12: the analysis table of the sample data for 2026/11, by the given SQL and formulas.</summary>
Public Class SearchTests
    Inherits ProgramTest

    ''' <summary>The row's values of the columns as decimals (the database gives them with two decimals).</summary>
    Private Shared Function Nums(r As DataRow, ParamArray columns() As String) As Decimal()
        ' Decimal equality ignores trailing zeros, so 40D matches the database's 40.00.
        Return columns.Select(Function(c) CDec(r(c))).ToArray()
    End Function

    Private Shared Function Row(key As String, value As Object) As DataRow
        ' Builds a DataTable.Select filter with the value quoted, e.g. JAN = '4900000000011'.
        ' Single fails unless exactly one row matches.
        Return gdtbMain.Select(key & " = '" & value.ToString & "'").Single()
    End Function

    <Fact>
    Public Sub ItemRowAtCost()
        Search(frm)
        Assert.Equal(4, gdtbMain.Rows.Count)
        Assert.Equal(4, frm.mrsMEISAI.RowCount)
        Dim r = Row("JAN", 4900000000011L)
        Assert.Equal("BL-100", r("HINBAN"))
        Assert.Equal("ブラウス レッド Ｓ", r("JAN_NM"))
        Assert.Equal(10, r("MAKER"))
        Assert.Equal({10D, 6000D, 10000D, 500D}, Nums(r, "URIAGE_KOSU", "URIAGE_DKEI", "URIAGE_UKEI", "URIAGE_NEBIKI"))
        Assert.Equal({20D, 12000D, 20000D, 3D, 1800D, 3000D}, Nums(r, "SIIRE_KOSU", "SIIRE_DKEI", "SIIRE_UKEI", "IDO_KOSU", "IDO_DKEI", "IDO_UKEI"))
        ' Margin checks for this row: ARARIEKI 4000 = URIAGE_UKEI 10000 − URIAGE_DKEI 6000,
        ' RITSU_RIEKI 40 = 4000/10000, and RITSU_HUDAIRE 40 = 1 − 12000/20000 from the purchase
        ' cost and retail.
        Assert.Equal(-1000D, CDec(r("BAIHEN_SAGAKU")))
        Assert.Equal({16D, 9600D, 15000D, 4800D}, Nums(r, "ZAIKO_KOSU", "ZAIKO_DKEI", "ZAIKO_UKEI", "KISYU_ZAIKO"))
        Assert.Equal({12000D, 7200D, 12000D, 4000D}, Nums(r, "KIKAN_SIIRE", "KIKAN_GENKA", "KIKAN_BAIKA", "ARARIEKI"))
        ' Shares of the result totals: sales 12000/24400 = 49.18% of all KIKAN_BAIKA, and
        ' purchases 12000/26000 = 46.154% of all SIIRE_DKEI.
        Assert.Equal({49.18D, 46.154D}, Nums(r, "KOSEI_URIAGE", "KOSEI_SIIRE"))
        Assert.Equal({40D, 38.8D, 40D}, Nums(r, "RITSU_RIEKI", "RITSU_NEIRE", "RITSU_HUDAIRE"))
        ' Cost basis: turnover 7200*365 / ((4800+9600)/2*255) = 1.43, shown as 1.4, and stock days
        ' 9600*30/6000 = 48. KOUSA_HIRITSU is 40 × 1.4 = 56, and RIEKI_KOKENDO is 49.18 × 56 =
        ' 2754.1.
        Assert.Equal({1.4D, 48D, 56D, 2754.1D}, Nums(r, "ZAIKO_KAITENRITSU", "ZAIKO_NISSU", "KOUSA_HIRITSU", "RIEKI_KOKENDO"))
        ' Heading cell 28 follows the basis: 期首原価 at cost, 期首売価 at retail.
        Assert.Equal("期首原価", frm.mrsMEISAI.ColumnHeaders(0).Cells(28).Value)
    End Sub

    <Fact>
    Public Sub PartNumberRowAtRetail()
        frm.rbn_品番別.Checked = True
        frm.rbn_売価.Checked = True
        Search(frm)
        Assert.Equal(3, gdtbMain.Rows.Count)
        Dim r = Row("HINBAN", "BL-100")
        ' Part-number rows carry JAN 0 and a name without colour and size.
        Assert.Equal(New Object() {0L, "ブラウス", 10}, {r("JAN"), r("JAN_NM"), r("MAKER")})
        Assert.Equal({14D, 8400D, 14000D, 500D, -1000D}, Nums(r, "URIAGE_KOSU", "URIAGE_DKEI", "URIAGE_UKEI", "URIAGE_NEBIKI", "BAIHEN_SAGAKU"))
        Assert.Equal({22D, 13200D, 21000D, 8000D}, Nums(r, "ZAIKO_KOSU", "ZAIKO_DKEI", "ZAIKO_UKEI", "KISYU_ZAIKO"))
        Assert.Equal({65.574D, 69.231D, 40D, 39.2D}, Nums(r, "KOSEI_URIAGE", "KOSEI_SIIRE", "RITSU_RIEKI", "RITSU_NEIRE"))
        ' Retail basis: turnover 16000*365 / ((8000+21000)/2*255) = 1.579..., stock days 21000*30/14000.
        Assert.Equal({1.6D, 45D, 64D, 4196.7D}, Nums(r, "ZAIKO_KAITENRITSU", "ZAIKO_NISSU", "KOUSA_HIRITSU", "RIEKI_KOKENDO"))
        Assert.Equal("期首売価", frm.mrsMEISAI.ColumnHeaders(0).Cells(28).Value)
    End Sub

    <Fact>
    Public Sub QuantityBasisAndNameOptions()
        ' One item master for all stores (999/40), colour and size names from the item (49/50),
        ' departments with ZKUBN 2 left out (97), the supplier in the maker column (330).
        ExecSql("UPDATE SYOHN SET TENPO = 0 WHERE TENPO = 1; DELETE FROM SYOHN WHERE TENPO = 2;" &
                "INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, NM2, VALUE1, VALUE2) VALUES " &
                "(1, 999, 40, '', '', 1, 0), (1, 999, 49, '', '', 1, 0), (1, 999, 50, '', '', 1, 0), (1, 999, 97, '', '', 1, 0), (1, 999, 330, '', '', 1, 0)")
        Restart()
        frm.rbn_数量.Checked = True
        Search(frm)
        Assert.Equal(3, gdtbMain.Rows.Count)                     ' the towel's department (ZKUBN 2) is left out
        Dim r = Row("JAN", 4900000000011L)
        ' With the name options set, the colour and size names come out as RED S instead of レッド Ｓ.
        Assert.Equal("ブラウス RED S", r("JAN_NM"))
        Assert.Equal(100, r("MAKER"))
        ' Quantity basis: turnover 12*365 / ((8+16)/2*255), stock days 16*30/10; sales share of 23500.
        Assert.Equal({8D, 1.4D, 48D, 51.064D}, Nums(r, "KISYU_ZAIKO", "ZAIKO_KAITENRITSU", "ZAIKO_NISSU", "KOSEI_URIAGE"))
        ' The heading cell is looked up by its name, not its index.
        Assert.Equal("仕入先", frm.mrsMEISAI.ColumnHeaders(0).Cells("ColumnHeaderCellMaker").Value)
    End Sub

    <Fact>
    Public Sub PeriodFromAfterToIsRefused()
        Dim answerer = Search(frm, "2026/11/30", "2026/11/01")
        Assert.Equal({"売上期間の範囲指定に誤りがあります。"}, answerer.Messages)
        ' After the refusal the grid has no rows.
        Assert.Equal(0, frm.mrsMEISAI.RowCount)
    End Sub

    <Fact>
    Public Sub NothingMatchesSaysSo()
        Dim answerer = Search(frm, "2025/01/01", "2025/01/31")
        Assert.Equal({"対象データが存在しません。"}, answerer.Messages)
        Assert.Equal(0, gdtbMain.Rows.Count)
    End Sub

    <Fact>
    Public Sub FailedQueryIsLoggedAndLeavesTheGridEmpty()
        ' Renaming a table the search reads makes its query fail.
        ExecSql("ALTER TABLE IDOTZ RENAME TO IDOTZ_GONE")
        Dim answerer = Search(frm)
        ' The failure shows no message. It leaves an entry in the log file named by today's date
        ' under the start folder's LOG.
        Assert.Empty(answerer.Messages)
        Assert.Equal(0, frm.mrsMEISAI.RowCount)
        Dim log = IO.File.ReadAllText(IO.Path.Combine(StartDir, "LOG", Format(Now, "yyyyMMdd") & ".log"))
        Assert.Contains("H2541MT,データ検索SQL 異常終了", log)
    End Sub

End Class

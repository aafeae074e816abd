''' <summary>
''' The 選択 buttons: a choice made in the dialog ends in gudt検索条件 and the count label and narrows
''' the F12 search of the sample data for 2026/11 (four items: blouse S and M, shirt, towel).
''' </summary>
Public Class FilterTests
    Inherits ProgramTest

    Private Const BlouseS As Long = 4900000000011L, BlouseM As Long = 4900000000028L
    Private Const Shirt As Long = 4900000000035L, Towel As Long = 4900000000042L


    ''' <summary>Clicks the main form's 選択 button; the dialog that opens is handed to answer.</summary>
    Private Shared Function Choose(btn As Button, answer As Action(Of Form)) As DialogAnswerer
        Dim answerer As New DialogAnswerer(answer)
        answerer.Run(Sub() btn.PerformClick())
        Return answerer
    End Function

    Private Shared Function List(dlg As Form) As CheckedListBox
        Return dlg.Controls.OfType(Of CheckedListBox)().Single()
    End Function

    ''' <summary>The lines of the dialog's list ("code  name"), all or only the ticked ones.</summary>
    Private Shared Function Lines(dlg As Form, Optional tickedOnly As Boolean = False) As String()
        Dim lst = List(dlg)
        Return If(tickedOnly, lst.CheckedItems.Cast(Of Object), lst.Items.Cast(Of Object)).Select(Function(o) o.ToString).ToArray()
    End Function

    ''' <summary>An answer that ticks the lines of the given names and presses 確定.</summary>
    Private Shared Function Tick(ParamArray names() As String) As Action(Of Form)
        Return Sub(dlg)
                   Dim lst = List(dlg)
                   For i = 0 To lst.Items.Count - 1
                       If names.Any(Function(n) lst.Items(i).ToString.EndsWith("  " & n)) Then lst.SetItemChecked(i, True)
                   Next
                   Press(dlg, "確定")
               End Sub
    End Function

    ''' <summary>F12 for 2026/11; the JAN codes of the rows found, in order.</summary>
    Private Function SearchJans() As Long()
        Search(frm)
        Return gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("JAN"))).OrderBy(Function(j) j).ToArray()
    End Function

    <Fact>
    Public Sub StoreAndMakerNarrowTheSearchJans()
        Choose(frm.btn選択_店舗, Tick("本店"))
        Choose(frm.btn選択_メーカー, Tick("メーカーＢ"))
        Assert.Equal({"1", "本店", "1件"}, {gudt検索条件.strTENPO_CD, gudt検索条件.strTENPO_NM, frm.lbl選択件数_店舗.Text})
        Assert.Equal({"20", "メーカーＢ", "1件"}, {gudt検索条件.strMAKER_CD, gudt検索条件.strMAKER_NM, frm.lbl選択件数_メーカー.Text})
        Assert.Equal({1, 1}, {gudt検索条件.intTenpo_Sel, gudt検索条件.intmaker_Sel})
        ' Store 1 leaves out the items of store 2 only (blouse M, towel); maker 20 the blouses.
        Assert.Equal({Shirt}, SearchJans())
    End Sub

    <Fact>
    Public Sub CancelKeepsTheChoiceAndF3ClearsIt()
        Choose(frm.btn選択_店舗, Tick("本店"))
        Dim seen As String() = Nothing
        Choose(frm.btn選択_店舗, Sub(dlg)
                                    seen = Lines(dlg, True)
                                    List(dlg).SetItemChecked(1, True)
                                    Press(dlg, "戻る")
                                End Sub)
        Assert.Equal({"1  本店"}, seen)                                      ' the shared dialog kept the tick
        Assert.Equal({"1", "1件"}, {gudt検索条件.strTENPO_CD, frm.lbl選択件数_店舗.Text})
        Choose(frm.btn選択_店舗, Sub(dlg)
                                    seen = Lines(dlg, True)
                                    Press(dlg, "戻る")
                                End Sub)
        Assert.Equal({"1  本店"}, seen)                                      ' the cancelled tick was not kept
        Assert.Equal(1, gudt検索条件.intTenpo_Sel)

        Call New DialogAnswerer().Run(Sub() frm.CntFP.cntFkey_Down_Chk(3))
        Assert.Equal({"", "0件"}, {gudt検索条件.strTENPO_CD, frm.lbl選択件数_店舗.Text})
        Assert.Equal(0, gudt検索条件.intTenpo_Sel)
        Choose(frm.btn選択_店舗, Sub(dlg)
                                    seen = Lines(dlg, True)
                                    Press(dlg, "戻る")
                                End Sub)
        Assert.Empty(seen)
        Assert.Equal(4, SearchJans().Length)
    End Sub

    <Fact>
    Public Sub ClassAndPartNumberNarrowTheSearchJans()
        Choose(frm.btn選択_クラス, Tick("ミセス"))
        Assert.Equal({"2", "ミセス", "1件"}, {gudt検索条件.strCLASS_CD, gudt検索条件.strCLASS_NM, frm.lbl選択件数_クラス.Text})
        Assert.Equal({Shirt, Towel}, SearchJans())

        ' With maker 20 chosen, the part-number dialog lists only that maker's part numbers.
        Choose(frm.btn選択_メーカー, Tick("メーカーＢ"))
        Dim listed As String() = Nothing
        Choose(frm.btn選択_品番, Sub(dlg)
                                    listed = Lines(dlg)
                                    Tick("タオル")(dlg)
                                End Sub)
        Assert.Equal({"SH-200  シャツ", "TW-900  タオル"}, listed)
        Assert.Equal({"'TW-900'", "タオル", "1件"}, {gudt検索条件.strHINBAN_CD, gudt検索条件.strHINBAN_NM, frm.lbl選択件数_品番.Text})
        Assert.Equal({Towel}, SearchJans())
    End Sub

    <Fact>
    Public Sub ReportCodesAndRangesNarrowTheSearchJans()
        ' REPOT: blouses 3, shirt 12, towel 20. "3,10-12" is one code and one range.
        Choose(frm.btn選択_レポート, Sub(dlg)
                                        dlg.Controls.OfType(Of TextBox)().Single().Text = "3,10-12"
                                        Press(dlg, "確定")
                                    End Sub)
        Assert.Equal({"3,10-12"}, gudt検索条件.strReportCode)
        Assert.Equal("2件", frm.lbl選択件数_レポート.Text)
        Assert.Equal({BlouseS, BlouseM, Shirt}, SearchJans())

        Dim shown As String = Nothing, stayedOpen As Boolean
        Dim answerer = Choose(frm.btn選択_レポート, Sub(dlg)
                                                       Dim txt = dlg.Controls.OfType(Of TextBox)().Single()
                                                       shown = txt.Text
                                                       txt.Text = "3,12-"
                                                       Press(dlg, "確定")
                                                       stayedOpen = dlg.Visible
                                                       Press(dlg, "戻る")
                                                   End Sub)
        Assert.Equal("3,10-12", shown)
        Assert.True(stayedOpen)
        Assert.Equal({"レポートコードの指定に誤りがあります。" & vbNewLine & "12-"}, answerer.Messages)
        Assert.Equal({"3,10-12"}, gudt検索条件.strReportCode)
        Assert.Equal(2, gudt検索条件.intReport_Sel)
        Assert.Equal("2件", frm.lbl選択件数_レポート.Text)
    End Sub

    <Fact>
    Public Sub CategoryItemGivesTheGroupRangeOfTheDialogs()
        ' Item 5 (分類) switched on with the range 10-20 in the screen definition.
        Dim sjis = Text.Encoding.GetEncoding("Shift_JIS")
        Dim definition = Path.Combine(StartDir, "INI", "H2541MT_商品分析管理表.xml")
        File.WriteAllText(definition, File.ReadAllText(definition, sjis).Replace(
            "分類*:         ,0000,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999",
            "分類*:         ,0001,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000010,0000000000020"), sjis)
        Restart()
        For Each btn In {frm.btn選択_部門, frm.btn選択_仕入先, frm.btn選択_メーカー}
            Choose(btn, Sub(dlg) Press(dlg, "戻る"))
        Next
        Assert.Equal({10, 20, 10, 20, 10, 20}, {gFrm部門選択.mintGroup_S, gFrm部門選択.mintGroup_E,
                                                 gFrm仕入選択.mintGroup_S, gFrm仕入選択.mintGroup_E,
                                                 gFrmメーカー選択.mintGroup_S, gFrmメーカー選択.mintGroup_E})
    End Sub

End Class

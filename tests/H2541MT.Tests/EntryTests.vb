''' <summary>Buyer and sales-period entry: name lookup, staff picker and list, date input, calendar, F3.</summary>
Public Class EntryTests
    Inherits ProgramTest


    Private Function Validate() As DialogAnswerer
        Dim answerer As New DialogAnswerer
        answerer.Run(Sub() frm.ValidateChildren())
        Return answerer
    End Function

    <Fact>
    Public Sub BuyerNameFromCodeListAndPicker()
        For Each c In {({"2", "佐藤花子"}), ({"0", "指定なし"}), ({"99", ""})}
            frm.txtTanto.Text = c(0)
            Validate()
            Assert.Equal(c(1), frm.lblTantoNM.Text)
        Next
        ' A fraction or text is refused with the box's message.
        For Each strText In {"1.5", "ab"}
            frm.txtTanto.Text = strText
            Assert.Equal({"入力の値が正しくありません"}, Validate().Messages)
        Next
        ' A pick in the staff list fills code and name.
        frm.cboTanto.SelectedIndex = 1
        Raise(frm.cboTanto, "OnSelectionChangeCommitted", EventArgs.Empty)
        Assert.Equal({"2", "佐藤花子"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
        ' A click on the label opens the picker of the company's staff; the second one is picked.
        frm.txtTanto.Text = "0"
        Dim listed As String() = Nothing
        Call New DialogAnswerer(Sub(dialog)
                                    Dim list = Find(Of ListView)(dialog)
                                    listed = list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
                                    list.Items(1).Selected = True
                                    Press(dialog, "確定")
                                End Sub).Run(Sub() Raise(frm.lblTantoCD, "OnClick", EventArgs.Empty))
        Assert.Equal({"山田太郎", "佐藤花子"}, listed)
        Assert.Equal({"2", "佐藤花子"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
        ' 戻る leaves code and name.
        Call New DialogAnswerer(Sub(dialog) Press(dialog, "戻る")).Run(Sub() Raise(frm.lblTantoCD, "OnClick", EventArgs.Empty))
        Assert.Equal({"2", "佐藤花子"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
    End Sub

    <Fact>
    Public Sub DateBoxesTakeDatesRefuseOthersAndPickFromCalendar()
        frm.txt売上期間_F.Text = "20261105"
        Assert.Empty(Validate().Messages)
        Assert.Equal("2026/11/05", frm.txt売上期間_F.Text)
        frm.txt売上期間_T.Text = "2026/13/40"
        Assert.Equal({"入力の日付が正しくありません"}, Validate().Messages)
        ' No check while a key that leaves the screen (F1, F3) is pressed.
        NnsTextBox.NnsTextBox.NnsExitCheckSh = False
        Assert.Empty(Validate().Messages)
        NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        ' A click on the period label opens the calendar; the picked day lands in the From box.
        Call New DialogAnswerer(Sub(dialog)
                                    Find(Of MonthCalendar)(dialog).SetDate(#2026/10/20#)
                                    Raise(dialog, "OnKeyDown", New KeyEventArgs(Keys.Return))
                                End Sub).Run(Sub() Raise(frm.lbl売上期間, "OnClick", EventArgs.Empty))
        Assert.Equal("2026/10/20", frm.txt売上期間_F.Text)
    End Sub

    <Fact>
    Public Sub F3PutsTheConditionsBack()
        frm.txtTanto.Text = "2"
        frm.lblTantoNM.Text = "佐藤花子"
        frm.txt売上期間_F.Text = "2026/10/01"
        frm.rbn_品番別.Checked = True
        Search(frm)
        frm.CntFP.cntFkey_Down_Chk(3)
        Assert.Equal({"0", "指定なし", Format(Today, "yyyy/MM") & "/01"}, {frm.txtTanto.Text, frm.lblTantoNM.Text, frm.txt売上期間_F.Text})
        Assert.True(frm.rbn_商品コード別.Checked)
        Assert.Equal(0, frm.mrsMEISAI.RowCount)
    End Sub

End Class

''' <summary>
''' 帳票出力（商品分析管理表）。gdtbMain を CSV と同じ並び・書式で A4 横に割り付け、gintPrintType に
''' 従って 1)プレビュー 2)印刷 3)ＰＤＦ出力 を行う。印刷とＰＤＦは終わると自分で閉じる。
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    ''' <summary>
    ''' These are the values of gintPrintType. Any other value makes the form close as soon as it is
    ''' shown, with no output.
    ''' </summary>
    Public Const C_プレビュー As Integer = 1
    Public Const C_印刷 As Integer = 2
    Public Const C_ＰＤＦ As Integer = 3

    ' 用紙と余白（インチ）
    Private Const C_用紙幅 As Single = 11.69F
    ''' <summary>
    ''' Together with C_用紙幅 this is A4 landscape: 11.69 × 8.27 inches.
    ''' </summary>
    Private Const C_用紙高 As Single = 8.27F
    Private Const C_左余白 As Single = 0.4F
    Private Const C_上余白 As Single = 0.4F
    Private Const C_行高 As Single = 0.155F          '明細・見出しの１行
    ''' <summary>
    ''' 3 × 0.155 + 0.01 = 0.475 inches per product.
    ''' </summary>
    Private Const C_商品高 As Single = 3 * C_行高 + 0.01F  '１商品（３行と罫線）
    Private Const C_見出し上端 As Single = 0.85F
    ''' <summary>
    ''' Details start just under the lower header rule. That rule sits at 0.85 + 3 × 0.155 + 0.03 =
    ''' 1.345.
    ''' </summary>
    Private Const C_明細上端 As Single = 1.36F
    Private Const C_頁行数 As Integer = 13            '１頁の商品数: 1.36 + 13 × 0.475 = 7.54 まで
    ''' <summary>
    ''' The page number starts below the last product's bottom at 7.54. It is 0.2 high, so it ends
    ''' at 7.92, inside the 8.27 page.
    ''' </summary>
    Private Const C_頁番号上端 As Single = 7.72F
    ''' <summary>
    ''' This inset applies on both sides of every cell, so a 0.84 column leaves 0.76 for text.
    ''' </summary>
    Private Const C_文字余白 As Single = 0.04F
    Private Const C_本文サイズ As Single = 8.0F

    ''' <summary>明細の１列: 幅（インチ）と 1～3 行目に出す gdtbMain の列名（"" は空欄）。</summary>
    Private Class 列定義
        ''' <summary>
        ''' The widths in m列 add up to 2.49 + 10 × 0.84 = 10.89. That is the paper width less both
        ''' margins (11.69 − 0.8), so the last column ends at the right margin.
        ''' </summary>
        Public ReadOnly 幅 As Single
        Public ReadOnly 項目 As String()
        Public Sub New(sgl幅 As Single, ParamArray str項目 As String())
            幅 = sgl幅
            項目 = str項目
        End Sub
    End Class

    ' 見出し mstrHeaderNm1～11 と同じ順。並びは fncCSV_Write_Item と同じ。
    Private Shared ReadOnly m列 As 列定義() = {
        New 列定義(2.49F, "HINBAN", "JAN", "JAN_NM"),
        New 列定義(0.84F, "URIAGE_KOSU", "URIAGE_DKEI", "URIAGE_UKEI"),
        New 列定義(0.84F, "SIIRE_KOSU", "SIIRE_DKEI", "SIIRE_UKEI"),
        New 列定義(0.84F, "IDO_KOSU", "IDO_DKEI", "IDO_UKEI"),
        New 列定義(0.84F, "", "URIAGE_NEBIKI", "BAIHEN_SAGAKU"),
        New 列定義(0.84F, "ZAIKO_KOSU", "ZAIKO_DKEI", "ZAIKO_UKEI"),
        New 列定義(0.84F, "KOSEI_URIAGE", "KOSEI_SIIRE", "KISYU_ZAIKO"),
        New 列定義(0.84F, "KIKAN_SIIRE", "KIKAN_GENKA", "KIKAN_BAIKA"),
        New 列定義(0.84F, "", "RITSU_NEIRE", "RITSU_HUDAIRE"),
        New 列定義(0.84F, "ARARIEKI", "RITSU_RIEKI", "ZAIKO_NISSU"),
        New 列定義(0.84F, "RIEKI_KOKENDO", "ZAIKO_KAITENRITSU", "KOUSA_HIRITSU")}

    ' ％を付ける列とその書式（CSV と同じ）
    Private Shared ReadOnly m率書式 As New Dictionary(Of String, String) From {
        {"KOSEI_URIAGE", "0.000"}, {"KOSEI_SIIRE", "0.000"},
        {"RITSU_NEIRE", "0.0"}, {"RITSU_RIEKI", "0.0"}, {"RITSU_HUDAIRE", "0.0"}}

    ''' <summary>
    ''' The viewer is added to the form only in preview mode.
    ''' </summary>
    Private ReadOnly mViewer As New GrapeCity.ActiveReports.Viewer.Win.Viewer With {.Dock = DockStyle.Fill}
    Private ReadOnly mLbl処理中 As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    ''' <summary>
    ''' Holds Nothing when the build failed. Shown then closes the form without output.
    ''' </summary>
    Private mDoc As SectionDocument

    Public Sub New()
        Me.Text = If(gHeaderTitle, "").Trim
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Load builds the whole document before the form appears. Print and PDF output wait for Shown,
    ''' so the busy label is visible meanwhile.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gintPrintType = C_プレビュー Then
            Me.Size = New Size(1200, 880)
            Me.MinimizeBox = False
            Me.Controls.Add(mViewer)
        Else
            ' 印刷・ＰＤＦは処理中の表示だけ
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.ClientSize = New Size(320, 90)
            mLbl処理中.Text = If(gintPrintType = C_印刷, "印刷中です...", "ＰＤＦを書き出しています...")
            Me.Controls.Add(mLbl処理中)
        End If

        Try
            mDoc = fnc帳票作成()
            If gintPrintType = C_プレビュー Then mViewer.LoadDocument(mDoc)
        Catch ex As Exception
            MessageBox.Show("帳票を作成できませんでした。" & vbNewLine & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Clearing mDoc tells Shown to close instead of printing or exporting.
            mDoc = Nothing
        End Try
    End Sub

    Private Sub mFrmRptPrint_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If mDoc Is Nothing Then
            Me.Close()
            Return
        End If
        Select Case gintPrintType
            Case C_プレビュー
                mViewer.Focus()
            Case C_印刷
                ' DoEvents lets the busy label paint before the blocking print starts on the UI
                ' thread.
                Application.DoEvents()
                sub印刷()
                ' The form closes whether or not printing worked. sub印刷 has already shown any
                ' failure.
                Me.Close()
            Case C_ＰＤＦ
                Application.DoEvents()
                subＰＤＦ出力()
                Me.Close()
            Case Else
                Me.Close()
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes only the preview. Print and PDF have no control box and close themselves.
        If e.KeyCode = Keys.Escape AndAlso gintPrintType = C_プレビュー Then Me.Close()
    End Sub

    ''' <summary>gstrPrinterNm（空なら通常使うプリンター）へ印刷する。失敗はメッセージで知らせる。</summary>
    Private Sub sub印刷()
        Dim strPrinter As String = If(gstrPrinterNm, "").Trim
        mDoc.Printer.PrinterName = strPrinter
        Try
            ' No print dialog, no status dialog and no separate thread, so the call returns once
            ' printing is done. A False result is reported as a missing printer.
            If mDoc.Print(False, False, False) = False Then
                Dim strMSG = If(strPrinter = "", "プリンターが見つかりません。", "プリンター「" & strPrinter & "」が見つかりません。")
                MessageBox.Show(strMSG & vbNewLine & "印刷できませんでした。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("印刷できませんでした。" & vbNewLine & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>gobjCommDB.mstrCSV_Write_File_Name へＰＤＦを書き出す。</summary>
    Private Sub subＰＤＦ出力()
        ' The PDF path is taken from the CSV output file name held in gobjCommDB, after trimming.
        Dim strFile As String = If(gobjCommDB.mstrCSV_Write_File_Name, "").Trim
        Try
            Dim pdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
            pdf.Export(mDoc, strFile)
        Catch ex As Exception
            MessageBox.Show("ＰＤＦを書き出せませんでした。" & vbNewLine & strFile & vbNewLine & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>gdtbMain を頁に割り付けた帳票を作る（１頁 C_頁行数 商品）。</summary>
    Private Function fnc帳票作成() As SectionDocument
        Dim doc As New SectionDocument With {.Name = If(gHeaderTitle, "").Trim}
        Dim str見出し As String()() = {fnc見出し(1), fnc見出し(2), fnc見出し(3)}
        ' One timestamp is taken for all pages.
        Dim str日付 As String = Format(Now, "yyyy/MM/dd HH:mm")
        Dim strFont As String = fncフォント名()
        Dim fntタイトル As New Font(strFont, 14, FontStyle.Bold), fnt頁 As New Font(strFont, 9)
        Dim fnt見出し As New Font(strFont, C_本文サイズ, FontStyle.Bold), fnt明細 As New Font(strFont, C_本文サイズ)
        Dim intRows As Integer = gdtbMain.Rows.Count
        ' Max gives one page even with no rows, so an empty table still prints headings and "1 /
        ' 1". For example, 27 rows give Ceiling(27 / 13) = 3 pages, and the last page holds 1
        ' product.
        Dim intPages As Integer = Math.Max(1, CInt(Math.Ceiling(intRows / C_頁行数)))

        For intPage = 1 To intPages
            Dim pg As New Page With {.Width = C_用紙幅, .Height = C_用紙高}
            Dim sgl右端 As Single = C_用紙幅 - C_左余白
            Dim sgl幅 As Single = sgl右端 - C_左余白

            ' 頁ヘッダー: プログラムＩＤ・タイトル・作成日
            pg.Font = fntタイトル
            pg.TextAlignment = TextAlignment.Center
            ' The title is centred across the full width. The program ID on the left and the date
            ' on the right share the same band.
            pg.DrawText(doc.Name, C_左余白, C_上余白, sgl幅, 0.35F)
            pg.Font = fnt頁
            pg.TextAlignment = TextAlignment.Left
            pg.DrawText(gstrPGMID, C_左余白, C_上余白, 2.0F, 0.35F)
            pg.TextAlignment = TextAlignment.Right
            pg.DrawText("作成日 " & str日付, sgl右端 - 3.0F, C_上余白, 3.0F, 0.35F)

            ' 見出し３行（上下に罫線）
            pg.Font = fnt見出し
            pg.PenWidth = 1.0F
            ' This rule sits 0.03 above the first heading line. The rule after the headings sits
            ' 0.03 below the third line.
            pg.DrawLine(C_左余白, C_見出し上端 - 0.03F, sgl右端, C_見出し上端 - 0.03F)
            sub３行描画(pg, C_見出し上端, Function(intLine, intCol) str見出し(intLine - 1)(intCol))
            pg.DrawLine(C_左余白, C_見出し上端 + 3 * C_行高 + 0.03F, sgl右端, C_見出し上端 + 3 * C_行高 + 0.03F)

            ' 明細（１商品３行、商品ごとに細い罫線）
            pg.Font = fnt明細
            pg.PenWidth = 0.5F
            For intNo = 0 To C_頁行数 - 1
                ' For example, page 2 with intNo 0 gives row 13.
                Dim intRow As Integer = (intPage - 1) * C_頁行数 + intNo
                ' On the last page the loop stops when the rows run out.
                If intRow >= intRows Then Exit For
                Dim dtrRow As DataRow = gdtbMain.Rows(intRow)
                Dim sglY As Single = C_明細上端 + intNo * C_商品高
                sub３行描画(pg, sglY, Function(intLine, intCol) fnc値編集(dtrRow, m列(intCol).項目(intLine - 1)))
                ' Page takes ForeColor at the time of each draw call, so gray is set only for this
                ' separator and black is restored before the next product.
                pg.ForeColor = Color.Gray
                ' The separator is drawn 0.005 above the next product's top.
                pg.DrawLine(C_左余白, sglY + C_商品高 - 0.005F, sgl右端, sglY + C_商品高 - 0.005F)
                pg.ForeColor = Color.Black
            Next

            ' 頁番号
            pg.Font = fnt頁
            pg.TextAlignment = TextAlignment.Center
            pg.DrawText(intPage & " / " & intPages, C_左余白, C_頁番号上端, sgl幅, 0.2F)

            doc.Pages.Add(pg)
        Next
        Return doc
    End Function

    ''' <summary>列定義に沿って３行分を描く。１列目は左寄せ、他は右寄せ。</summary>
    Private Sub sub３行描画(pg As Page, sglY As Single, fnc文字 As Func(Of Integer, Integer, String))
        For intLine = 1 To 3
            Dim sglX As Single = C_左余白
            For intCol = 0 To m列.Length - 1
                ' Alignment is set for each cell, because Page keeps whatever alignment was set
                ' last.
                pg.TextAlignment = If(intCol = 0, TextAlignment.Left, TextAlignment.Right)
                ' Line n is drawn at sglY + (n − 1) × 0.155. The text box is the column width less
                ' the inset on both sides.
                pg.DrawText(fnc文字(intLine, intCol), sglX + C_文字余白, sglY + (intLine - 1) * C_行高, m列(intCol).幅 - 2 * C_文字余白, C_行高)
                sglX += m列(intCol).幅
            Next
        Next
    End Sub

    ''' <summary>帳票ヘッダー１行分（1～11、Trim 済み）。３行目の７番目は在庫回転率の基準で決まる。</summary>
    Private Function fnc見出し(intLine As Integer) As String()
        Dim str() As String
        ' gud帳票ヘッダー項目Data is indexed directly by line number 1 to 3.
        With gudt帳票ヘッダー項目Data(intLine)
            str = {.mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5, .mstrHeaderNm6,
                   .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9, .mstrHeaderNm10, .mstrHeaderNm11}
        End With
        For i = 0 To str.Length - 1
            str(i) = If(str(i), "").Trim
        Next
        If intLine = 3 Then
            If gudt検索条件.bln在庫回転率_原価 Then
                str(6) = "期首原価"
            ElseIf gudt検索条件.bln在庫回転率_売価 Then
                str(6) = "期首売価"
            Else
                str(6) = "期首数量"
            End If
        End If
        Return str
    End Function

    ''' <summary>CSV と同じ値・書式。数値は桁区切りを付ける（小数桁は値のまま）。</summary>
    Private Function fnc値編集(dtrRow As DataRow, strCol As String) As String
        ' A blank column name or a database null gives an empty cell.
        If strCol = "" OrElse IsDBNull(dtrRow(strCol)) Then Return ""
        Dim objVal As Object = dtrRow(strCol)
        Dim str書式 As String = Nothing
        ' Rate columns get their fixed format plus "%". For example, 12.3456 with "0.0" gives
        ' "12.3%".
        If m率書式.TryGetValue(strCol, str書式) Then Return Format(objVal, str書式) & "%"
        If TypeOf objVal Is Decimal Then
            Dim decVal As Decimal = CDec(objVal)
            ' Bits 16 to 23 of the fourth Decimal.GetBits element hold the scale. For example,
            ' 1234.50 has scale 2, so "N2" gives "1,234.50", while 1234 gives "1,234".
            Dim int小数桁 As Integer = (Decimal.GetBits(decVal)(3) >> 16) And &HFF
            Return decVal.ToString("N" & int小数桁)
        End If
        ' Values that are not Decimal, such as integers or strings, are printed without digit
        ' grouping.
        Return objVal.ToString
    End Function

    ''' <summary>日本語の出るゴシック体。どれもなければ既定のサンセリフ。</summary>
    Private Shared Function fncフォント名() As String
        ' Installed family names are held in a case-insensitive set.
        Dim strInstalled As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Using fc As New System.Drawing.Text.InstalledFontCollection
            For Each ff In fc.Families
                strInstalled.Add(ff.Name)
            Next
        End Using
        ' The first installed name in this order wins.
        For Each strName In {"ＭＳ ゴシック", "MS Gothic", "IPAGothic", "IPAexGothic", "Noto Sans CJK JP", "Droid Sans Fallback"}
            If strInstalled.Contains(strName) Then Return strName
        Next
        Return FontFamily.GenericSansSerif.Name
    End Function

End Class

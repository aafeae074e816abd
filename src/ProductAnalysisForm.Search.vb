' Copies the screen's search options into the shared gudt検索条件 structure, checks the sales-period
' range and relabels header cell 28 to match the chosen turnover basis. The search step then
' clears gdtbMain, refills it through fnc対象データ取得, resets header colours and sort directions, and
' binds the table to mrsMEISAI.
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Data.SqlTypes
Imports GrapeCity.Win

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

#Region " 変数宣言 "

    ''----- スプレッドカラー -----
    ''タイトル・リスト ヘッダー部背景色

#End Region

#Region " 検索条件 "

    ''' <summary>
    ''' Returns False only when the period start is above the end; the product/item flags are
    ''' already stored by then, but the period fields keep their earlier values.
    ''' </summary>
    Private Function fnc検索条件チェック() As Boolean

        If Me.rbn_品番別.Checked = True Then
            gudt検索条件.bln品番別 = True
            gudt検索条件.bln商品別 = False
        Else
            gudt検索条件.bln品番別 = False
            gudt検索条件.bln商品別 = True
        End If
        ' Both boxes go through fncCheck_CInt; for example 3 and 12 pass, while 12 and 3 warn and
        ' put focus on the start box.
        If fncCheck_CInt(Me.txt売上期間_F.Text) <= fncCheck_CInt(Me.txt売上期間_T.Text) Then
            gudt検索条件.int売上期間_F = fncCheck_CInt(Me.txt売上期間_F.Text)
            gudt検索条件.int売上期間_T = fncCheck_CInt(Me.txt売上期間_T.Text)
        Else
            'メッセージ出力
            MessageBox.Show("売上期間の範囲指定に誤りがあります。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.txt売上期間_F.Focus()
            Return False
        End If
        ' Blank or "0" means no staff filter, stored as 0 with an empty name.
        If Me.txtTanto.Text = "" Or Me.txtTanto.Text = "0" Then
            gudt検索条件.lngTANTO = 0
            gudt検索条件.strTANTO_NM = ""
        Else
            gudt検索条件.lngTANTO = Me.txtTanto.Text
            gudt検索条件.strTANTO_NM = Me.lblTantoNM.Text
        End If
        ' Exactly one of the three flags ends up True; quantity is the fallback when neither cost
        ' nor price is chosen.
        If Me.rbn_原価.Checked = True Then
            gudt検索条件.bln在庫回転率_原価 = True
            gudt検索条件.bln在庫回転率_売価 = False
            gudt検索条件.bln在庫回転率_数量 = False
            With mrsMEISAI.ColumnHeaders(0)
                .Cells(28).Value = "期首原価"
            End With
        ElseIf Me.rbn_売価.Checked = True Then
            gudt検索条件.bln在庫回転率_原価 = False
            gudt検索条件.bln在庫回転率_売価 = True
            gudt検索条件.bln在庫回転率_数量 = False
            With mrsMEISAI.ColumnHeaders(0)
                .Cells(28).Value = "期首売価"
            End With
        Else
            gudt検索条件.bln在庫回転率_原価 = False
            gudt検索条件.bln在庫回転率_売価 = False
            gudt検索条件.bln在庫回転率_数量 = True
            With mrsMEISAI.ColumnHeaders(0)
                .Cells(28).Value = "期首数量"
            End With
        End If

        Return True

    End Function

#End Region

#Region " スプレッド "

    ''' <summary>
    ''' Returns False when the fetch fails or finds no rows, so the grid is not rebound.
    ''' </summary>
    Private Function fncデータ検索() As Boolean

        ' データ検索.
        gdtbMain.Clear()

        '条件に従ってDB検索.
        If Not fnc対象データ取得() Then Return False


        '取得データレコード数チェック.
        If gdtbMain.Rows.Count = 0 Then
            MessageBox.Show("対象データが存在しません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim i As Integer = 0
        ' i follows the cell index, so each header cell's entry in mMEISAI_Order is reset to
        ' "ASC".
        For Each cla As GrapeCity.Win.MultiRow.Cell In mrsMEISAI.ColumnHeaders(0).Cells
            cla.Style.BackColor = mintHeaderBackColor
            'ソート順を初期化する
            mMEISAI_Order.Item(i) = "ASC"

            i = i + 1
        Next

        'データバインド.
        mrsMEISAI.DataSource = gdtbMain

        Return True

    End Function

#End Region

#Region " ソート "

#End Region

End Class

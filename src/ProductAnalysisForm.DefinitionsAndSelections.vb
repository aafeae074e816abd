' Turns split definition records (string arrays whose element 0 is never read) into entries of the
' shared arrays for report headers, checkbox groups, radio groups and screen items, and runs the
' F3 free-choice dialogs for maker, supplier and season. The three F3 handlers read mintFlag,
' mlngInitFrom and mlngInitTo from gudt項目Data, so the item definitions must be loaded by
' sub各項目定義変換処理 before F3 is handled. Each handler seeds a modal selection form from the item
' definition and the current gudt検索条件, shows it, and only when the user confirms writes back
' comma-separated code and name lists, a selected count and the item total. The Dispose override
' releases the designer component container and then the base form.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Interfaces
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Drawing
Imports GrapeCity.ActiveReports.Extensibility.Rendering

Imports GrapeCity.ActiveReports

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, intI As Integer)
        '**********************************************
        '　機能：帳票ヘッダー項目データを配列に変換する
        '　引数：strData - 定義情報
        '      ：intI   - 連番
        '　戻値：
        '**********************************************
        With gudt帳票ヘッダー項目Data(intI)
            ' Elements 1 to 30 are copied as-is into the thirty header name fields, with no
            ' trimming or conversion, so strData needs at least 31 elements or an
            ' IndexOutOfRangeException is raised; a record for a heading index intI overwrites
            ' every name field of that entry.
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub
    ''' <summary>
    ''' After six group box fields (elements 1 to 6), each of the eight checkboxes takes four
    ''' consecutive elements (flag, X, Y, caption), so checkbox n starts at element 7 + 4 × (n − 1);
    ''' for example checkbox 3 uses elements 15 to 18, and the record must hold at least 39
    ''' elements.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, intI As Integer)
        '**********************************************
        '　機能：「チェックボックス項目データを配列に変換する
        '　引数：strData - 定義情報
        '      ：intI   - 連番
        '　戻値：
        '**********************************************
        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            ' CBool of a numeric string is True for any nonzero value, so both "1" and "2" set the
            ' Flag field and "0" clears it; text that is neither numeric nor a Boolean word raises
            ' InvalidCastException.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

            ' The same flag elements are read again as integers: a value of 2 also marks the box
            ' as initially checked, so the elements must hold numeric text here. The _Chk fields
            ' are only ever set to True, never reset, so reloading the same index keeps any
            ' earlier True.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            End If

            If CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            End If

            If CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            End If

            If CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            End If

            If CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            End If

            If CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            End If

            If CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            End If

            If CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If


        End With

    End Sub
    ''' <summary>
    ''' Uses exactly the same element layout as the checkbox conversion: group box fields in
    ''' elements 1 to 6 and four elements per button starting at element 7.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, intI As Integer)
        '**********************************************
        '　機能：ラジオボックス項目データを配列に変換する
        '　引数：strData - 定義情報
        '      ：intI   - 連番
        '　戻値：
        '**********************************************
        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

            ' Unlike the checkbox conversion, this ElseIf chain marks at most one button, the
            ' first whose flag element is 2; if elements 11 and 23 both hold "2", only button 2 is
            ' marked checked.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True

            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True

            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True

            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True

            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True

            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True

            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True

            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If


        End With

    End Sub
    ''' <summary>
    ''' Reads elements 1 to 18 into one item entry, so strData needs at least 19 elements; elements
    ''' 2 to 10 must be integer text or CInt raises an exception.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, intI As Integer)
        '**********************************************
        '　機能：各項目定義データを配列に変換する
        '　引数：strData - 定義情報
        '**********************************************
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' The "to" text flag is read from element 12 only when the item flag is 1; for any
            ' other flag it is forced to 0 and element 12 is ignored, so it need not be numeric.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If

            ' The C_品番 item keeps its initial range as text (only the "to" value trimmed, in
            ' mstrInitFrom and mstrInitTo), while every other item parses elements 13 and 14 with
            ' CLng into the Long fields, where empty text would throw.
            If intI = C_品番 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If

            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With
    End Sub
    Public Sub Subメーカー自由選択()
        '********************************************************************************
        '       　　　　   Ｆ３選択（メーカー選択）
        '   【機能】   Ｆ３が押されたとき、メーカー選択対象が自由入力の場合、自由入力処理を行う。
        '   【戻り値】  なし
        '********************************************************************************
        Dim intCNT As Integer                       '   ﾙｰﾌﾟｶｳﾝﾀ
        Dim strCD As String                         '   出力条件（コード）
        Dim strNM As String                         '   出力条件（名称）
        '編集不可でF3が押されたときは、処理しない
        If gudt項目Data(C_メーカー).mintFlag <> 10 And gudt項目Data(C_メーカー).mintFlag <> 11 Then Exit Sub

        ' The same selection form instance is reused on every F3 press, so each input it reads is
        ' assigned again before ShowDialog.
        With gFrmメーカー選択
            .gobjcommDB = gobjCommDB                                                            '   汎用ＤＢクラス
            .mintメーカー選択 = gudt項目Data(C_メーカー).mintFlag                                        '   メーカー選択( 1:単 2:複 3:全 10:名称選択無 11:範囲選択無 12:全選択無 )
            ' Removes every "*" and ":" from the item name before it is shown as the dialog title;
            ' for example "*メーカー:" becomes "メーカー".
            .mstr名称 = Replace(Replace(gudt項目Data(C_メーカー).mstrName, "*", ""), ":", "")            '   メーカー選択名定義（画面上部）
            .mintmaker_Max = gudt検索条件.intmaker_Max                                          '   メーカー数初期値
            ' The group code range is passed only when the 分類 item has flag 1; if its "to" text
            ' flag is 0 the end equals the start, so From 5 and To 9 give a range of 5 to 5.
            ' Otherwise mintGroup_S and mintGroup_E keep whatever values the form already held.
            If gudt項目Data(C_分類).mintFlag = 1 Then
                .mintGroup_S = CInt(gudt項目Data(C_分類).mlngInitFrom)                               '   選択可能開始コード
                If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
                    .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitFrom)                           '   選択可能開始コード
                Else
                    .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitTo)                             '   選択可能終了コード
                End If

            End If

            ' CInt narrows the Long range values to Integer and raises OverflowException for codes
            ' outside the Integer range.
            .mintmaker_S = CInt(gudt項目Data(C_メーカー).mlngInitFrom)                                   '   選択可能開始コード
            .mintmaker_E = CInt(gudt項目Data(C_メーカー).mlngInitTo)                                     '   選択可能終了コード
            .gobjcommDB.mbln起動終了No_Log = True                                               '   LOG出力
            ' ShowDialog raises InvalidOperationException on a form that is already visible, so
            ' the reused form is hidden before it is shown modally.
            .Visible = False
            .ShowDialog()                                                                         '   メーカー選択画面を表示する
            ' When the user does not confirm, gudt検索条件 is left exactly as it was, including the
            ' previous lists and counts.
            If .mblnOutFlag = True Then                                                         '   メーカー選択画面にて「確定」が押された時
                strCD = ""
                strNM = ""
                gudt検索条件.intmaker_Sel = 0
                ' Selected rows are joined in array order; for example selecting codes 3 and 15
                ' named " A " and "B" gives "3,15" and "A,B" with a selected count of 2. The
                ' "####0" format writes at least one digit without padding, so after the first
                ' selected row strCD is never empty and serves as the test for adding a comma.
                For intCNT = 0 To .mintmaker_Max - 1
                    If .mudtmaker_SET(intCNT).blnSEL = True Then
                        If strCD <> "" Then
                            strCD = strCD & ","
                            strNM = strNM & ","
                        End If
                        strCD = strCD & Format(.mudtmaker_SET(intCNT).intCd, "####0")
                        strNM = strNM & .mudtmaker_SET(intCNT).strNM.Trim
                        gudt検索条件.intmaker_Sel = gudt検索条件.intmaker_Sel + 1
                    End If
                Next

                gudt検索条件.strMAKER_CD = strCD                                                '   検索条件１退避（メーカーCD）
                gudt検索条件.strMAKER_NM = strNM                                                '   検索条件１退避（メーカーNM）
                ' The item total is taken back from the form so that the next F3 press seeds the
                ' dialog with the same count.
                gudt検索条件.intmaker_Max = .mintmaker_Max                                      '   検索条件１退避（メーカー数）
            End If

        End With

    End Sub
    ''' <summary>
    ''' Follows the maker handler step for step with the supplier item, form and search condition
    ''' fields.
    ''' </summary>
    Public Sub Sub仕入先自由選択()
        '********************************************************************************
        '       　　　　   Ｆ３選択（仕入選択）
        '   【機能】   Ｆ３が押されたとき、仕入先選択対象が自由入力の場合、自由入力処理を行う。
        '   【戻り値】  なし
        '********************************************************************************
        Dim intCNT As Integer                       '   ﾙｰﾌﾟｶｳﾝﾀ
        Dim strCD As String                         '   出力条件（コード）
        Dim strNM As String                         '   出力条件（名称）
        '編集不可でF3が押されたときは、処理しない
        If gudt項目Data(C_仕入先).mintFlag <> 10 And gudt項目Data(C_仕入先).mintFlag <> 11 Then Exit Sub

        With gFrm仕入選択
            .gobjcommDB = gobjCommDB                                                            '   汎用ＤＢクラス
            .mint仕入先選択 = gudt項目Data(C_仕入先).mintFlag                                          '   仕入先選択( 1:単 2:複 3:全 10:名称選択無 11:範囲選択無 12:全選択無 )
            .mstr名称 = Replace(Replace(gudt項目Data(C_仕入先).mstrName, "*", ""), ":", "")            '   仕入先選択名定義（画面上部）
            .mintSiire_Max = gudt検索条件.intSiire_Max                                          '   仕入先数初期値
            ' The same 分類 group range rule as the maker selection applies: only when the 分類 flag
            ' is 1, with the end equal to the start when its "to" text flag is 0.
            If gudt項目Data(C_分類).mintFlag = 1 Then
                .mintGroup_S = CInt(gudt項目Data(C_分類).mlngInitFrom)                               '   選択可能開始コード
                If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
                    .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitFrom)                           '   選択可能開始コード
                Else
                    .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitTo)                             '   選択可能終了コード
                End If

            End If

            .mintSiire_S = CInt(gudt項目Data(C_仕入先).mlngInitFrom)                                   '   選択可能開始コード
            .mintSiire_E = CInt(gudt項目Data(C_仕入先).mlngInitTo)                                     '   選択可能終了コード
            .gobjcommDB.mbln起動終了No_Log = True                                               '   LOG出力
            ' This form is shown without being hidden first, so it relies on it not already being
            ' visible when F3 is pressed.
            .ShowDialog()                                                                         '   仕入先選択画面を表示する
            If .mblnOutFlag = True Then                                                         '   仕入先選択画面にて「確定」が押された時
                strCD = ""
                strNM = ""
                gudt検索条件.intSiire_Sel = 0
                ' Builds the supplier code and name lists the same way as for makers,
                ' comma-separated in array order, and counts the selected rows into intSiire_Sel.
                For intCNT = 0 To .mintSiire_Max - 1
                    If .mudtSiire_SET(intCNT).blnSEL = True Then
                        If strCD <> "" Then
                            strCD = strCD & ","
                            strNM = strNM & ","
                        End If
                        strCD = strCD & Format(.mudtSiire_SET(intCNT).intCd, "####0")
                        strNM = strNM & .mudtSiire_SET(intCNT).strNM.Trim
                        gudt検索条件.intSiire_Sel = gudt検索条件.intSiire_Sel + 1
                    End If
                Next

                gudt検索条件.strSIIRE_CD = strCD                              '   検索条件１退避（仕入先CD）
                gudt検索条件.strSIIRE_NM = strNM                              '   検索条件１退避（仕入先NM）
                gudt検索条件.intSiire_Max = .mintSiire_Max                    '   検索条件１退避（仕入先数）
            End If

        End With

    End Sub

    ''' <summary>
    ''' Follows the same steps as the maker and supplier handlers for the season item, but passes no
    ''' 分類 group range to the dialog.
    ''' </summary>
    Public Sub Sub季節自由選択()
        '********************************************************************************
        '       　　　　   Ｆ３選択（季節選択）
        '   【機能】   Ｆ３が押されたとき、季節選択対象が自由入力の場合、自由入力処理を行う。
        '   【戻り値】  なし
        '********************************************************************************
        Dim intCNT As Integer                       '   ﾙｰﾌﾟｶｳﾝﾀ
        Dim strCD As String                         '   出力条件（コード）
        Dim strNM As String                         '   出力条件（名称）
        '編集不可でF3が押されたときは、処理しない
        If gudt項目Data(C_季節).mintFlag <> 10 And gudt項目Data(C_季節).mintFlag <> 11 Then Exit Sub

        With gFrm季節選択
            .gobjcommDB = gobjCommDB                                                            '   汎用ＤＢクラス
            .mint季節選択 = gudt項目Data(C_季節).mintFlag                                           '   季節選択( 1:単 2:複 3:全 10:名称選択無 11:範囲選択無 12:全選択無 )
            .mstr名称 = Replace(Replace(gudt項目Data(C_季節).mstrName, "*", ""), ":", "")           '   季節選択名定義（画面上部）
            .mintKisetu_Max = gudt検索条件.intKisetu_Max                                        '   季節数初期値
            ' The selectable season code range comes straight from the season item's initial
            ' from/to values, narrowed with CInt.
            .mintKisetu_S = CInt(gudt項目Data(C_季節).mlngInitFrom)                                 '   選択可能開始コード
            .mintKisetu_E = CInt(gudt項目Data(C_季節).mlngInitTo)                                   '   選択可能終了コード
            .gobjcommDB.mbln起動終了No_Log = True                                               '   LOG出力
            .ShowDialog()                                                                         '   季節選択画面を表示する
            If .mblnOutFlag = True Then                                                         '   季節選択画面にて「確定」が押された時
                strCD = ""
                strNM = ""
                gudt検索条件.intKisetu_Sel = 0
                ' On confirmation the season codes and names are joined in array order and counted
                ' into intKisetu_Sel, replacing the earlier lists completely.
                For intCNT = 0 To .mintKisetu_Max - 1
                    If .mudtKISETU_SET(intCNT).blnSEL = True Then
                        If strCD <> "" Then
                            strCD = strCD & ","
                            strNM = strNM & ","
                        End If
                        strCD = strCD & Format(.mudtKISETU_SET(intCNT).intCd, "####0")
                        strNM = strNM & .mudtKISETU_SET(intCNT).strNM.Trim
                        gudt検索条件.intKisetu_Sel = gudt検索条件.intKisetu_Sel + 1
                    End If
                Next

                gudt検索条件.strSEASON_CD = strCD                              '   検索条件１退避（季節CD）
                gudt検索条件.strSEASON_NM = strNM                              '   検索条件１退避（季節NM）
                gudt検索条件.intKisetu_Max = .mintKisetu_Max                   '   検索条件１退避（季節数）
            End If
        End With
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer component container is released only on an explicit dispose; the base form
        ' is disposed in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

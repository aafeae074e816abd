' Exports the analysis rows held in gdtbMain to a CSV file and sets up this form's header panel,
' function-key panel and controls. ExportCsv fills the title, folder, file name and filter fields
' on gobjCommDB and calls pfcCSV_Write_Main, then branches on mintCSV_Write_Status. Only status 0
' leads to writing records through pfcCSV_Write_Item, in a fixed chain: fncCSV_Write_Head writes a
' program line and then calls fncCSV_Write_Title for three heading rows, and fncCSV_Write_Item
' runs only after both have succeeded, writing three lines per data row. Status and error texts
' come from FncGET_MSG and are shown through CntFP, which also shows progress through
' mcntFPintPbar. The init routines copy captions, check states and index constants from the gudt
' arrays into labels, radio buttons and Tags, and copy the function-key enable flags into the
' caller's array.
Partial Public Class ProductAnalysisForm
    Inherits Form

    ''' <summary>
    ''' チェックマーク選択処理（ＣＳＶ書出処理）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExportCsv()
        '================================================================================
        'ＣＳＶレイアウト書出し
        'pfcCSV_Write_Main()
        '   返り値   --> mstrCSV_Write_File_Name         :書き出したフルパスファイル名
        '               mintCSV_Write_Status            :'0'=成功　'1'=キャンセル　'2'=失敗  '3'=初期失敗
        '================================================================================

        ''============================
        ''ＣＳＶ書き出し　事前準備
        ''============================
        With gobjCommDB
            '出力処理中メッセージ設定
            If .FncGET_MSG(26, 26) = True Then
                ' The text for message 26 is loaded only when FncGET_MSG returns True; otherwise
                ' CntFP keeps its previous message, and Disp(5) shows that old text instead.
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If

            '出力処理中メッセージを表示
            CntFP.cntsubFP_Disp(5)
            gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

            'Iniから取得したパスを格納
            If gintIniCSV_WRITE_Last = 1 Then
                ' An ini flag of 1 reuses the folder of the last successful export; any other
                ' value, including 0, falls back to the configured default folder.
                gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If

            ' The default file name is the space-stripped title, an underscore, the program ID and
            ' ".csv"; a title "商品 分析" with ID "P01" gives "商品分析_P01.csv".
            gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
            ' The filter uses the "description|pattern" pair format, and the extension to check is
            ' passed separately in upper case.
            gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
            gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        End With
        '============================
        'ＣＳＶレイアウト書き出し
        '============================
        gobjCommDB.pfcCSV_Write_Main()

        '戻り値でその処理を行なう
        '   返り値   --> mstrCSV_Write_File_Name         :書き出したフルパスファイル名
        '               mintCSV_Write_Status            :'0'=成功　'1'=キャンセル　'2'=失敗  '3'=初期失敗

        Select Case gobjCommDB.mintCSV_Write_Status
            ' Status 0 is the only branch that writes file contents: first the program line and
            ' heading rows, then the data rows only if those writes succeeded.
            Case 0
                '個別のプログラムで作成されている処理
                '============================
                'ＣＳＶ出力処理呼び出し
                '============================
                If Me.fncCSV_Write_Head = True Then
                    ' When fncCSV_Write_Head fails, fncCSV_Write_Item never runs; the failing
                    ' function has already shown its own MsgBox, so this branch shows no
                    ' completion message.
                    If Me.fncCSV_Write_Item() = True Then
                        'メッセージ設定（完了通知）
                        With gobjCommDB
                            ' Message 27 reports completion. The chosen folder is saved to
                            ' gstrIniCSV_WRITE_PATHLast only after every row has been written, so
                            ' a failed export leaves the next default folder unchanged.
                            If .FncGET_MSG(27, 27) = True Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With

                        ''メッセージ出力
                        CntFP.cntsubFP_Disp(5)

                        'Iniから取得したパスを格納
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            ' Status 1: the user cancelled, so no file contents are written and message 21 is
            ' shown.
            Case 1
                'キャンセル
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    ''メッセージ出力
                    CntFP.cntsubFP_Disp(5)
                End With
            ' Status 2: the write failed, shown as message 22.
            Case 2
                '書き込み失敗
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    ''メッセージ出力
                    CntFP.cntsubFP_Disp(5)
                End With

            ' Case Else covers status 3 and any other unexpected value, and shows message 20.
            Case Else
                '書き込み失敗（初期処理失敗：catch中）
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    ''メッセージ出力
                    CntFP.cntsubFP_Disp(5)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' ＣＳＶ書き込み処理（ヘッダー書込み）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strData As String = ""

        ' The first record is the space-stripped title followed by the program ID in parentheses,
        ' for example "商品分析(P01)". Unlike the later records, this text ends with its own newline.
        strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        ' This is the only write in the file that passes False as the second argument; the heading
        ' and data writes all pass True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            ' The heading rows are written only after the first line succeeds. If
            ' fncCSV_Write_Title fails, no second message is shown here because that function
            ' reports its own error.
            If Me.fncCSV_Write_Title = True Then
                Return True
            Else
            End If
        Else
            ''メッセージ設定（エラー）
            With gobjCommDB
                ' Errors inside the write functions appear in a MsgBox, while ExportCsv reports
                ' its results on the function panel.
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

        End If

        ' This line is reached both when the first write fails and when fncCSV_Write_Title returns
        ' False.
        Return False
    End Function

    ''' <summary>
    ''' ＣＳＶ書き込み処理（タイトル）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String = ""

        ' Builds the three heading rows C_ヘッダー1 to C_ヘッダー3 into one string. A vbNewLine is placed
        ' before every row except the first, so all three rows go out in a single write with no
        ' trailing newline.
        For Con = C_ヘッダー1 To C_ヘッダー3
            With gudt帳票ヘッダー項目Data(Con)
                If Con <> C_ヘッダー1 Then
                    strData = strData + vbNewLine
                End If

                Select Case Con
                    Case C_ヘッダー1
                        ' Each heading row has 11 comma-separated names, matching the 11 fields on
                        ' each of the three lines that fncCSV_Write_Item writes per data row.
                        strData = strData & .mstrHeaderNm1.Trim
                        strData = strData & "," & .mstrHeaderNm2.Trim
                        strData = strData & "," & .mstrHeaderNm3.Trim
                        strData = strData & "," & .mstrHeaderNm4.Trim
                        strData = strData & "," & .mstrHeaderNm5.Trim
                        strData = strData & "," & .mstrHeaderNm6.Trim
                        strData = strData & "," & .mstrHeaderNm7.Trim
                        strData = strData & "," & .mstrHeaderNm8.Trim
                        strData = strData & "," & .mstrHeaderNm9.Trim
                        strData = strData & "," & .mstrHeaderNm10.Trim
                        strData = strData & "," & .mstrHeaderNm11.Trim
                    Case C_ヘッダー2
                        strData = strData & .mstrHeaderNm1.Trim
                        strData = strData & "," & .mstrHeaderNm2.Trim
                        strData = strData & "," & .mstrHeaderNm3.Trim
                        strData = strData & "," & .mstrHeaderNm4.Trim
                        strData = strData & "," & .mstrHeaderNm5.Trim
                        strData = strData & "," & .mstrHeaderNm6.Trim
                        strData = strData & "," & .mstrHeaderNm7.Trim
                        strData = strData & "," & .mstrHeaderNm8.Trim
                        strData = strData & "," & .mstrHeaderNm9.Trim
                        strData = strData & "," & .mstrHeaderNm10.Trim
                        strData = strData & "," & .mstrHeaderNm11.Trim
                    Case C_ヘッダー3
                        strData = strData & .mstrHeaderNm1.Trim
                        strData = strData & "," & .mstrHeaderNm2.Trim
                        strData = strData & "," & .mstrHeaderNm3.Trim
                        strData = strData & "," & .mstrHeaderNm4.Trim
                        strData = strData & "," & .mstrHeaderNm5.Trim
                        strData = strData & "," & .mstrHeaderNm6.Trim
                        ' The seventh name in row 3 ignores mstrHeaderNm7 and follows the turnover
                        ' basis instead: cost is checked first, then selling price, otherwise
                        ' quantity. If both flags are True, the cost label wins. This column sits
                        ' over KISYU_ZAIKO on the third data line.
                        If gudt検索条件.bln在庫回転率_原価 = True Then
                            strData = strData & ",期首原価"
                        ElseIf gudt検索条件.bln在庫回転率_売価 = True Then
                            strData = strData & ",期首売価"
                        Else
                            strData = strData & ",期首数量"
                        End If
                        strData = strData & "," & .mstrHeaderNm8.Trim
                        strData = strData & "," & .mstrHeaderNm9.Trim
                        strData = strData & "," & .mstrHeaderNm10.Trim
                        strData = strData & "," & .mstrHeaderNm11.Trim

                End Select

            End With
        Next

        ' The heading rows use the same True argument as the data rows. On failure, message 20 is
        ' shown and False goes back to fncCSV_Write_Head.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            ''メッセージ設定（エラー）
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' ＣＳＶ書き込み処理（内容）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Item() As Boolean
        Dim strdata As String
        Dim intREC_Cont As Integer = 0

        With CntFP
            ' The progress total is the row count. With zero rows the loop never runs, the
            ' function returns True, and the file holds only the program line and the heading
            ' rows.
            .mcntFPintPbar(0) = gdtbMain.Rows.Count '全体件数
            .mcntFPintPbar(1) = intREC_Cont         '件数カウント
        End With

        ' The result is preset to True, and the loop exits early only on a failed write. Falling
        ' through End Function therefore reports success.
        fncCSV_Write_Item = True

        ' Each DataRow becomes one record of three CSV lines, starting with HINBAN, JAN and JAN_NM
        ' respectively.
        For Each gdtbMain_ROW As DataRow In gdtbMain.Rows
            intREC_Cont = intREC_Cont + 1

            ' The counter is updated before the row is written, so the progress display already
            ' shows row n while that row is being built.
            CntFP.mcntFPintPbar(1) = intREC_Cont
            CntFP.cntsubFP_Disp(6)

            strdata = ""

            ' Every column follows the same pattern: a DBNull leaves the field empty, but its
            ' separating comma is still added, so each line keeps exactly 11 fields.
            With gdtbMain_ROW
                'ｺｰﾄﾞ
                If IsDBNull(gdtbMain_ROW("HINBAN")) = False Then
                    strdata = strdata & gdtbMain_ROW("HINBAN").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("URIAGE_KOSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("URIAGE_KOSU").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("SIIRE_KOSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("SIIRE_KOSU").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("IDO_KOSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("IDO_KOSU").ToString
                End If
                strdata = strdata & ","

                strdata = strdata + ","

                If IsDBNull(gdtbMain_ROW("ZAIKO_KOSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("ZAIKO_KOSU").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KOSEI_URIAGE")) = False Then
                    ' The value is formatted to three decimals and a literal "%" is appended, so
                    ' 12.3456 is written as "12.346%". The number is not multiplied by 100.
                    strdata = strdata & Format(gdtbMain_ROW("KOSEI_URIAGE"), "0.000") & "%"
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KIKAN_SIIRE")) = False Then
                    strdata = strdata & gdtbMain_ROW("KIKAN_SIIRE").ToString
                End If
                strdata = strdata & ","

                strdata = strdata + ","

                If IsDBNull(gdtbMain_ROW("ARARIEKI")) = False Then
                    strdata = strdata & gdtbMain_ROW("ARARIEKI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("RIEKI_KOKENDO")) = False Then
                    strdata = strdata & gdtbMain_ROW("RIEKI_KOKENDO").ToString
                End If

                ' vbNewLine separates the three lines within a record; the record itself ends
                ' without a newline after its last field.
                strdata = strdata + vbNewLine


                If IsDBNull(gdtbMain_ROW("JAN")) = False Then
                    strdata = strdata & gdtbMain_ROW("JAN").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("URIAGE_DKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("URIAGE_DKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("SIIRE_DKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("SIIRE_DKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("IDO_DKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("IDO_DKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("URIAGE_NEBIKI")) = False Then
                    strdata = strdata & gdtbMain_ROW("URIAGE_NEBIKI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("ZAIKO_DKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("ZAIKO_DKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KOSEI_SIIRE")) = False Then
                    strdata = strdata & Format(gdtbMain_ROW("KOSEI_SIIRE"), "0.000") & "%"
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KIKAN_GENKA")) = False Then
                    strdata = strdata & gdtbMain_ROW("KIKAN_GENKA").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("RITSU_NEIRE")) = False Then
                    ' The rate columns use one decimal plus a literal "%", so 25.26 is written as
                    ' "25.3%".
                    strdata = strdata & Format(gdtbMain_ROW("RITSU_NEIRE"), "0.0") & "%"
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("RITSU_RIEKI")) = False Then
                    strdata = strdata & Format(gdtbMain_ROW("RITSU_RIEKI"), "0.0") & "%"
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("ZAIKO_KAITENRITSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("ZAIKO_KAITENRITSU").ToString
                End If

                strdata = strdata + vbNewLine


                If IsDBNull(gdtbMain_ROW("JAN_NM")) = False Then
                    strdata = strdata & gdtbMain_ROW("JAN_NM").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("URIAGE_UKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("URIAGE_UKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("SIIRE_UKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("SIIRE_UKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("IDO_UKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("IDO_UKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("BAIHEN_SAGAKU")) = False Then
                    strdata = strdata & gdtbMain_ROW("BAIHEN_SAGAKU").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("ZAIKO_UKEI")) = False Then
                    strdata = strdata & gdtbMain_ROW("ZAIKO_UKEI").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KISYU_ZAIKO")) = False Then
                    strdata = strdata & gdtbMain_ROW("KISYU_ZAIKO").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KIKAN_BAIKA")) = False Then
                    strdata = strdata & gdtbMain_ROW("KIKAN_BAIKA").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("RITSU_HUDAIRE")) = False Then
                    strdata = strdata & Format(gdtbMain_ROW("RITSU_HUDAIRE"), "0.0") & "%"
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("ZAIKO_NISSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("ZAIKO_NISSU").ToString
                End If
                strdata = strdata & ","

                If IsDBNull(gdtbMain_ROW("KOUSA_HIRITSU")) = False Then
                    strdata = strdata & gdtbMain_ROW("KOUSA_HIRITSU").ToString
                End If
            End With

            ' A failed write for any row shows message 20 and returns False at once, skipping the
            ' remaining rows. ExportCsv then shows no completion message and does not remember the
            ' folder.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strdata) = True Then
            Else
                ''メッセージ設定（エラー）
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next

    End Function

    ''' <summary>
    ''' " 画面情報"初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInit_HeadPanel()
        ''''==================================================================================
        ''''Headerパネル初期設定
        ''''pfcHeadPanelItemVisible(Value)
        ''''====================================================================================
        ''''Header部初期表示メニュー設定(全部設定)
        ''   < 設定項目 >
        ''       mcntHP_Init()                   :Headerクラスのコントロールを可視とする
        ''       mcntHP_NAME(項番)               :項番に対するメニュー名称
        ''
        ''       mcntHP_NAME(0)                  :下段に表示するタイトル
        ''       mcntHP_NAME(1)                  :左上に表示する（ブランクでも可）
        ''       mcntHP_NAME(2)                  :右上に表示する（ブランクでも可）
        ''
        ''   <
        ''================================================================================
        With CntHP
            ' The header controls are initialized before any name slots are filled in.
            .mcntHP_Init()
            'GUIコントロールセット
            .mcntHP_NAME(0) = gHeaderTitle         '機能名表示
            .mcntHP_NAME(1) = gstrPGMID            'プログラムＩＤ表示
            .mcntHP_NAME(2) = gstrVER          'プログラムバージョン表示
            .mcntHP_NAME(3) = "店舗番号:"
            ' "####0" prints at least one digit with no leading zeros or separators, so 0 gives
            ' "0" and 123 gives "123".
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 9 holds the staff name looked up from the same staff code shown in slot 8.
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)
            ' The printer slot 11 is set only when the screen definition names a printer that is
            ' not blank; otherwise it keeps whatever mcntHP_Init left there. Slot 10 is not set
            ' here.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

        End With

    End Sub

    ''' <summary>
    ''' " Fキー" GUI初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intLpc As Integer

        ''''=======================================================
        ''サンプルキー表示（動的変更）
        ''''--> <<引数説明>>
        ''''    mcntFPintF_FUNC(0) =False               'Print Barを表示とする
        ''''    mcntFPintF_FUNC(11) =True               'Fキー１番目を表示とする
        ''''    .....
        ''''    mcntFPintF_FUNC(20) =True               'Fキー２０番目を表示とする
        ''''    mcntFPstrL_NAME(n) = String             'Fキーn番目部のName設定（String）
        ''''    mcntFPstrL_NAME(12) = "印刷"
        ''''    I = 0 To 19
        ''''       B_NAME(I)                            'Fキーに対するファンクション名を設定
        ''''       COS_COLOR(I)                         'VBCOLORを定義づけた値を代入
        ''''    Next
        ''''=======================================================
        ''   < 設定項目 >
        ''       mcntFPintF_FUNC(n)               :Fキー使用/未使用（使用可/不可）
        ''       mcntFPstrL_Name(n)               :Fキーに表示されるキーボード入力時のキー名称
        ''       mcntFPstrB_Name(n)               :ファンクションキー表示のファンクション名称
        ''       mcntFPcolBColor(n)               :ファンクションキー表示部（背景色）
        ''       mcntFPcolFColor(n)               :ファンクションキー表示部（前景色）:
        ''   <
        ''================================================================================
        With CntFP
            ' 初期値セット
            .mcntFP_Init()                     '初期値セット

            ' Index 0 is the first-row flag. Index 1 serves both as the second-row flag and as the
            ' F1 key's enable flag, so F1 ends up enabled without a separate line.
            .mcntFPintF_FUNC(0) = True         '１段目は使用する
            .mcntFPintF_FUNC(1) = True         '２段目は使用する

            ''１行目

            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            ' All first-row keys from F3 to F12 start disabled here, with only their captions and
            ' colors prepared.
            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            .mcntFPcolBColor(5) = gcolB表示
            .mcntFPcolFColor(5) = gcolF表示

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = gcolB即印字
            .mcntFPcolFColor(6) = gcolF即印字

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = gcolBＰＤＦ
            .mcntFPcolFColor(7) = gcolFＰＤＦ

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "ＣＳＶ"
            .mcntFPcolBColor(8) = gcolBＣＳＶ
            .mcntFPcolFColor(8) = gcolFＣＳＶ

            .mcntFPintF_FUNC(9) = False
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "売価変更"
            .mcntFPcolBColor(9) = Color.LightBlue
            .mcntFPcolFColor(9) = Color.Blue

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.White
            .mcntFPcolFColor(12) = Color.Black

            ' Indices 13, 15 and 17 are the second-row keys, with index = key number + 12; their
            ' labels carry a trailing space, as in "F1 ". These are the only second-row keys
            ' enabled here.
            .mcntFPintF_FUNC(13) = True
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = True
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            ' Copies flags 1 through C_MAX_Fkey into the caller's array, which must reach at least
            ' that index. Index 0 is not copied, and indices not set above keep the values
            ' mcntFP_Init gave them.
            For intLpc = 1 To C_MAX_Fkey
                blnFkeyUse(intLpc) = .mcntFPintF_FUNC(intLpc)
            Next

        End With

    End Sub

    ''' <summary>
    ''' "フォーム"GUI初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInit_Form()

        With Me
            .MaximizeBox = False                           '最大化しない
            .MinimizeBox = False                           '最小化しない
            .ControlBox = False                            '閉じる、最小化、最大化を表示しない
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True                             '' この処理を入れないとキーイベント(F_Key)をキャッチできない
            ' The caption is a single space rather than empty; with ControlBox off, this leaves
            ' the title bar without text.
            .Text = " "

            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None

            'サイズ変更を無効にする
            .SizeGripStyle = SizeGripStyle.Hide                    '表示させない
            .FormBorderStyle = FormBorderStyle.Fixed3D           'サイズ変更不可

        End With

        With Me

            '出力区分
            .lbl出力基準.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm.Trim
            ' The radio texts and initial states come from gudtラジオボックス項目Data(C_ラジオ1); group 2 below
            ' drives the turnover basis that changes the CSV heading.
            .rbn_商品コード別.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1.Trim
            .rbn_品番別.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2.Trim
            ' The check states are assigned in order. If both flags are True and the buttons share
            ' a container, the later assignment wins, because radio buttons in one container clear
            ' each other.
            .rbn_商品コード別.Checked = gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk
            .rbn_品番別.Checked = gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm2_Chk

            '集計区分
            .lbl売上期間.Text = (gudt項目Data(C_年月日).mstrName).Trim      '日付
            .lbl店舗.Text = (gudt項目Data(C_店舗).mstrName).Trim           '店舗ｺｰﾄﾞ
            .lblTantoCD.Text = (gudt項目Data(C_担当者).mstrName).Trim       '担当者コード
            .lblメーカー.Text = (gudt項目Data(C_メーカー).mstrName).Trim      'メーカーコード
            .lbl仕入先.Text = (gudt項目Data(C_仕入先).mstrName).Trim        '仕入先ｺｰﾄﾞ
            .lblクラス.Text = (gudt項目Data(C_クラス).mstrName).Trim       '顧客層
            .lblレポート.Text = (gudt項目Data(C_レポート).mstrName).Trim      '陳列場所
            .lblシーズン.Text = (gudt項目Data(C_季節).mstrName).Trim     '季節ｺｰﾄﾞ
            .lbl部門.Text = (gudt項目Data(C_部門).mstrName).Trim          '部門ｺｰﾄﾞ
            .lbl品番.Text = (gudt項目Data(C_品番).mstrName).Trim        '品番ｺｰﾄﾞ

            '在庫回転率
            .lbl在庫回転率.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm.Trim
            .rbn_原価.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1.Trim
            .rbn_売価.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2.Trim
            .rbn_数量.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm3.Trim
            ' The same last-assignment-wins rule applies to the three turnover-basis buttons; the
            ' chosen basis sets which flag fncCSV_Write_Title checks for its heading.
            .rbn_原価.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk
            .rbn_売価.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk
            .rbn_数量.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk
        End With

        With Me

            '開始
            .txt売上期間_F.Tag = C_年月日

            '終了
            .txt売上期間_T.Tag = C_年月日

            ' Both date boxes share C_年月日 as their Tag, and each selection button carries the
            ' index used for its label above, so one value ties each control to its gudt項目Data
            ' entry.
            .txtTanto.Tag = C_担当者
            .btn選択_店舗.Tag = C_店舗
            .btn選択_メーカー.Tag = C_メーカー
            .btn選択_仕入先.Tag = C_仕入先
            .btn選択_クラス.Tag = C_クラス
            .btn選択_レポート.Tag = C_レポート
            .btn選択_シーズン.Tag = C_季節
            .btn選択_部門.Tag = C_部門
            .btn選択_品番.Tag = C_品番

        End With

        'コンボボックスセット
        Call subMF_Index_Get_Tanto(cboTanto)

        With mrsMEISAI
            ' Both gradient colors are the same light cyan, so alternating rows appear in one flat
            ' color rather than a visible gradient.
            .AlternatingRowsDefaultCellStyle.GradientColors = New System.Drawing.Color() {Color.FromArgb(192, 255, 255), Color.FromArgb(192, 255, 255)}
            .AlternatingRowsDefaultCellStyle.GradientDirection = GrapeCity.Win.MultiRow.GradientDirection.Center
            .AlternatingRowsDefaultCellStyle.GradientStyle = GrapeCity.Win.MultiRow.GradientStyle.Vertical
            '行追加禁止
            .AllowUserToAddRows = False
            '更新禁止(行・列挿入追加も禁止になります)
            .ReadOnly = True
            '左端固定
            .FreezeLeftCellIndex = 0
            '基本設定
            .ViewMode = GrapeCity.Win.MultiRow.ViewMode.ListBox
            '単一選択
            .MultiSelect = False

            ' The first header cell's back color is read into mintHeaderBackColor and then applied
            ' to every cell in the first column-header section, giving all header cells one
            ' uniform color.
            mintHeaderBackColor = .ColumnHeaders(0).Cells(0).Style.BackColor
            For Each theCell As GrapeCity.Win.MultiRow.Cell In mrsMEISAI.ColumnHeaders(0).Cells
                theCell.Style.BackColor = mintHeaderBackColor
            Next

        End With

    End Sub
End Class

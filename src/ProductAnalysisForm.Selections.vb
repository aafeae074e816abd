' Opens the selection dialogs for a product analysis screen and copies what the user picks into
' shared search state, mostly the global gudt検索条件. The key-down handler sets up gFrmMs_Get for the
' master tied to the pressed item, shows it modally, and on confirmation formats the returned code
' into mstrCd/mstrNm and moves focus on. Most free-selection routines follow one pattern: check
' the item flag, load the dialog from gudt検索条件, show it, and on mblnOutFlag rebuild
' comma-separated code and name strings plus a selection count. The PDF routine sets file
' properties on gobjCommDB, runs its writer and maps the returned status to a message on CntFP.
' XmlData is a plain structure of string fields with no behaviour here.
Partial Public Class ProductAnalysisForm
    Inherits Form

#Region "クラス変数宣言..."

    '選択項目関連

#End Region

#Region "コマンドキー押下時の処理(サブルーチン)..."
    '************************************************************************************************
    '* 処理名     : subHome_Key_Down
    '* 構文       : Private Sub subHome_Key_Down(intTag as integer)
    '* 書式       : 
    '* 機能       : 
    '* 備考       :
    '************************************************************************************************
    Private Sub subHome_Key_Down(intTag As Integer)

        Dim intSelectIndex As Integer
        Dim intHomeFlag As Integer

        ' The master number comes from the item at intTag. The outputs are cleared first, so a
        ' cancelled dialog leaves mstrCd and mstrNm empty and mintHomeFlag at 0 for the caller.
        intSelectIndex = gudt項目Data(intTag).mintHome    '選択した項目
        mstrCd = ""            '選択項目コード
        mstrNm = ""            '選択項目名称
        mintHomeFlag = 0

        intHomeFlag = 0
        ' For masters 4, 10, 18, 20 and 28, both branches of the store check are empty, so
        ' intHomeFlag stays 0 and no dialog opens. Every other master clears condition 1 and goes
        ' on to the dialog.
        Select Case intSelectIndex
            Case 4, 10, 18, 20, 28
                If gudt項目Data(C_店舗).mintFlag = 1 Then '店舗選択:ON時
                Else
                End If
            Case Else
                gFrmMs_Get.mblnInCond1_Flag = False   'PARAM1
                gFrmMs_Get.mstrInCond1_Name = ""
                gFrmMs_Get.mlngInCond1_From = 0
                gFrmMs_Get.mlngInCond1_To = 0
                intHomeFlag = 1
        End Select

        If intHomeFlag = 1 Then
            gFrmMs_Get.mblnInCond2_Flag = False   'PARAM2
            gFrmMs_Get.mstrInCond2_Name = ""
            gFrmMs_Get.mlngInCond2_From = 0
            gFrmMs_Get.mlngInCond2_To = 0

            ' The dialog is told which master to list and which company to use. Condition 2 is
            ' cleared just above, so neither range filter is active.
            gFrmMs_Get.mintInMaster = intSelectIndex  'マスター
            gFrmMs_Get.mintInKaisya = gintIni会社
            '----------------------------
            mblnChk_Cancel = True    'ボタンの戻り
            '--
            If gFrmMs_Get.mblnInCond1_Flag = True Then
                gFrmMs_Get.Height = 500
                If gFrmMs_Get.mblnInCond2_Flag = True Then
                    gFrmMs_Get.Height = 525
                End If
            End If
            '--
            gFrmMs_Get.ShowDialog()
            ' Only a confirmed dialog sets mintHomeFlag to 1. The code is formatted according to
            ' the master read back from the dialog, and the trailing 0 in each mask keeps at least
            ' one digit: for example, 0 with "###0" gives "0" and 123 with "####0" gives "123",
            ' with no padding. For masters 11–13 and 15–22, mstrCd and mstrNm stay empty even
            ' though mintHomeFlag is 1.
            If gFrmMs_Get.mblnOutFlag = True Then
                mintHomeFlag = 1         'HomeFlag
                Select Case gFrmMs_Get.mintInMaster
                    Case 3
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "####0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        ' The arguments mean forward, tab stops only, nested controls included and
                        ' wrap at the end, so focus moves to the next input after a value is
                        ' picked.
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 4
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "###0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 5
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "###0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 6
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "###0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 7
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "###0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 8
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "#####0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 9
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "########0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 10
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "############0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 11, 12, 13
                    Case 14
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "####0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case 15, 16, 17, 18, 19, 20, 21, 22
                    Case 23
                        mstrCd = Format(gFrmMs_Get.mlngOutCD, "###0")
                        mstrNm = gFrmMs_Get.mstrOutNM
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
            Else
                ' If the dialog is cancelled and the call came with tag 0, the function-key
                ' handler runs instead.
                If intTag = 0 Then
                    '■fキー　F1～F12ファンクションキーのイベント
                    Call subFkey_Function()
                End If
            End If
        End If

    End Sub

#End Region

#Region "各パラメータ選択処理..."
    '****************************************************************************************************
    '*処理名 : クラス部分の処理(サブルーチン)
    '*機能   :
    '*引数   :
    '*戻値   :
    '*機能説明 :
    '*備考   :
    '***************************************************************************************************
    Public Sub Subクラス自由選択()
        Dim udtFrmクラス選択 As mFrmクラス選択
        Dim intLoop As Integer
        Dim strCd As String
        Dim strBNM As String

        ' The dialog opens only when the class item flag is 10 or 11. For any other flag, gudt検索条件
        ' is left untouched.
        If gudt項目Data(C_クラス).mintFlag = 10 Or gudt項目Data(C_クラス).mintFlag = 11 Then

            udtFrmクラス選択 = New mFrmクラス選択
            With udtFrmクラス選択
                ' Removes every "*" and ":" from the item name to form the dialog caption. For
                ' example, "*クラス:" becomes "クラス".
                .mstr名称 = Replace(Replace(gudt項目Data(C_クラス).mstrName, "*", ""), ":", "")
                .mintClass_Max = gudt検索条件.intClass_Max
                .mudtClass_SET = gudt検索条件.udtClass_SET
                .mintClass_S = CInt(gudt項目Data(C_クラス).mlngInitFrom)
                .mintClass_E = CInt(gudt項目Data(C_クラス).mlngInitTo)
                .ShowDialog()
                If .mblnOutFlag = True Then
                    strCd = ""
                    strBNM = ""
                    ' The count is reset and then rebuilt from the flags in the array, indexes 0
                    ' to mintClass_Max−1. For example, if codes 3 and 12 are flagged, strCd
                    ' becomes "3,12" and the count becomes 2. If nothing is flagged, both strings
                    ' end up empty and the count is 0.
                    gudt検索条件.intClass_Sel = 0
                    For intLoop = 0 To .mintClass_Max - 1
                        If .mudtClass_SET(intLoop).blnSEL = True Then
                            ' A comma is added only when strCd already holds a code, so there is
                            ' no leading separator. Names are appended in step with codes, so
                            ' position n in each list refers to the same entry.
                            If strCd <> "" Then
                                strCd = strCd & ","
                                strBNM = strBNM & ","
                            End If
                            strCd = strCd & Format(.mudtClass_SET(intLoop).intCd, "####0")
                            strBNM = strBNM & .mudtClass_SET(intLoop).strNM.Trim
                            gudt検索条件.intClass_Sel = gudt検索条件.intClass_Sel + 1
                        End If
                    Next
                    gudt検索条件.strCLASS_CD = strCd
                    gudt検索条件.strCLASS_NM = strBNM
                    gudt検索条件.intClass_Max = .mintClass_Max
                    gudt検索条件.udtClass_SET = .mudtClass_SET
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other routines, no list is built here. The report code string goes in as is, and
    ''' on OK the dialog's code string and item count are copied back.
    ''' </summary>
    Public Sub Subレポート自由選択()
        Dim udtFrmレポート選択 As mFrmレポート選択

        If gudt項目Data(C_レポート).mintFlag = 10 Or gudt項目Data(C_レポート).mintFlag = 11 Then

            udtFrmレポート選択 = New mFrmレポート選択
            With udtFrmレポート選択
                .mstr名称 = Replace(Replace(gudt項目Data(C_レポート).mstrName, "*", ""), ":", "")
                .mstrReportCode = gudt検索条件.strReportCode
                .ShowDialog()
                If .mblnOutFlag = True Then
                    gudt検索条件.strReportCode = .mstrReportCode
                    gudt検索条件.intReport_Sel = .mintItemCount
                End If
            End With
        End If

    End Sub

    Public Sub Sub品番自由選択()
        Dim udtFrm品番選択 As mFrm品番選択
        Dim intLoop As Integer
        Dim strCd As String
        Dim strBNM As String

        If gudt項目Data(C_品番).mintFlag = 10 Or gudt項目Data(C_品番).mintFlag = 11 Then

            udtFrm品番選択 = New mFrm品番選択
            With udtFrm品番選択
                .mstr名称 = Replace(Replace(gudt項目Data(C_品番).mstrName, "*", ""), ":", "")
                .mintBumon_Max = gudt検索条件.intHinban_Max
                .mintGroup_Max = gudt検索条件.intGroup_Max
                .mudtBUMON_SET = gudt検索条件.udtBUMON_SET
                .mudtGROUP_SET = gudt検索条件.udtGROUP_SET
                ' When gintSwitchMakerSiire is 0 the dialog receives strMAKER_CD, and otherwise
                ' strSIIRE_CD. Each is passed only when its selection count is nonzero, so stale
                ' codes from a cleared selection are not used to filter.
                If gintSwitchMakerSiire = 0 Then
                    If gudt検索条件.intmaker_Sel <> 0 Then
                        .mstrMakerList = gudt検索条件.strMAKER_CD
                    Else
                        .mstrMakerList = ""
                    End If
                Else
                    If gudt検索条件.intSiire_Sel <> 0 Then
                        .mstrMakerList = gudt検索条件.strSIIRE_CD
                    Else
                        .mstrMakerList = ""
                    End If
                End If
                ' The department code list is passed on the same rule, and only when intBumon_Sel
                ' is nonzero.
                If gudt検索条件.intBumon_Sel <> 0 Then
                    .mstrBumonList = gudt検索条件.strBUMON_CD
                Else
                    .mstrBumonList = ""
                End If
                .ShowDialog()
                If .mblnOutFlag = True Then
                    strCd = ""
                    strBNM = ""
                    gudt検索条件.intHinban_Sel = 0
                    For intLoop = 0 To .mintBumon_Max - 1
                        If .mudtBUMON_SET(intLoop).blnBSEL = True Then
                            If strCd <> "" Then
                                strCd = strCd & ","
                                strBNM = strBNM & ","
                            End If
                            ' These codes are upper-cased and wrapped in single quotes, unlike the
                            ' numeric codes in the other routines. For example, "ab1" and "C2"
                            ' give "'AB1','C2'".
                            strCd = strCd & "'" & .mudtBUMON_SET(intLoop).strCd.ToUpper & "'"
                            strBNM = strBNM & .mudtBUMON_SET(intLoop).strBNM.Trim
                            gudt検索条件.intHinban_Sel = gudt検索条件.intHinban_Sel + 1
                        End If
                    Next
                    gudt検索条件.strHINBAN_CD = strCd
                    gudt検索条件.strHINBAN_NM = strBNM
                    ' Both the department-level and group-level arrays and their sizes are stored
                    ' back, so the next call reopens the dialog with the same marks.
                    gudt検索条件.intHinban_Max = .mintBumon_Max
                    gudt検索条件.intGroup_Max = .mintGroup_Max
                    gudt検索条件.udtBUMON_SET = .mudtBUMON_SET
                    gudt検索条件.udtGROUP_SET = .mudtGROUP_SET
                End If
            End With
        End If

    End Sub

    Public Sub Sub店舗自由選択()
        Dim intLoop As Integer
        Dim strCd As String
        Dim strTNM As String

        ' No flag check is made here, so this dialog opens on every call. The global gFrm店舗選択
        ' instance is reused rather than a new one created, and the raw item flag is passed as
        ' mint店舗選択.
        With gFrm店舗選択
            .gobjcommDB = gobjCommDB
            .mint店舗選択 = gudt項目Data(C_店舗).mintFlag
            .mstr名称 = Replace(Replace(gudt項目Data(C_店舗).mstrName, "*", ""), ":", "")
            .mintTenpo_S = CInt(gudt項目Data(C_店舗).mlngInitFrom)
            .mintTenpo_E = CInt(gudt項目Data(C_店舗).mlngInitTo)
            .mintTenpo_Max = gudt検索条件.intTenpo_Max
            ' The logging flag is set through the dialog's gobjcommDB just before it is shown.
            .gobjcommDB.mbln起動終了No_Log = True

            .ShowDialog()
            If .mblnOutFlag = True Then
                strCd = ""
                strTNM = ""
                gudt検索条件.intTenpo_Sel = 0
                ' The list is built the same way as for classes, but only intTenpo_Max is stored
                ' back, because the array stays inside the dialog.
                For intLoop = 0 To .mintTenpo_Max - 1
                    If .mudtTENPO_SET(intLoop).blnTSEL = True Then
                        If strCd <> "" Then
                            strCd = strCd & ","
                            strTNM = strTNM & ","
                        End If
                        strCd = strCd & Format(.mudtTENPO_SET(intLoop).intCd, "####0")
                        strTNM = strTNM & .mudtTENPO_SET(intLoop).strTNM.Trim
                        gudt検索条件.intTenpo_Sel = gudt検索条件.intTenpo_Sel + 1
                    End If
                Next
                gudt検索条件.strTENPO_CD = strCd
                gudt検索条件.strTENPO_NM = strTNM
                gudt検索条件.intTenpo_Max = .mintTenpo_Max
            End If
        End With
    End Sub

    Public Sub Sub店舗１自由選択()

    End Sub

    Public Sub Sub部門自由選択()
        Dim intLoop As Integer
        Dim strCd As String
        Dim strBNM As String

        If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
            With gFrm部門選択
                .gobjcommDB = gobjCommDB
                .mint部門選択 = gudt項目Data(C_部門).mintFlag    '部門選択
                .mstr名称 = Replace(Replace(gudt項目Data(C_部門).mstrName, "*", ""), ":", "")
                .mintBumon_Max = gudt検索条件.intBumon_Max
                ' The group range is set only when the 分類 item flag is 1. With mintToTxtFlag 0,
                ' the end equals the start, so InitFrom 5 gives the range 5..5. When the flag is
                ' not 1, the range properties on the shared dialog keep whatever they held before.
                If gudt項目Data(C_分類).mintFlag = 1 Then    '分類選択
                    .mintGroup_S = CInt(gudt項目Data(C_分類).mlngInitFrom)
                    If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitFrom)
                    Else
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitTo)
                    End If
                End If
                .mintBumon_S = CInt(gudt項目Data(C_部門).mlngInitFrom)
                .mintBumon_E = CInt(gudt項目Data(C_部門).mlngInitTo)
                .gobjcommDB.mbln起動終了No_Log = True

                .ShowDialog()
                If .mblnOutFlag = True Then
                    strCd = ""
                    strBNM = ""
                    gudt検索条件.intBumon_Sel = 0
                    ' The department list is built as for stores: codes use "####0", names are
                    ' trimmed and intBumon_Sel counts the flagged entries.
                    For intLoop = 0 To .mintBumon_Max - 1
                        If .mudtBUMON_SET(intLoop).blnBSEL = True Then
                            If strCd <> "" Then
                                strCd = strCd & ","
                                strBNM = strBNM & ","
                            End If
                            strCd = strCd & Format(.mudtBUMON_SET(intLoop).intCd, "####0")
                            strBNM = strBNM & .mudtBUMON_SET(intLoop).strBNM.Trim
                            gudt検索条件.intBumon_Sel = gudt検索条件.intBumon_Sel + 1
                        End If
                    Next
                    gudt検索条件.strBUMON_CD = strCd
                    gudt検索条件.strBUMON_NM = strBNM
                    gudt検索条件.intBumon_Max = .mintBumon_Max
                End If
            End With
        End If
    End Sub


#End Region

    ''' <summary>
    ''' The title and file name are taken from gHeaderTitle with full-width and half-width spaces
    ''' removed. For example, "売上 分析" gives "売上分析_" &amp; gstrPGMID &amp; ".PDF". The return value
    ''' is the writer's status, taken after pfcCSV_Write_Main finishes.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()

        fncPDFFile_Out = gobjCommDB.mintCSV_Write_Status

        ' Status 0 uses message 29, status 1 uses 21, status 2 uses 23 and any other status uses
        ' 20, and panel 5 is shown every time. The text is replaced only when FncGET_MSG returns
        ' True, otherwise the panel shows its previous text.
        Select Case fncPDFFile_Out
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                Me.CntFP.cntsubFP_Disp(5)
                Exit Function
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Me.CntFP.cntsubFP_Disp(5)
                End With
                Exit Function
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Me.CntFP.cntsubFP_Disp(5)
                End With
                Exit Function
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Me.CntFP.cntsubFP_Disp(5)
                End With
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Each field holds one string per search item, report header, check box, radio button or
    ''' printer.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

End Class

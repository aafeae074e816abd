' Holds the program-wide state of H2541MT and the routines that prepare it. It declares the
' settings copied from the XML initial configuration, the constant numbers for function keys and
' selection items, the shared data-access objects and selection forms, the column layout of the
' main result table, and a set of helpers that look up code names. fncStartMain gives every shared
' data object and form the connection and the common object of gobjCommDB. It then copies the
' settings and reads the system master and the other-name master into globals. The name helpers
' use the company code and the connections that fncStartMain sets, and they reuse the same shared
' objects, so each call overwrites the key left by the previous call.
Option Strict Off
Option Explicit On

Imports cls共通.ConstCls
Imports GrapeCity.ActiveReports
Imports H8410MT

''' <summary>
''' Module members are shared by nature and reachable from the whole project without qualification,
''' so every form of the program reads and writes this one set of globals.
''' </summary>
Module ModH2541MT_Main

    Public gstrName As String = "WELVOLOR_MATE"            'バージョン名(= アセンブリ名)
    Public gstrVER As String = ""            'バージョン
    Public gstrPGMID As String = "H2541MT"          'プログラムＩＤ

    ''' <summary>
    ''' These gintIni/gstrIni fields keep their type defaults (0, False, Nothing) until fncStartMain
    ''' copies them one by one from gobjCommDB.Xml初期設定.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer  '0:選択はあいまい検索 1:選択は正確検索
    Public gintIni処理店舗 As Integer
    Public gintIni週開始曜日 As Integer
    Public gstrIniプリンター As String
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer
    Public gintIni発仕分配 As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gintIni下代表示 As Integer
    Public gstrAPL_PATH As String
    ''' <summary>
    ''' Filled from gobjCommDB.mintSYSDATE and mintSYSDATE_Time right after pfcGetSysdate runs in
    ''' fncStartMain.
    ''' </summary>
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gintIniTotalPage As Integer

    ''' <summary>
    ''' Read from the other-name master at startup and then pushed into
    ''' gobjSyohn.mintSyohnTenpoLock, so the product object works with the same value.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer

    ''' <summary>
    ''' Each of these flags starts False in fncStartMain and turns True only when its other-name
    ''' record exists and its VALUE1 is greater than zero.
    ''' </summary>
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean

    Public gblnSenmonten As Boolean
    Public gblnBumonZkubnNot2 As Boolean

    Public Const C_MAX_項目 As Integer = 99
    Public Const C_MAX_Fkey As Integer = 24      'Fｷｰ

    Public Const C_SIZE_INIT As Integer = 5

    Public Const C_本部店舗 As Integer = 99999


    Public gintTAXKUBN As Integer
    Public gintTAXCOMP As Integer
    Public gintReadMax As Integer
    ''' <summary>
    ''' gint期首, gint締日 and gint端数処理 are read from row 0 of the system master in fncStartMain; they
    ''' stay 0 if that read never happens.
    ''' </summary>
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint端数処理 As Integer
    Public gint発注区分 As Integer
    Public gint発注方法 As Integer
    Public gintPrintType As Integer     '0)基本  1)バラ

    Public gblnItemTenpo As Boolean

    Public gblnAllTenpo As Boolean

    ' 初期値
    Public Const C_F終了 As Integer = 1
    ''' <summary>
    ''' All function-key numbers here fall between 1 and 17, inside the C_MAX_Fkey limit of 24.
    ''' </summary>
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F売価変更 As Integer = 9
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    ''' <summary>
    ''' Item numbers run 1 to 28 in sequence, and C_担当者変更 (91) sits apart from them; gudt項目Data is
    ''' dimensioned with C_テンダー, so it holds indexes 0 through 28.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23
    Public Const C_年月日５ As Integer = 24
    Public Const C_カラー名称 As Integer = 25
    Public Const C_サイズ名称 As Integer = 26
    Public Const C_店舗１ As Integer = 27
    Public Const C_テンダー As Integer = 28

    ''' <summary>
    ''' Each F constant equals twice its item number minus one, e.g. C_店舗 1 gives 1, C_部門 6 gives 11
    ''' and C_テンダー 28 gives 55.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
    Public Const C_年月日５F As Integer = 47
    Public Const C_カラー名称F As Integer = 49
    Public Const C_サイズ名称F As Integer = 51
    Public Const C_店舗１F As Integer = 53
    Public Const C_テンダーF As Integer = 55

    ''' <summary>
    ''' Each T constant equals twice its item number and follows its F partner directly, e.g. C_部門F
    ''' 11 and C_部門T 12; the two ranges together fill 1 to 56 without gaps.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46
    Public Const C_年月日５T As Integer = 48
    Public Const C_カラー名称T As Integer = 50
    Public Const C_サイズ名称T As Integer = 52
    Public Const C_店舗１T As Integer = 54
    Public Const C_テンダーT As Integer = 56


    ''' <summary>
    ''' These Free numbers start at 101, above the highest F/T value of 56, so they cannot collide
    ''' with those pairs.
    ''' </summary>
    Public Const C_店舗Free As Integer = 101
    Public Const C_部門Free As Integer = 102
    Public Const C_仕入先Free As Integer = 103
    Public Const C_メーカーFree As Integer = 104
    Public Const C_季節Free As Integer = 105
    Public Const C_店舗１Free As Integer = 106

    ' ﾀｲﾌﾟ
    Public Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' Used as an upper bound: gudtチェックボックス項目Data(C_チェック2) declares elements 0 to 2, so index 0
    ''' exists but the type numbers start at 1.
    ''' </summary>
    Public Const C_チェック2 As Integer = 2


    ' ﾀｲﾌﾟ
    Public Const C_ラジオ1 As Integer = 1
    ''' <summary>
    ''' gudtラジオボックス項目Data is sized with C_ラジオ3, which gives elements 0 to 3; it reuses the checkbox
    ''' item type of the print-range form.
    ''' </summary>
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    ''' <summary>
    ''' gudt帳票ヘッダー項目Data(C_ヘッダー4) declares five elements, 0 to 4, each carrying 30 header name
    ''' slots.
    ''' </summary>
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    ''' <summary>
    ''' These two values match the 0/1 meanings in the comment on gintPrintType.
    ''' </summary>
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    Public gHeaderTitle As String
    Public gintRbnFlag As Integer

    Public gstrPrinterNm As String
    Public gHandle As IntPtr

    Public gstrImageUrl As String       'META標準出力先

    Public gintSwitchMakerSiire As Integer      'メーカー、仕入先の列切替

    ''' <summary>
    ''' Search conditions for the report, in groups of code, name, a maximum count and a selected
    ''' count. The array members have no bounds and are Nothing until something assigns or ReDims
    ''' them, because a Structure field cannot be declared with a size.
    ''' </summary>
    Public Structure gudt検索条件Def
        Public strTENPO_CD As String                '検索条件　店舗[CD]
        Public strTENPO_NM As String                '検索条件　店舗[名称]
        Public intTenpo_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intTenpo_Sel As Integer              '店舗の選択件数

        Public lngTANTO As Long                     '検索条件　担当者[CD]
        Public strTANTO_NM As String                '検索条件　担当者[名称]

        Public strMAKER_CD As String                '検索条件　メーカー[CD]
        Public strMAKER_NM As String                '検索条件　メーカー[名称]
        Public intmaker_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intmaker_Sel As Integer              '品番の選択件数

        Public strSIIRE_CD As String                '検索条件　仕入先[CD]
        Public strSIIRE_NM As String                '検索条件　仕入先[名称]
        Public intSiire_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intSiire_Sel As Integer              '品番の選択件数

        Public strCLASS_CD As String                '検索条件　クラス[CD]
        Public strCLASS_NM As String                '検索条件　クラス[名称]
        Public intClass_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intClass_Sel As Integer              '品番の選択件数
        ''' <summary>
        ''' Element types come from the selection forms, so this structure depends on mFrmクラス選択 and
        ''' mFrm品番選択 keeping those nested types.
        ''' </summary>
        Public udtClass_SET() As mFrmクラス選択.K_Data

        Public strReportCode() As String

        Public intReport_Sel As Integer         'ﾚﾎﾟｰﾄ 選択指定 0:全選択取か指定 1:個別指定

        Public strSEASON_CD As String                '検索条件　季節[CD]
        Public strSEASON_NM As String                '検索条件　季節[名称]
        Public intKisetu_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intKisetu_Sel As Integer              '品番の選択件数

        Public strBUMON_CD As String                '検索条件　部門[CD]
        Public strBUMON_NM As String                '検索条件　部門[名称]
        Public intBumon_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intBumon_Sel As Integer              '品番の選択件数

        Public strHINBAN_CD As String                '検索条件　品番[CD]
        Public strHINBAN_NM As String                '検索条件　品番[名称]
        Public intHinban_Max As Integer              '起動時は１件スルーsetumei_G.mintMAX
        Public intHinban_Sel As Integer              '品番の選択件数

        Public intGroup_Max As Integer  '品番グループ数      2004.02.05
        Public udtBUMON_SET() As mFrm品番選択.B_Data
        Public udtGROUP_SET() As mFrm品番選択.G_Data    '品番グループ

        Public bln商品別 As Boolean    'def_T1도 여부
        Public bln品番別 As Boolean    'def_T1 디폴트치 false:店舗 true:品番

        Public int売上期間_F As Integer
        Public int売上期間_T As Integer

        Public bln在庫回転率_原価 As Boolean
        Public bln在庫回転率_売価 As Boolean
        Public bln在庫回転率_数量 As Boolean
    End Structure
    ''' <summary>
    ''' Because gudt検索条件Def is a value type, copying gudt検索条件 into a local variable copies every
    ''' field; changes made to such a copy do not reach this global.
    ''' </summary>
    Public gudt検索条件 As gudt検索条件Def

    Public blnFirstSyori As Boolean

    Public gblnFlgGuidMsg残す As Boolean = False

    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection

    ''' <summary>
    ''' The one common database object of the program; fncStartMain hands both it and its mcnnMate
    ''' to every data object and form below, so they all share one connection.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB

    ''' <summary>
    ''' Master-access objects used with a set-the-key-then-call pattern: the caller assigns company
    ''' and code fields, calls a check or get method and reads result fields back from the same
    ''' object.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjDbnri As New clsDBNRI.mclsDBNRI
    Public gobjBunri As New clsBUNRI.mclsBUNRI
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjMaker As New clsMAKER.mclsMAKER
    Public gobjHinban As New clsHINBAN.mclsHINBAN
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF

    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gobj共通TAX As New cls共通.mclsTAX

    Public gobj共通JAN As New cls共通.mClsＪＡＮ管理
    Public gobj共通4Out5in As New cls共通.mcls4Out5in

    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET

    Public Structure 項目
        Public strName As String 'ｺﾝﾄﾛｰﾙ名
        Public intLevel As Integer 'ＬＥｖＥＬ
        Public intInit As Integer '初期値
        Public intIndex As Integer 'IＮＤＥＸ
        Public intTabStop As Integer 'Tab移動
        Public intFocus As Integer 'FＯＣＵＳ移動
        Public strNewSet As String 'SΕT
        Public strMemo1 As String 'MEＭＯ1
        Public strMemo2 As String 'MEＭＯ2
    End Structure

    ''' <summary>
    ''' Thirty separate header name strings per entry rather than an array, so code must address
    ''' them by member name, not by index.
    ''' </summary>
    Public Structure 帳票ヘッダー項目

        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String

    End Structure
    ''' <summary>
    ''' Defaults that fncStartMain overwrites from other-name record 302: VALUE1 goes to gintRound原価
    ''' and VALUE2 to gintRound売価.
    ''' </summary>
    Public gintRound原価 As Integer = 0
    Public gintRound売価 As Integer = 0
    Public gint値引端数処理 As Integer = 0
    ''' <summary>
    ''' These three start with values that fncStartMain resets before each master read, so the
    ''' initializers only matter if startup is skipped.
    ''' </summary>
    Public gblnUse As Boolean = True
    Public gblnDiffSiire As Boolean = True
    Public gblnInAllTenpo As Boolean = False

    Public blnSyoriGo As Boolean = False
    ''' <summary>
    ''' The F colours are fully saturated and the B colours are lighter tints with the same dominant
    ''' channels, e.g. the 表示 pair is (40,255,40) and (190,255,190).
    ''' </summary>
    Public gcolF表示 As Color = System.Drawing.Color.FromArgb(&H28, &HFF, &H28)
    Public gcolF即印字 As Color = System.Drawing.Color.FromArgb(&HFF, &H82, &H0)
    Public gcolFＰＤＦ As Color = System.Drawing.Color.FromArgb(&HFF, &H0, &H82)
    Public gcolFＣＳＶ As Color = System.Drawing.Color.FromArgb(&H0, &H82, &HFF)
    Public gcolB表示 As Color = System.Drawing.Color.FromArgb(&HBE, &HFF, &HBE)
    Public gcolB即印字 As Color = System.Drawing.Color.FromArgb(&HFF, &HFF, &HBE)
    Public gcolBＰＤＦ As Color = System.Drawing.Color.FromArgb(&HFF, &HBE, &HFF)
    Public gcolBＣＳＶ As Color = System.Drawing.Color.FromArgb(&HBE, &HFF, &HFF)

    ''' <summary>
    ''' A second date-manager instance, separate from gobj日付管理; state set on one is not seen through
    ''' the other.
    ''' </summary>
    Public g日付管理 As cls共通.mCls日付管理 = New cls共通.mCls日付管理

    Public gintS_DateMode As Integer = 0
    Public gintSiireKubun As Integer

    Public gdecKYAKU As Decimal '客数
    Public gdecKOSU As Decimal '個数
    Public gdecKINGAKU As Decimal '金額
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲

    ''' <summary>
    ''' Stays Nothing until a search assigns a table, so code that reads it must handle Nothing.
    ''' </summary>
    Public gdtbPrint As DataTable = Nothing '検索したマスターデータを格納するテーブル

    ''' <summary>
    ''' Created empty here; its columns are only defined once subMainDataTable_Set runs.
    ''' </summary>
    Public gdtbMain As DataTable = New DataTable

    Public gcntFP As cntFkeyPanel.cntFkeyPanel = New cntFkeyPanel.cntFkeyPanel

    ''' <summary>
    ''' Declared with upper bound 5, so it holds six command entries, indexes 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目

    Public gudt帳票ヘッダー項目Data(C_ヘッダー4) As 帳票ヘッダー項目

    Public gudtチェックボックス項目Data(C_チェック2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目

    Public gudtラジオボックス項目Data(C_ラジオ3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目

    Public gudt項目Data(C_テンダー) As Frmプリント範囲.mFrmプリント範囲.項目

    Public gobj画面 As cls画面.mcls画面 = New cls画面.mcls画面

    Public gFrm店舗選択 As Frm店舗選択.mFrm店舗選択 = New Frm店舗選択.mFrm店舗選択
    Public gFrm部門選択 As Frm部門選択.mFrm部門選択 = New Frm部門選択.mFrm部門選択
    Public gFrm季節選択 As Frm季節選択.mFrm季節選択 = New Frm季節選択.mFrm季節選択
    Public gFrm仕入選択 As Frm仕入先選択.mFrm仕入先選択 = New Frm仕入先選択.mFrm仕入先選択
    Public gFrmメーカー選択 As Frmメーカー選択.mFrmメーカー選択 = New Frmメーカー選択.mFrmメーカー選択
    Public gFrmMT2_Syohn_Get As FrmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET = New FrmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET


    Public intMainDTB_Count As Integer
    ''' <summary>
    ''' Builds the column schema of gdtbMain for the per-item result rows. Clear removes rows but
    ''' keeps columns, so this routine can run only once on the same table; a second call would add
    ''' a column named SEQ again, and DataColumnCollection does not accept duplicate names.
    ''' </summary>
    Public Sub subMainDataTable_Set()

        gdtbMain.Clear()

        gdtbMain.Columns.Add("SEQ", GetType(Integer))
        gdtbMain.Columns.Add("HINBAN", GetType(String))
        ' JAN is typed Long and MAKER Integer, while every quantity, amount and ratio column from
        ' URIAGE_KOSU onward is Decimal.
        gdtbMain.Columns.Add("JAN", GetType(Long))
        gdtbMain.Columns.Add("JAN_NM", GetType(String))
        gdtbMain.Columns.Add("MAKER", GetType(Integer))
        gdtbMain.Columns.Add("URIAGE_KOSU", GetType(Decimal))
        gdtbMain.Columns.Add("URIAGE_DKEI", GetType(Decimal))
        gdtbMain.Columns.Add("URIAGE_UKEI", GetType(Decimal))
        gdtbMain.Columns.Add("SIIRE_KOSU", GetType(Decimal))
        gdtbMain.Columns.Add("SIIRE_DKEI", GetType(Decimal))
        gdtbMain.Columns.Add("SIIRE_UKEI", GetType(Decimal))
        gdtbMain.Columns.Add("IDO_KOSU", GetType(Decimal))
        gdtbMain.Columns.Add("IDO_DKEI", GetType(Decimal))
        gdtbMain.Columns.Add("IDO_UKEI", GetType(Decimal))
        gdtbMain.Columns.Add("URIAGE_NEBIKI", GetType(Decimal))
        gdtbMain.Columns.Add("BAIHEN_SAGAKU", GetType(Decimal))
        gdtbMain.Columns.Add("ZAIKO_KOSU", GetType(Decimal))
        gdtbMain.Columns.Add("ZAIKO_DKEI", GetType(Decimal))
        gdtbMain.Columns.Add("ZAIKO_UKEI", GetType(Decimal))
        gdtbMain.Columns.Add("KOSEI_URIAGE", GetType(Decimal))
        gdtbMain.Columns.Add("KOSEI_SIIRE", GetType(Decimal))
        gdtbMain.Columns.Add("KISYU_ZAIKO", GetType(Decimal))
        gdtbMain.Columns.Add("KIKAN_SIIRE", GetType(Decimal))
        gdtbMain.Columns.Add("KIKAN_GENKA", GetType(Decimal))
        gdtbMain.Columns.Add("KIKAN_BAIKA", GetType(Decimal))
        gdtbMain.Columns.Add("RITSU_NEIRE", GetType(Decimal))
        gdtbMain.Columns.Add("RITSU_HUDAIRE", GetType(Decimal))
        gdtbMain.Columns.Add("ARARIEKI", GetType(Decimal))
        gdtbMain.Columns.Add("RITSU_RIEKI", GetType(Decimal))
        gdtbMain.Columns.Add("ZAIKO_NISSU", GetType(Decimal))
        gdtbMain.Columns.Add("RIEKI_KOKENDO", GetType(Decimal))
        gdtbMain.Columns.Add("ZAIKO_KAITENRITSU", GetType(Decimal))
        gdtbMain.Columns.Add("KOUSA_HIRITSU", GetType(Decimal))

    End Sub

    ''' <summary>
    ''' Returns the store name for intCd in the configured company. It sets the key on the shared
    ''' gobjTenpo and calls fncTENPO_Check. On failure it returns the first line of message 87/87
    ''' from gobjCommDB, and it returns an empty string if that message cannot be read either.
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjTenpo
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            blnTEST = .fncTENPO_Check()
            If blnTEST = True Then
                strName = .mstrTENPO_Name
            Else
                With gobjCommDB
                    ' The fallback text comes from the message store, not from the store master,
                    ' so callers cannot tell a found name from the fallback by the value alone.
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Same lookup pattern as the store helper, but against gobjTanto with a Long code; a failed
    ''' check yields message 87/87 text or an empty string.
    ''' </summary>
    Public Function gFnc担当名称取得(ByVal lngCd As Long) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjTanto
            .mintKAISYA = gintIni会社
            .mlngCD = lngCd
            blnTEST = .fncTANTO_Check()
            If blnTEST = True Then
                strName = .mstrTANTO_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Department name lookup through the shared gobjBumon, using the same fallback to message
    ''' 87/87 and then to an empty string.
    ''' </summary>
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjBumon
            .mintKaisya = gintIni会社
            .mintCd = intCd
            blnTEST = .fncBumon_Check()
            If blnTEST = True Then
                strName = .mstrBumon_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Maker name lookup through the shared gobjMaker, using the same fallback to message 87/87 and
    ''' then to an empty string.
    ''' </summary>
    Public Function gFncメーカー名称取得(ByVal intCd As Integer) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjMaker
            .mintKaisya = gintIni会社
            .mintCd = intCd
            blnTEST = .fncMaker_Check()
            If blnTEST = True Then
                strName = .mstrMaker_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Classification name lookup through the shared gobjBunri, using the same fallback to message
    ''' 87/87 and then to an empty string.
    ''' </summary>
    Public Function gFnc分類名称取得(ByVal intCd As Integer) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjBunri
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            blnTEST = .fncBUNRI_Check()
            If blnTEST = True Then
                strName = .mstrBUNRI_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Part-number name lookup keyed by a string, through Fnc品番_Check_2 on gobjHinban; on failure
    ''' it falls back to message 87/87 like the other helpers.
    ''' </summary>
    Public Function gFnc品番名称取得(ByVal strHinban As String) As String
        Dim strName As String = ""
        Dim blnTEST As Boolean

        With gobjHinban
            .mintKAISYA = gintIni会社
            .mstrHINBAN = strHinban
            blnTEST = .Fnc品番_Check_2()
            If blnTEST = True Then
                strName = .mstrHINBAN_NM
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strName = .mstrMsg_1
                    End If
                End With
            End If
        End With
        Return strName
    End Function

    ''' <summary>
    ''' Colour name lookup through row 0 of gobjSNAME with main code 8 and the colour as sub code.
    ''' Unlike the other helpers it has no message fallback: a missing record returns an empty
    ''' string. It also leaves mudtSNAME(0) holding these keys, because fncStartMain uses the same
    ''' row.
    ''' </summary>
    Public Function gFncカラー名称取得(ByVal intCOLOR As Integer) As String
        Dim strName As String = ""

        With gobjSNAME

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 8
            .mudtSNAME(0).mlngSUB = intCOLOR
            If .fncその他名_get() = True Then
                'データが存在した場合
                strName = .mudtSNAME(0).mstrNM
            End If
        End With

        Return strName
    End Function

    ''' <summary>
    ''' Counts days inclusively between two yyyymmdd integers: equal dates give 0 + 1 = 1, adjacent
    ''' days give 2, and a To date one day before From gives -1 + 1 = 0. A value that does not form
    ''' a valid date makes CDate throw.
    ''' </summary>
    Public Function fnc期間日数(ByVal intDateFrom As Integer, ByVal intDateTo As Integer) As Integer
        Dim intRtn As Integer

        ' The "0000/00/00" pattern zero-pads the integer to eight digits and inserts literal
        ' slashes, producing a yyyy/mm/dd string that CDate then parses.
        intRtn = DateDiff(DateInterval.Day, CDate(Format(intDateFrom, "0000/00/00")), CDate(Format(intDateTo, "0000/00/00"))) + 1

        Return intRtn
    End Function

    ''' <summary>
    ''' Startup routine; it returns False only when the system master cannot be read, after showing
    ''' a message box. The order matters: connections and common objects are wired first, then the
    ''' system date and XML settings are loaded, because the master reads below need both the
    ''' connection and gintIni会社 as their key.
    ''' </summary>
    Public Function fncStartMain() As Boolean

        Dim blnTest As Boolean = True

        ' Every master object, lookup form and selection form gets the connection of gobjCommDB,
        ' so all queries run on that single connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm部門選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm季節選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm仕入選択.mcnnMate = gobjCommDB.mcnnMate
        gFrmメーカー選択.mcnnMate = gobjCommDB.mcnnMate

        gFrmMT2_Syohn_Get.mcnnMate = gobjCommDB.mcnnMate


        ' The common object is handed over under different property names (mobjcommDB, mobjCmn,
        ' gobjCommDB, gobjcommDB), depending on the receiving class.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB

        gFrmMs_Get.mobjCmn = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        gFrm店舗選択.gobjcommDB = gobjCommDB
        gFrm部門選択.gobjcommDB = gobjCommDB
        gFrm季節選択.gobjcommDB = gobjCommDB
        gFrm仕入選択.gobjcommDB = gobjCommDB
        gFrmメーカー選択.gobjcommDB = gobjCommDB
        gFrmMT2_Syohn_Get.mobjCmn = gobjCommDB

        ' pfcGetSysdate has to run before the two reads below, since they copy the fields it
        ' fills.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The company code copied here is the key that every later master read in this routine and
        ' every name helper uses.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni合計検証 = gobjCommDB.Xml初期設定.Xml合計検証
        gintIni複数実行 = gobjCommDB.Xml初期設定.Xml複数実行
        gintIni履歴実行 = gobjCommDB.Xml初期設定.Xml履歴実行
        gintIniMATE = gobjCommDB.Xml初期設定.XmlMATE()
        gintIni発仕分配 = gobjCommDB.Xml初期設定.Xml発仕分配
        gintIni伝票変更Pass = gobjCommDB.Xml初期設定.Xml伝票変更Pass
        gintIni伝票削除Pass = gobjCommDB.Xml初期設定.Xml伝票削除Pass
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示

        With gobjSystm
            ' The system data is cleared before the company key is set, so values from an earlier
            ' read cannot remain in row 0.
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社

            blnTest = .fncシステム_get()
            If blnTest Then
                gint端数処理 = .mudtSYSTM(0).mintHASU
                gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
                gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
            Else
                ' On this path the function returns before any other-name read, so those globals
                ' keep their declared initial values.
                MsgBox("システムマスター情報の取得に失敗しました。強制終了します。")
                Return False
            End If
        End With

        ' Each block below repeats one pattern: set the company, main code 999 and a sub code in
        ' row 0, reset the target global to its default, then overwrite it only if the record is
        ' found.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 23
            ' This flag is inverted compared with most others: it starts True and becomes False
            ' when VALUE1 is positive.
            gblnUse = True
            If .fncその他名_get = True Then
                If .mudtSNAME(0).mdecVALUE1 > 0 Then
                    gblnUse = False
                End If
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 24
            ' Also inverted: gblnDiffSiire stays True unless record 24 exists with a positive
            ' VALUE1.
            gblnDiffSiire = True
            If .fncその他名_get = True Then
                If .mudtSNAME(0).mdecVALUE1 > 0 Then
                    gblnDiffSiire = False
                End If
            End If


            ' 事前に管理情報でAll店かチェックをする処理を追加
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 27
            ' Starts False and becomes True only when record 27 exists with VALUE1 above zero.
            gblnInAllTenpo = False
            If .fncその他名_get = True Then
                If .mudtSNAME(0).mdecVALUE1 > 0 Then
                    gblnInAllTenpo = True
                End If
            End If

            '2020/12/10 v9.00対応 ADD START 
            .mudtSNAME(0).mintKAISYA = gintIni会社
            '2020/12/10 v9.00対応 ADD End 

            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40

            gintSyohnTenpoLock = 0
            If .fncその他名_get Then
                ' With Option Strict Off the Decimal VALUE1 is converted to Integer implicitly,
                ' using banker's rounding, e.g. 2.5 becomes 2 and 3.5 becomes 4.
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
            ' Copied into gobjSyohn so product reads use the same setting even when the lookup
            ' failed and the value stayed 0.
            gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock


            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            gblnColorNameType = False
            ' And does not short-circuit, so VALUE1 is still read after a failed get; the result
            ' is still False in that case, because both sides must be True.
            If .fncその他名_get And .mudtSNAME(0).mdecVALUE1 > 0 Then
                gblnColorNameType = True
            End If


            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            gblnSizeNameType = False
            If .fncその他名_get And .mudtSNAME(0).mdecVALUE1 > 0 Then
                gblnSizeNameType = True
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 52
            gblnSenmonten = False
            If .fncその他名_get And .mudtSNAME(0).mdecVALUE1 > 0 Then
                gblnSenmonten = True
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 65
            gint値引端数処理 = 0
            If .fncその他名_get Then
                ' Stored through the same implicit Decimal-to-Integer conversion as the other
                ' numeric settings, and left at 0 if record 65 is missing.
                gint値引端数処理 = .mudtSNAME(0).mdecVALUE1
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 68
            gintS_DateMode = 0
            If .fncその他名_get Then
                ' gintS_DateMode takes VALUE1 of record 68 as a whole number, and defaults to 0
                ' when the record is absent.
                gintS_DateMode = .mudtSNAME(0).mdecVALUE1
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 97
            gblnBumonZkubnNot2 = False
            If .fncその他名_get And .mudtSNAME(0).mdecVALUE1 > 0 Then
                gblnBumonZkubnNot2 = True
            End If

            ' Both rounding values are reset before the read, so a missing record 302 leaves them
            ' at 0 rather than at an earlier value.
            gintRound原価 = 0
            gintRound売価 = 0
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 302
            If .fncその他名_get Then
                gintRound原価 = .mudtSNAME(0).mdecVALUE1
                gintRound売価 = .mudtSNAME(0).mdecVALUE2
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 329
            gstrImageUrl = String.Empty
            If .fncその他名_get() Then
                ' The name is trimmed of surrounding whitespace before it is stored; a missing
                ' record leaves String.Empty.
                gstrImageUrl = .mudtSNAME(0).mstrNM2.Trim
            End If

            'メーカー·仕入先切替
            gintSwitchMakerSiire = 0
            ' This inner With refers to the same gobjSNAME object as the outer block, so row 0 is
            ' simply overwritten once more.
            With gobjSNAME
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 999
                .mudtSNAME(0).mlngSUB = 330

                If .fncその他名_get() Then
                    gintSwitchMakerSiire = .mudtSNAME(0).mdecVALUE1
                End If
            End With
        End With

        ' Reached even when some other-name records are missing, because those globals simply keep
        ' their defaults.
        Return True

    End Function

End Module

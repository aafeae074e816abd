Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports

Partial Public Class ProductAnalysisForm
	Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------------
    'SQL文　作成
    '   機能：セットアップ情報
    '   返値：SQL文
    '------------------------------------------------------------------------------------------------------------------------
    Private Function fncSQL_TRAN() As String
        ' Builds the whole statement by appending one line at a time. Every piece ends in vbCrLf,
        ' so each embedded "--" SQL comment line stops at its own line break and does not comment
        ' out the text that follows it.
        Dim strSQL As String                    'SQL分

        ' This is the lower bound of the outer date window and is read back from the shared date
        ' manager. Rows from here through intEnd feed the cumulative *_KI_* columns; only rows
        ' from intStart through intEnd feed the plain period columns.
        Dim intStart年日付 As Integer           '期首日付

        ' Both bounds come straight from the global search conditions and are spliced into the SQL
        ' as literal numbers. They must already be integers in the same form as the S_DATE column.
        Dim intStart, intEnd As Integer         '開始日付,終了日付

        ' Each マスタ_ fragment starts empty and stays empty when its selection flag is 0, so
        ' concatenating all of them later adds nothing for unused filters. Every non-empty
        ' fragment begins with AND and ends with vbCrLf, so the fragments can follow the fixed
        ' WHERE conditions in any order.
        Dim マスタ_N As String                  'マスタJ
        Dim マスタ_BU As String                  'マスタJ
        Dim マスタ_S As String                  'マスタJ


        Dim マスタ_BUMON As String              'マスタJ(部門)
        Dim マスタ_SEASON As String             'マスタJ(季節)
        Dim マスタ_HINBAN As String             'マスタJ(品番)
        ' マスタ_ZKUBN refers to the alias bmn, which exists only when BUMON is added to each FROM
        ' list under the same gblnBumonZkubnNot2 flag. The fragment and the table must stay
        ' controlled by one flag.
        Dim マスタ_ZKUBN As String
        Dim マスタ_SYOHN As String
        Dim マスタ_SYOHN2 As String
        Dim マスタ_CLASS As String

        ' Filled only when a report pattern is selected. Otherwise it adds an empty string to the
        ' WHERE clause of every branch.
        Dim strWhereReport As String            'レポートパターン

        strSQL = ""
        strWhereReport = ""

        '-----------------------------------------------------------------------
        ' パラメータセット（取り込み期間）
        '-----------------------------------------------------------------------
        intStart年日付 = 0

        ' The same global period drives all three functions in this class, so the per-item figures
        ' and the all-department totals cover the same dates.
        intStart = gudt検索条件.int売上期間_F
        intEnd = gudt検索条件.int売上期間_T

        ' gobj日付管理 is shared global state. The fiscal start, closing day and week-start day are
        ' assigned first, and intStart is placed in both mintStartDate and mintEndDate. The two
        ' range functions then run in this order, and only after both is mintStart年日付 read. Any
        ' later reader of this object sees the values left here.
        With gobj日付管理

            .mint期首 = gint期首
            .mint締日 = gint締日
            .mint週開始 = gintIni週開始曜日

            .mintStartDate = intStart
            .mintEndDate = intStart
            .Fnc日付範囲取得()          '日付の範囲に該当する月日付情報取得
            .Fnc年月範囲取得()

            ' Example: intStart年日付 = 100, intStart = 150 and intEnd = 180. A row with S_DATE 120
            ' passes the outer WHERE and counts only toward the _KI_ sums. A row with S_DATE 160
            ' counts toward both the _KI_ and the period sums.
            intStart年日付 = .mintStart年日付
        End With

        '-----------------------------------------------------------------------
        ' マスタ抽出条件セット
        '-----------------------------------------------------------------------
        マスタ_N = ""
        マスタ_BU = ""
        マスタ_S = ""


        マスタ_BUMON = ""
        マスタ_SEASON = ""
        マスタ_HINBAN = ""
        マスタ_ZKUBN = ""
        マスタ_SYOHN = ""
        マスタ_SYOHN2 = ""
        マスタ_CLASS = ""

        ' A non-zero flag switches the filter on. The code list is inserted verbatim inside
        ' IN(...), so it must already be comma-separated SQL literals. An empty list with a
        ' non-zero flag would produce IN(), which is not valid SQL.
        If gudt検索条件.intTenpo_Sel <> 0 Then
            マスタ_N = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbCrLf
        End If

        ' The maker and supplier filters test the transaction row's own A.MAKER and A.SIIRE. The
        ' MAKER and SIIRE output columns come from the product master syh instead.
        If gudt検索条件.intmaker_Sel <> 0 Then
            マスタ_BU = "  AND  A.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbCrLf
        End If

        If gudt検索条件.intSiire_Sel <> 0 Then
            マスタ_S = "  AND  A.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbCrLf
        End If

        If gudt検索条件.intKisetu_Sel <> 0 Then
            マスタ_SEASON = " AND  A.KISETU  IN(" & gudt検索条件.strSEASON_CD & ")" & vbCrLf
        End If

        If gudt検索条件.intBumon_Sel <> 0 Then
            マスタ_BUMON = "  AND  A.BUMON  IN(" & gudt検索条件.strBUMON_CD & ")" & vbCrLf
        End If

        ' UPPER is applied only to the column, so the supplied item codes must already be
        ' uppercase to match.
        If gudt検索条件.intHinban_Sel <> 0 Then
            マスタ_HINBAN = " AND  UPPER(A.HINBAN)  IN(" & gudt検索条件.strHINBAN_CD & ")" & vbCrLf
        End If

        ' NVL turns a missing ZKUBN into 0, so departments without a value are kept. Only
        ' departments whose ZKUBN is exactly 2 are excluded.
        If gblnBumonZkubnNot2 = True Then
            マスタ_ZKUBN = "  AND  bmn.KAISYA = A.KAISYA  AND  bmn.CD = A.BUMON  AND  NVL(bmn.ZKUBN,0) <> 2" & vbCrLf
        End If

        マスタ_SYOHN = "      AND  syh.KAISYA = A.KAISYA  AND  syh.CD = A.JAN" & vbCrLf
        ' マスタ_SYOHN is always non-empty, so every branch joins SYOHN on company and JAN. A lock
        ' value of 0 matches the product row of the same store; any other value matches only the
        ' store-0 rows.
        If gintSyohnTenpoLock = 0 Then
            マスタ_SYOHN += " AND  syh.TENPO  =  A.TENPO    " & vbCrLf               '店舗別商品マスタ
        Else
            マスタ_SYOHN += " AND  syh.TENPO  =  0          " & vbCrLf               '統一商品マスタ
        End If

        ' A staff value of 0 means no staff filter. The number is appended without quotes.
        If gudt検索条件.lngTANTO <> 0 Then
            マスタ_SYOHN2 = "  AND  syh.TANTO =  " & gudt検索条件.lngTANTO & vbCrLf
        End If


        ' The class filter tests the product master's CLASS, not a transaction column, so it
        ' relies on the SYOHN join conditions being present.
        If gudt検索条件.intClass_Sel <> 0 Then
            マスタ_CLASS = "  AND  syh.CLASS  IN(" & gudt検索条件.strCLASS_CD & ")" & vbCrLf
        End If

        ' The returned text is appended last in each branch's WHERE clause. It must therefore
        ' start with its own AND, as the fragments above do.
        If gudt検索条件.intReport_Sel <> 0 Then
            strWhereReport = fncWhereReport()
        End If

        '-----------------------------------------------------------------------
        ' URTZM→SITZM→IDOTZMのUNIONSQL部分
        '-----------------------------------------------------------------------
        strSQL = ""
        ' The whole statement is wrapped in parentheses, so the returned text is one parenthesized
        ' query that a caller can embed as a derived table.
        strSQL = strSQL & "(                                                              " & vbCrLf
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        strSQL = strSQL & "           tmp.TENPO                   AS  TENPO               " & vbCrLf
        strSQL = strSQL & "     , tmp.JAN                     AS  JAN                 " & vbCrLf
        ' MAX collapses the per-branch maker and supplier values into one per store and JAN. NVL
        ' has already turned missing values into 0.
        strSQL = strSQL & "         , MAX(NVL(tmp.MAKER,0))       AS  MAKER               " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(tmp.SIIRE,0))       AS  SIIRE               " & vbCrLf
        ' Each branch zero-fills the columns owned by the other branches. URI_KOSU is therefore
        ' the URTZM quantity plus zeros, SIR_KOSU comes only from SITZM, and IDO_KOSU comes only
        ' from IDOTZ.
        strSQL = strSQL & "         , SUM(tmp.URI_KOSU)           AS  URI_KOSU            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.URI_DKEI)           AS  URI_DKEI            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.URI_UKEI)           AS  URI_UKEI            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.URI_NEBK)           AS  URI_NEBK            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_KOSU)           AS  SIR_KOSU            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_DKEI)           AS  SIR_DKEI            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_UKEI)           AS  SIR_UKEI            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_KOSU)           AS  IDO_KOSU            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_DKEI)           AS  IDO_DKEI            " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_UKEI)           AS  IDO_UKEI            " & vbCrLf

        ' The _KI_ sums cover the whole outer window from the fiscal start. URI_NEBK has no
        ' cumulative counterpart.
        strSQL = strSQL & "         , SUM(tmp.URI_KI_KOSU)        AS  URI_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.URI_KI_DKEI)        AS  URI_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.URI_KI_UKEI)        AS  URI_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_KI_KOSU)        AS  SIR_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_KI_DKEI)        AS  SIR_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.SIR_KI_UKEI)        AS  SIR_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_KI_KOSU)        AS  IDO_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_KI_DKEI)        AS  IDO_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(tmp.IDO_KI_UKEI)        AS  IDO_KI_UKEI         " & vbCrLf

        ' The three UNION ALL branches below form the derived table tmp, which is regrouped after
        ' the closing parenthesis.
        strSQL = strSQL & "  FROM (                                                       " & vbCrLf

        '-----------------------------------------------------------------------
        ' URTZM
        '-----------------------------------------------------------------------
        strSQL = strSQL & "-- URTZM ------------------------------------------------------" & vbCrLf
        ' Sales branch. Each branch is pre-grouped by store and JAN, so the outer query adds at
        ' most three rows per key.
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        strSQL = strSQL & "           A.TENPO                     AS  TENPO               " & vbCrLf
        strSQL = strSQL & "     , A.JAN                       AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.MAKER,0))       AS  MAKER               " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.SIIRE,0))       AS  SIIRE               " & vbCrLf
        ' The CASE keeps the period sums inside intStart..intEnd while the WHERE clause admits
        ' rows from the earlier fiscal start. For example, with a window of 150 to 180, a row
        ' dated 120 adds 0 here.
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.KOSU, 0) ELSE 0 END) AS URI_KOSU" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.DKEI, 0) ELSE 0 END) AS URI_DKEI" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.URKEI,0) ELSE 0 END) AS URI_UKEI" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.NEBK, 0) ELSE 0 END) AS URI_NEBK" & vbCrLf
        ' The zero placeholders keep all 23 columns in the same order in every branch. UNION ALL
        ' matches columns by position, not by name, so inserting or moving a column in one branch
        ' requires the same change in all three.
        strSQL = strSQL & "         , 0                           AS  SIR_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_UKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_UKEI            " & vbCrLf
        ' These columns have no CASE, so they sum every row the WHERE clause admits, from
        ' intStart年日付 through intEnd.
        strSQL = strSQL & "         , SUM(NVL(A.KOSU, 0))         AS  URI_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.DKEI, 0))         AS  URI_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.URKEI,0))         AS  URI_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_UKEI         " & vbCrLf
        ' SYOHN is joined with a comma. Its join conditions come only from マスタ_SYOHN in the
        ' appended filters; without them, every transaction row would pair with every product row.
        strSQL = strSQL & "  FROM     URTZM A                                             " & vbCrLf
        strSQL = strSQL & "         , SYOHN syh                                           " & vbCrLf

        ' BUMON is added only under the same flag that adds the bmn conditions in マスタ_ZKUBN.
        If gblnBumonZkubnNot2 = True Then
            strSQL = strSQL & "     , BUMON bmn                                           " & vbCrLf
        End If

        strSQL = strSQL & "  WHERE                                                        " & vbCrLf
        strSQL = strSQL & "           A.KAISYA       =       " & gintIni会社 & vbCrLf
        ' The outer window starts at the fiscal start rather than intStart, so the cumulative
        ' columns can be computed in the same scan.
        strSQL = strSQL & "    AND    A.S_DATE       BETWEEN " & intStart年日付 & " AND " & intEnd & vbCrLf
        ' Sales records are limited to these KUBN codes. fncSQL_URI_ALL uses the same list, so the
        ' two must be kept in step for totals and items to agree.
        strSQL = strSQL & "    AND    A.KUBN         IN (1, 11, 2, 12)                    " & vbCrLf
        ' NVL makes rows with a null JAN and rows with JAN 0 both fail this test.
        strSQL = strSQL & "    AND    NVL(A.JAN,0)   <>  0                                " & vbCrLf
        ' Only rows whose DELDATE is 0 are counted.
        strSQL = strSQL & "    AND    A.DELDATE      =   0                                " & vbCrLf

        ' The same set of fragments is appended to all three branches, so each filter narrows
        ' sales, purchases and transfers alike.
        strSQL = strSQL & マスタ_N & マスタ_BU & マスタ_S & マスタ_SEASON & マスタ_BUMON & マスタ_HINBAN & マスタ_ZKUBN & マスタ_SYOHN & マスタ_SYOHN2 & マスタ_CLASS & strWhereReport

        ' Grouping here lets each branch reach the outer query as one row per store and JAN.
        strSQL = strSQL & "  GROUP BY A.TENPO, A.JAN                                  " & vbCrLf

        '-----------------------------------------------------------------------
        ' SITZM
        '-----------------------------------------------------------------------
        strSQL = strSQL & "-- SITZM ------------------------------------------------------" & vbCrLf
        ' UNION ALL keeps every branch row. Plain UNION would merge branch rows that happen to be
        ' identical and add a sort.
        strSQL = strSQL & "UNION ALL                                                      " & vbCrLf
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        strSQL = strSQL & "           A.TENPO                     AS  TENPO               " & vbCrLf
        strSQL = strSQL & "     , A.JAN                       AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.MAKER,0))       AS  MAKER               " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.SIIRE,0))       AS  SIIRE               " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_UKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_NEBK            " & vbCrLf
        ' The purchase amount is taken from UKEI, while the sales branch uses URKEI for the
        ' corresponding column.
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.KOSU, 0) ELSE 0 END) AS SIR_KOSU" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.DKEI, 0) ELSE 0 END) AS SIR_DKEI" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.UKEI, 0) ELSE 0 END) AS SIR_UKEI" & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_UKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_UKEI         " & vbCrLf
        ' These are the cumulative purchase sums over the full window from the fiscal start,
        ' without a CASE.
        strSQL = strSQL & "         , SUM(NVL(A.KOSU, 0))         AS  SIR_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.DKEI, 0))         AS  SIR_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.UKEI, 0))         AS  SIR_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  IDO_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "  FROM     SITZM A                                             " & vbCrLf
        strSQL = strSQL & "         , SYOHN syh                                           " & vbCrLf

        If gblnBumonZkubnNot2 = True Then
            strSQL = strSQL & "     , BUMON bmn                                           " & vbCrLf
        End If

        strSQL = strSQL & "  WHERE                                                        " & vbCrLf
        strSQL = strSQL & "           A.KAISYA       =       " & gintIni会社 & vbCrLf
        strSQL = strSQL & "    AND    A.S_DATE       BETWEEN " & intStart年日付 & " AND " & intEnd & vbCrLf
        ' Purchase records are limited to these KUBN codes. fncSQL_SIR_ALL uses the same list.
        strSQL = strSQL & "    AND    A.KUBN         IN (1, 2, 3, 4, 11, 12)              " & vbCrLf
        strSQL = strSQL & "    AND    NVL(A.JAN,0)   <>  0                                " & vbCrLf
        strSQL = strSQL & "    AND    A.DELDATE      =   0                                " & vbCrLf

        strSQL = strSQL & マスタ_N & マスタ_BU & マスタ_S & マスタ_SEASON & マスタ_BUMON & マスタ_HINBAN & マスタ_ZKUBN & マスタ_SYOHN & マスタ_SYOHN2 & マスタ_CLASS & strWhereReport

        strSQL = strSQL & "  GROUP BY A.TENPO, A.JAN                                  " & vbCrLf


        '-----------------------------------------------------------------------
        ' IDOTZ
        '-----------------------------------------------------------------------
        strSQL = strSQL & "-- IDOTZ ------------------------------------------------------" & vbCrLf
        ' Transfer branch. It has the same column layout as the other two branches, with only the
        ' IDO columns filled.
        strSQL = strSQL & "UNION ALL                                                      " & vbCrLf
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        strSQL = strSQL & "           A.TENPO                     AS  TENPO               " & vbCrLf
        strSQL = strSQL & "     , A.JAN                       AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.MAKER,0))       AS  MAKER               " & vbCrLf
        strSQL = strSQL & "         , MAX(NVL(syh.SIIRE,0))       AS  SIIRE               " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_UKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_NEBK            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KOSU            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_DKEI            " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_UKEI            " & vbCrLf
        ' The period transfer sums use the same intStart..intEnd CASE as the other branches.
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.KOSU, 0) ELSE 0 END) AS IDO_KOSU" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.DKEI, 0) ELSE 0 END) AS IDO_DKEI" & vbCrLf
        strSQL = strSQL & "         , SUM(CASE WHEN A.S_DATE BETWEEN " & intStart & " AND " & intEnd & " THEN NVL(A.UKEI, 0) ELSE 0 END) AS IDO_UKEI" & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  URI_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , 0                           AS  SIR_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.KOSU, 0))         AS  IDO_KI_KOSU         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.DKEI, 0))         AS  IDO_KI_DKEI         " & vbCrLf
        strSQL = strSQL & "         , SUM(NVL(A.UKEI, 0))         AS  IDO_KI_UKEI         " & vbCrLf
        strSQL = strSQL & "  FROM     IDOTZ A                                             " & vbCrLf
        strSQL = strSQL & "         , SYOHN syh                                           " & vbCrLf

        If gblnBumonZkubnNot2 = True Then
            strSQL = strSQL & "     , BUMON bmn                                           " & vbCrLf
        End If

        strSQL = strSQL & "  WHERE                                                        " & vbCrLf
        strSQL = strSQL & "           A.KAISYA       =       " & gintIni会社 & vbCrLf
        strSQL = strSQL & "    AND    A.S_DATE       BETWEEN " & intStart年日付 & " AND " & intEnd & vbCrLf
        ' Transfer records are limited to these KUBN codes, narrowed further on the next line.
        strSQL = strSQL & "    AND    A.KUBN         IN (1, 2, 11, 12, 51)                " & vbCrLf
        ' Under SQL three-valued logic, a row with KUBN 11 and a null FRKUBN gives NOT(TRUE AND
        ' NULL), which is NULL. Such a row is therefore excluded too, while rows with any other
        ' KUBN pass.
        strSQL = strSQL & "    AND    (NOT(A.KUBN = 11 AND A.FRKUBN = 90))                " & vbCrLf      '部内振替(返品)を対象外にする
        strSQL = strSQL & "    AND    NVL(A.JAN,0)   <>  0                                " & vbCrLf
        strSQL = strSQL & "    AND    A.DELDATE      =   0                                " & vbCrLf

        strSQL = strSQL & マスタ_N & マスタ_BU & マスタ_S & マスタ_SEASON & マスタ_BUMON & マスタ_HINBAN & マスタ_ZKUBN & マスタ_SYOHN & マスタ_SYOHN2 & マスタ_CLASS & strWhereReport

        ' The transfer branch is pre-grouped by store and JAN like the other two.
        strSQL = strSQL & "  GROUP BY A.TENPO, A.JAN                                  " & vbCrLf

        ' Closes tmp. The outer GROUP BY then merges the branches into one row for each store and
        ' JAN present in at least one branch.
        strSQL = strSQL & "       )   tmp                                                 " & vbCrLf
        strSQL = strSQL & "  GROUP BY tmp.TENPO, tmp.JAN                              " & vbCrLf
        strSQL = strSQL & ")                                                              " & vbCrLf

        ' The returned text begins with an opening parenthesis and ends with its matching close.
        Return (strSQL)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    'SQL文　作成 (売上全部門合計)
    '   機能：セットアップ情報
    '   返値：SQL文
    '------------------------------------------------------------------------------------------------------------------------
    Private Function fncSQL_URI_ALL() As String
        ' Builds a one-value sales total over all departments. Of the search conditions, only the
        ' store selection and the department ZKUBN exclusion are applied here.
        Dim strSQL As String                    'SQL分

        Dim intStart年日付 As Integer           '期首日付

        Dim intStart, intEnd As Integer         '開始日付,終了日付

        Dim マスタ_TENPO As String              'マスタJ(店舗)
        Dim マスタ_ZKUBN As String              'マスタJ(部門の棚0以外)

        strSQL = ""

        '-----------------------------------------------------------------------
        ' パラメータセット（取り込み期間）
        '-----------------------------------------------------------------------
        intStart年日付 = 0

        ' The period and fiscal-start derivation repeat fncSQL_TRAN step for step, so this total
        ' covers the same window as the cumulative columns.
        intStart = gudt検索条件.int売上期間_F
        intEnd = gudt検索条件.int売上期間_T

        With gobj日付管理

            .mint期首 = gint期首
            .mint締日 = gint締日
            .mint週開始 = gintIni週開始曜日

            .mintStartDate = intStart
            .mintEndDate = intStart
            .Fnc日付範囲取得()          '日付の範囲に該当する月日付情報取得
            .Fnc年月範囲取得()

            intStart年日付 = .mintStart年日付
        End With

        '-----------------------------------------------------------------------
        ' マスタ抽出条件セット
        '-----------------------------------------------------------------------
        マスタ_TENPO = ""
        マスタ_ZKUBN = ""

        ' The store filter matches the one in fncSQL_TRAN, so the total covers the same stores.
        If gudt検索条件.intTenpo_Sel <> 0 Then
            マスタ_TENPO = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbCrLf
        End If

        ' This is the same department exclusion as in fncSQL_TRAN. It needs the BUMON table, which
        ' is added below under the same flag.
        If gblnBumonZkubnNot2 = True Then
            マスタ_ZKUBN = "  AND  bmn.KAISYA = A.KAISYA  AND  bmn.CD = A.BUMON  AND  NVL(bmn.ZKUBN,0) <> 2" & vbCrLf
        End If

        '-----------------------------------------------------------------------
        ' 月計累計の売上全部門合計をもとめる
        '-----------------------------------------------------------------------
        strSQL = ""
        ' The parenthesized SELECT has one column and no GROUP BY, so it yields exactly one row.
        ' When no rows match, SUM returns NULL rather than 0.
        strSQL = strSQL & "(                                                              " & vbCrLf
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        ' The sum uses URKEI, the same column as URI_KI_UKEI, so the two are comparable.
        strSQL = strSQL & "           SUM(NVL(A.URKEI,0))         AS  URI_KI_UKEI_ALL     " & vbCrLf
        ' There is no SYOHN join here, so maker, supplier, season, department, item, staff, class
        ' and report filters do not narrow this total.
        strSQL = strSQL & "  FROM     URTZM A                                             " & vbCrLf

        If gblnBumonZkubnNot2 = True Then
            strSQL = strSQL & "     , BUMON bmn                                           " & vbCrLf
        End If

        strSQL = strSQL & "  WHERE                                                        " & vbCrLf
        strSQL = strSQL & "           A.KAISYA       =       " & gintIni会社 & vbCrLf
        ' The window runs from the fiscal start through intEnd, matching the _KI_ columns rather
        ' than the period columns.
        strSQL = strSQL & "    AND    A.S_DATE       BETWEEN " & intStart年日付 & " AND " & intEnd & vbCrLf
        ' This KUBN list must stay the same as the sales branch in fncSQL_TRAN.
        strSQL = strSQL & "    AND    A.KUBN         IN (1, 11, 2, 12)                    " & vbCrLf
        strSQL = strSQL & "    AND    NVL(A.JAN,0)   <>  0                                " & vbCrLf
        strSQL = strSQL & "    AND    A.DELDATE      =   0                                " & vbCrLf

        ' Only these two fragments are appended; either may be empty.
        strSQL = strSQL & マスタ_TENPO & マスタ_ZKUBN

        ' Closes the scalar subquery.
        strSQL = strSQL & ")                                                              " & vbCrLf

        Return (strSQL)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    'SQL文　作成 (仕入売上全部門合計)
    '   機能：セットアップ情報
    '   返値：SQL文
    '------------------------------------------------------------------------------------------------------------------------
    Private Function fncSQL_SIR_ALL() As String
        ' Builds a one-value purchase total over all departments, with the same window and the
        ' same two filters as fncSQL_URI_ALL.
        Dim strSQL As String                    'SQL分

        Dim intStart年日付 As Integer           '期首日付

        Dim intStart, intEnd As Integer         '開始日付,終了日付

        Dim マスタ_TENPO As String              'マスタJ(店舗)
        Dim マスタ_ZKUBN As String              'マスタJ(部門の棚0以外)

        strSQL = ""

        '-----------------------------------------------------------------------
        ' パラメータセット（取り込み期間）
        '-----------------------------------------------------------------------
        intStart年日付 = 0

        ' The period and fiscal-start derivation repeat fncSQL_TRAN step for step, so this total
        ' covers the same window as the cumulative columns.
        intStart = gudt検索条件.int売上期間_F
        intEnd = gudt検索条件.int売上期間_T

        With gobj日付管理

            .mint期首 = gint期首
            .mint締日 = gint締日
            .mint週開始 = gintIni週開始曜日

            .mintStartDate = intStart
            .mintEndDate = intStart
            .Fnc日付範囲取得()          '日付の範囲に該当する月日付情報取得
            .Fnc年月範囲取得()

            intStart年日付 = .mintStart年日付
        End With

        '-----------------------------------------------------------------------
        ' マスタ抽出条件セット
        '-----------------------------------------------------------------------
        マスタ_TENPO = ""
        マスタ_ZKUBN = ""

        ' The store filter matches the one in fncSQL_TRAN, so the total covers the same stores.
        If gudt検索条件.intTenpo_Sel <> 0 Then
            マスタ_TENPO = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbCrLf
        End If

        ' This is the same department exclusion as in fncSQL_TRAN. It needs the BUMON table, which
        ' is added below under the same flag.
        If gblnBumonZkubnNot2 = True Then
            マスタ_ZKUBN = "  AND  bmn.KAISYA = A.KAISYA  AND  bmn.CD = A.BUMON  AND  NVL(bmn.ZKUBN,0) <> 2" & vbCrLf
        End If

        '-----------------------------------------------------------------------
        ' 月計累計の仕入全部門合計をもとめる
        '-----------------------------------------------------------------------
        strSQL = ""
        ' This SELECT also returns one row, and the value is NULL when no purchase rows match.
        strSQL = strSQL & "(                                                              " & vbCrLf
        strSQL = strSQL & "SELECT                                                         " & vbCrLf
        ' The total sums DKEI, the column behind SIR_KI_DKEI in fncSQL_TRAN, not UKEI.
        strSQL = strSQL & "           SUM(NVL(A.DKEI, 0))         AS  SIR_KI_DKEI_ALL     " & vbCrLf
        ' There is no SYOHN join, so product-master filters do not apply to this total.
        strSQL = strSQL & "  FROM     SITZM A                                             " & vbCrLf

        If gblnBumonZkubnNot2 = True Then
            strSQL = strSQL & "     , BUMON bmn                                           " & vbCrLf
        End If

        strSQL = strSQL & "  WHERE                                                        " & vbCrLf
        strSQL = strSQL & "           A.KAISYA       =       " & gintIni会社 & vbCrLf
        strSQL = strSQL & "    AND    A.S_DATE       BETWEEN " & intStart年日付 & " AND " & intEnd & vbCrLf
        ' This KUBN list must stay the same as the purchase branch in fncSQL_TRAN.
        strSQL = strSQL & "    AND    A.KUBN         IN (1, 2, 3, 4, 11, 12)              " & vbCrLf
        strSQL = strSQL & "    AND    NVL(A.JAN,0)   <>  0                                " & vbCrLf
        strSQL = strSQL & "    AND    A.DELDATE      =   0                                " & vbCrLf

        ' Only the store and department fragments narrow this total.
        strSQL = strSQL & マスタ_TENPO & マスタ_ZKUBN

        strSQL = strSQL & ")                                                              " & vbCrLf

        ' Returns the parenthesized one-column query.
        Return (strSQL)
    End Function

End Class

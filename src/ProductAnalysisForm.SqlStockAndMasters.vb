Option Strict Off
Option Explicit On

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

#Region " 変数定義 "
#End Region

#Region " 集計SQL文(在庫) "
    ''' <summary>
    ''' Builds an inline view, wrapped in parentheses, with one row per store and JAN. KOSU, DKEI
    ''' and UKEI hold the stock as of the end date, and the KI_ columns hold the ZAITZ figures for
    ''' the day before the start-of-year date. The filter fragments built first are appended to each
    ''' UNION ALL branch, so a condition added at the top must also be appended in every branch that
    ''' should honour it.
    ''' </summary>
    Private Function fncSQL_ZAIKO() As String
        Dim strWkWHERE_TENPO As String = ""
        Dim strWkWHERE_MAKER As String = ""
        Dim strWkWHERE_KISETU As String = ""
        Dim strWkWHERE_BUMON As String = ""
        Dim strWkWHERE_HINBAN As String = ""
        Dim strWkWHERE_BUMONZKUBN As String = ""
        Dim strWkWHERE_SYOHN As String = ""
        Dim strWkWHERE_TANTO As String = ""
        Dim strWkWHERE_CLASS As String = ""
        Dim strWkWHERE_REPORT As String = ""
        Dim strWkWHERE_SIIRE As String = ""
        Dim strWkWHERE_SYOHN_MAKER As String = ""
        Dim strWkWHERE_SYOHN_SIIRE As String = ""
        ' Both dates are yyyyMMdd integers from the search conditions. The end date drives the
        ' stock figures, and the start date is used only to find the start of the year.
        Dim intWk開始日付 As Integer = 0
        Dim intWk終了日付 As Integer = 0
        Dim intWk期首日付 As Integer = 0
        Dim intWk_dateB As Integer = 0
        Dim objDate As cls共通.mCls日付管理

        intWk開始日付 = gudt検索条件.int売上期間_F
        intWk終了日付 = gudt検索条件.int売上期間_T

        '期首日付を求める
        objDate = gobj日付管理
        ' The date helper gets the fiscal start, closing day and week start from the globals
        ' before any range call, so the range it works out follows those settings.
        objDate.mint期首 = gint期首
        objDate.mint締日 = gint締日
        objDate.mint週開始 = gintIni週開始曜日
        ' Start and end are both set to the period start, so the year range is worked out for that
        ' one day, not for the whole period.
        objDate.mintStartDate = intWk開始日付
        objDate.mintEndDate = intWk開始日付
        ' The start-of-year date is read from the helper only after both range calls have run.
        objDate.Fnc日付範囲取得()
        objDate.Fnc年月範囲取得()

        intWk期首日付 = objDate.mintStart年日付
        objDate = Nothing

        ' The integer goes through a "0000/00/00" pattern to become a date, loses one day, and is
        ' turned back into yyyyMMdd. For example, 20240401 becomes "2024/04/01", then 2024/03/31,
        ' giving 20240331; 20250101 gives 20241231 across the year change.
        intWk_dateB = CInt(Format(CDate(Format(intWk期首日付, "0000/00/00")).AddDays(-1), "yyyyMMdd"))

        '基本条件
        '--店舗--
        If gudt検索条件.intTenpo_Sel <> 0 Then
            ' Store codes arrive as the comma list built by the store picker, so "3,12" gives "AND
            ' A.TENPO IN(3,12)". With no stores selected the fragment stays empty and every store
            ' is read.
            strWkWHERE_TENPO = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbNewLine
        End If

        'メーカー----------------------------------------------------------------
        If gudt検索条件.intmaker_Sel <> 0 Then
            ' The maker filter is built in two forms. The A. form is used by the SITZM, URTZM and
            ' IDOTZ branches, and the syh. form by the two ZAITZ branches, which filter maker
            ' through the product table.
            strWkWHERE_MAKER = "  AND  A.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbNewLine
            strWkWHERE_SYOHN_MAKER = "  AND  syh.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbNewLine
        End If
        '------------------End

        '仕入先------------------------------------------------------------------
        If gudt検索条件.intSiire_Sel <> 0 Then
            ' Suppliers are split the same way as makers: A.SIIRE for the movement branches and
            ' syh.SIIRE for the ZAITZ branches.
            strWkWHERE_SIIRE = "  AND  A.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbNewLine
            strWkWHERE_SYOHN_SIIRE = "  AND  syh.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbNewLine
        End If
        '------------------End
        If gudt検索条件.intKisetu_Sel <> 0 Then
            ' Season codes are inserted exactly as they are held in strSEASON_CD.
            strWkWHERE_KISETU = " AND  A.KISETU  IN(" & gudt検索条件.strSEASON_CD & ")" & vbNewLine
        End If

        If gudt検索条件.intBumon_Sel <> 0 Then
            strWkWHERE_BUMON = "  AND  A.BUMON  IN(" & gudt検索条件.strBUMON_CD & ")" & vbNewLine
        End If

        If gudt検索条件.intHinban_Sel <> 0 Then
            ' The part-number picker has already upper-cased and quoted the list, so the column is
            ' upper-cased too. For example, "'AB1','CD2'" matches both "ab1" and "AB1".
            strWkWHERE_HINBAN = " AND  UPPER(A.HINBAN)  IN(" & gudt検索条件.strHINBAN_CD & ")" & vbNewLine
        End If

        '部門テーブルによるチェック----------------------------------------------
        If gblnBumonZkubnNot2 = True Then
            ' This condition works only together with the BUMON bmn table, which each branch adds
            ' to its FROM list under the same flag. Rows whose department has ZKUBN 2 are dropped,
            ' and a missing ZKUBN counts as 0 and is kept.
            strWkWHERE_BUMONZKUBN = "  AND  bmn.KAISYA = A.KAISYA  AND  bmn.CD = A.BUMON  AND  NVL(bmn.ZKUBN,0) <> 2" & vbNewLine
        End If
        '------------------End

        '商品テーブルによるチェック----------------------------------------------
        strWkWHERE_SYOHN = "      AND  syh.KAISYA = A.KAISYA  AND  syh.CD = A.JAN" & vbNewLine
        ' Every branch joins SYOHN on company and JAN. With gintSyohnTenpoLock 0 the product row
        ' of the same store is used; any other value uses the product row held under store 0 for
        ' all stores.
        If gintSyohnTenpoLock = 0 Then
            strWkWHERE_SYOHN = strWkWHERE_SYOHN & " AND  syh.TENPO  =  A.TENPO    " & vbNewLine
        Else
            strWkWHERE_SYOHN = strWkWHERE_SYOHN & " AND  syh.TENPO  =  0          " & vbNewLine
        End If
        '------------------End

        '担当----------------------------------------------------------------
        If gudt検索条件.lngTANTO <> 0 Then
            ' The person-in-charge code is a number written straight into the SQL text, and 0
            ' means no filter.
            strWkWHERE_TANTO = "  AND  syh.TANTO =  " & gudt検索条件.lngTANTO & vbNewLine
        End If
        '------------------End

        'クラス------------------------------------------------------------------
        If gudt検索条件.intClass_Sel <> 0 Then
            ' Class codes arrive as the comma list from the class picker, for example "3,12".
            strWkWHERE_CLASS = "  AND  syh.CLASS  IN(" & gudt検索条件.strCLASS_CD & ")" & vbNewLine
        End If
        '------------------End

        'レポート----------------------------------------------------------------
        If gudt検索条件.intReport_Sel <> 0 Then
            ' The report fragment is built only when a report count is set, because fncWhereReport
            ' always returns an AND group.
            strWkWHERE_REPORT = fncWhereReport()
        End If
        '------------------End


        fncSQL_ZAIKO = ""
        ' The outer parentheses let the text be used as a subquery in a FROM list. The text
        ' carries no alias of its own.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "(                                                                                 " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "    SELECT                                                                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "               tmp.TENPO                AS  TENPO                                 " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "         , tmp.JAN                  AS  JAN                                   " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.KOSU)            AS  KOSU                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.DKEI)            AS  DKEI                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.UKEI)            AS  UKEI                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.KI_KOSU)         AS  KI_KOSU                               " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.KI_DKEI)         AS  KI_DKEI                               " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "             , SUM(tmp.KI_UKEI)         AS  KI_UKEI                               " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "      FROM (                                                                      " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- TAN_DATE --------------------------------------------------------  " & vbNewLine
        ' tnr gives every store of the company its latest TANRI date before the end date. The
        ' movement branches then add only rows dated after that date.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            WITH  tnr  AS  (                                                      " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                SELECT     tnp.CD                        AS  TENPO                " & vbNewLine
        ' A store with no matching TANRI row gets NULL from the outer join, and NVL turns it into
        ' 0. Its ZAITZ branch then looks for S_DATE 0, and its movement branches take every dated
        ' row up to the end date.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                         , MAX(NVL(tnr.TAN_DATE,0))      AS  TAN_DATE             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                  FROM     TENPO tnp                                              " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                         , TANRI tnr                                              " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                  WHERE    tnp.KAISYA      =  " & gintIni会社 & vbNewLine
        ' The (+) marks make TANRI the optional side of an Oracle outer join. The date and DELDATE
        ' tests carry (+) too, so they filter TANRI rows without dropping stores.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                    AND    tnr.KAISYA(+)   =  tnp.KAISYA                          " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                    AND    tnr.CD(+)       =  tnp.CD                              " & vbNewLine
        ' The test is strictly before, so a TANRI date equal to the end date is not used. For
        ' example, with end date 20240415 and TANRI dates 20240331 and 20240415, tnr gives
        ' 20240331.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                    AND    tnr.TAN_DATE(+) <  " & intWk終了日付 & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                    AND    tnr.DELDATE(+)  =  0                                   " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                  GROUP BY tnp.CD                                                 " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            )                                                                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- ZAITZ -----------------------------------------------------------  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            SELECT                                                                " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                       A.TENPO                    AS  TENPO                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , A.JAN                      AS  JAN                         " & vbNewLine
        ' This branch gives the base quantity and amounts from the ZAITZ rows dated exactly on the
        ' store's tnr date.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TAKOSU,  0))     AS  KOSU                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TADKEI,  0))     AS  DKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TAUKEI,  0))     AS  UKEI                        " & vbNewLine
        ' Each branch fills the columns it does not own with 0, so every UNION ALL part has the
        ' same eight columns in the same order.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_KOSU                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_DKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_UKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              FROM     ZAITZ A                                                    " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , tnr                                                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SYOHN syh                                                  " & vbNewLine
        ' BUMON bmn must be in the FROM list whenever strWkWHERE_BUMONZKUBN refers to it, so this
        ' test has to match the one that builds that fragment.
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , BUMON bmn                                                  " & vbNewLine
        End If
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbNewLine
        ' Only ZAITZ rows from the tnr date are taken; rows from other dates are left to the
        ' movement branches.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  =  tnr.TAN_DATE                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.DELDATE =  0                                             " & vbNewLine
        ' Each shared fragment starts with AND and ends with a line break, so an empty one leaves
        ' the statement valid and a set one simply adds a condition.
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TENPO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_KISETU
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMON
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_HINBAN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMONZKUBN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN
        ' In the ZAITZ branches, maker and supplier are filtered through syh, while the movement
        ' branches use the A.MAKER and A.SIIRE fragments.
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN_MAKER
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN_SIIRE
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TANTO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_CLASS
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_REPORT
        ' Each branch is grouped by store and JAN before the union, and the outer query then adds
        ' the branches together.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "          GROUP BY A.TENPO, A.JAN                                             " & vbNewLine

        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- SITZM -----------------------------------------------------------  " & vbNewLine
        ' UNION ALL keeps equal rows from different branches, which the outer SUM needs so that
        ' each of them is counted.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            UNION ALL                                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            SELECT                                                                " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                       A.TENPO                    AS  TENPO                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , A.JAN                      AS  JAN                         " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_KOSU                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_DKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_UKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              FROM     SITZM A                                                    " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , tnr                                                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SYOHN syh                                                  " & vbNewLine
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , BUMON bmn                                                  " & vbNewLine
        End If
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbNewLine
        ' Rows after the tnr date, up to and including the end date, are added, so the tnr day
        ' itself comes only from ZAITZ. For example, with tnr date 20240331 and end date 20240415,
        ' rows dated 20240401 to 20240415 are read.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  <= " & intWk終了日付 & vbNewLine
        ' Only these KUBN values are counted; rows with any other value are left out.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.KUBN       IN (1, 2, 3, 4, 11, 12)                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.DELDATE =  0                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TENPO
        ' Movement tables carry their own MAKER and SIIRE columns, so the A. fragments apply here.
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_MAKER
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SIIRE
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_KISETU
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMON
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_HINBAN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMONZKUBN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TANTO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_CLASS
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_REPORT
        fncSQL_ZAIKO = fncSQL_ZAIKO & "          GROUP BY A.TENPO, A.JAN                                             " & vbNewLine

        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- URTZM -----------------------------------------------------------  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            UNION ALL                                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            SELECT                                                                " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                       A.TENPO                    AS  TENPO                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , A.JAN                      AS  JAN                         " & vbNewLine
        ' URTZM amounts are multiplied by -1 so they lower the stock in the outer SUM. For
        ' example, a ZAITZ base of 10, SITZM 5 and URTZM 3 with no IDOTZ rows give KOSU 10 + 5 - 3
        ' = 12.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.KOSU,  0))*-1    AS  KOSU                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.DKEI,  0))*-1    AS  DKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.UKEI,  0))*-1    AS  UKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_KOSU                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_DKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_UKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              FROM     URTZM A                                                    " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , tnr                                                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SYOHN syh                                                  " & vbNewLine
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , BUMON bmn                                                  " & vbNewLine
        End If
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  <= " & intWk終了日付 & vbNewLine
        ' This branch has its own KUBN list of 1, 11, 2 and 12, narrower than the SITZM list.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.KUBN       IN (1, 11, 2, 12)                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.DELDATE =  0                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TENPO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_MAKER
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SIIRE
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_KISETU
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMON
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_HINBAN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMONZKUBN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TANTO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_CLASS
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_REPORT
        fncSQL_ZAIKO = fncSQL_ZAIKO & "          GROUP BY A.TENPO, A.JAN                                             " & vbNewLine

        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- IDOTZ -----------------------------------------------------------  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            UNION ALL                                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            SELECT                                                                " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                       A.TENPO                    AS  TENPO                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , A.JAN                      AS  JAN                         " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_KOSU                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_DKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KI_UKEI                     " & vbNewLine
        ' IDOTZ rows are added with their own sign, not negated, so their direction comes from the
        ' stored values.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              FROM     IDOTZ A                                                    " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , tnr                                                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SYOHN syh                                                  " & vbNewLine
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , BUMON bmn                                                  " & vbNewLine
        End If
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  <= " & intWk終了日付 & vbNewLine
        ' KUBN 51 is accepted here besides the values it shares with the other movement branches.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.KUBN       IN (1, 2, 11, 12, 51)                         " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.DELDATE =  0                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TENPO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_MAKER
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SIIRE
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_KISETU
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMON
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_HINBAN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMONZKUBN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TANTO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_CLASS
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_REPORT
        fncSQL_ZAIKO = fncSQL_ZAIKO & "          GROUP BY A.TENPO, A.JAN                                             " & vbNewLine

        fncSQL_ZAIKO = fncSQL_ZAIKO & "            -- ZAITZ(前期末) ---------------------------------------------------  " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            UNION ALL                                                             " & vbNewLine
        ' This branch fills only the KI_ columns, from ZAITZ rows dated the day before the start
        ' of the year.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "            SELECT                                                                " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                       A.TENPO                    AS  TENPO                       " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , A.JAN                      AS  JAN                         " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  KOSU                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  DKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , 0                          AS  UKEI                        " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TAKOSU,  0))     AS  KI_KOSU                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TADKEI,  0))     AS  KI_DKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SUM(NVL(A.TAUKEI,  0))     AS  KI_UKEI                     " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              FROM     ZAITZ A                                                    " & vbNewLine
        ' There is no tnr join here, because intWk_dateB fixes the date for all stores. A store
        ' gets a row from this branch only when ZAITZ holds a row for it on that exact date.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                     , SYOHN syh                                                  " & vbNewLine
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO = fncSQL_ZAIKO & "                 , BUMON bmn                                                  " & vbNewLine
        End If
        fncSQL_ZAIKO = fncSQL_ZAIKO & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbNewLine

        ' For example, a start-of-year date of 20240401 reads the ZAITZ rows with S_DATE 20240331.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.S_DATE  =  " & intWk_dateB & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & "                AND    A.DELDATE =  0                                             " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TENPO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_KISETU
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMON
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_HINBAN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_BUMONZKUBN
        ' The product join and its store rule are the same as in the other ZAITZ branch, so maker,
        ' supplier, person and class filters apply to the KI_ figures too.
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN_MAKER
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_SYOHN_SIIRE
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_TANTO
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_CLASS
        fncSQL_ZAIKO = fncSQL_ZAIKO & strWkWHERE_REPORT
        fncSQL_ZAIKO = fncSQL_ZAIKO & "          GROUP BY A.TENPO, A.JAN                                             " & vbNewLine

        fncSQL_ZAIKO = fncSQL_ZAIKO & "           )   tmp                                                                " & vbNewLine
        ' The outer GROUP BY sums the five branches per store and JAN. A JAN found in only one
        ' branch still gets a row, with 0 in the columns that branch does not fill.
        fncSQL_ZAIKO = fncSQL_ZAIKO & "  GROUP BY tmp.TENPO, tmp.JAN                                                 " & vbNewLine
        fncSQL_ZAIKO = fncSQL_ZAIKO & ")                                                                                 " & vbNewLine


    End Function
#End Region

#Region " 集計SQL文(汎用) "
    ''' <summary>
    ''' Builds an inline view that totals UKEI from IDOTZ rows with KUBN 11 and FRKUBN 90 inside the
    ''' sales period. With bln品番別 on, the columns are HINBAN, MAKER or SIIRE, and UKEI; with it off
    ''' they are JAN and UKEI. The caller's join and select must follow the same switch.
    ''' </summary>
    Private Function fncSQL_BAIHN() As String
        Dim intWk開始日付 As Integer = 0
        Dim intWk終了日付 As Integer = 0
        Dim strWkWHERE_TENPO As String = ""
        Dim strWkWHERE_MAKER As String = ""
        Dim strWkWHERE_KISETU As String = ""
        Dim strWkWHERE_BUMON As String = ""
        Dim strWkWHERE_HINBAN As String = ""
        Dim strWkWHERE_SIIRE As String = ""

        ' Both ends of the period are used, while the stock figures in fncSQL_ZAIKO read only the
        ' end date.
        intWk開始日付 = gudt検索条件.int売上期間_F
        intWk終了日付 = gudt検索条件.int売上期間_T

        '基本条件
        '--店舗--
        If gudt検索条件.intTenpo_Sel <> 0 Then
            strWkWHERE_TENPO = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbNewLine
        End If

        'メーカー----------------------------------------------------------------
        If gudt検索条件.intmaker_Sel <> 0 Then
            strWkWHERE_MAKER = "  AND  A.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbNewLine
        End If
        '------------------End

        '仕入先------------------------------------------------------------------
        If gudt検索条件.intSiire_Sel <> 0 Then
            strWkWHERE_SIIRE = "  AND  A.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbNewLine
        End If
        '------------------End
        If gudt検索条件.intKisetu_Sel <> 0 Then
            strWkWHERE_KISETU = "  AND  A.KISETU  IN(" & gudt検索条件.strSEASON_CD & ")" & vbNewLine
        End If

        If gudt検索条件.intBumon_Sel <> 0 Then
            strWkWHERE_BUMON = "  AND  A.BUMON  IN(" & gudt検索条件.strBUMON_CD & ")" & vbNewLine
        End If

        If gudt検索条件.intHinban_Sel <> 0 Then
            strWkWHERE_HINBAN = "  AND  UPPER(A.HINBAN)  IN(" & gudt検索条件.strHINBAN_CD & ")" & vbNewLine
        End If


        ' The filters here always use the A. columns of IDOTZ, and no SYOHN join is made.
        fncSQL_BAIHN = ""
        fncSQL_BAIHN = fncSQL_BAIHN & "(                                                              " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "SELECT                                                         " & vbNewLine
        ' The select list and the GROUP BY further down branch on the same two switches and must
        ' stay in step, or the statement would select a column it does not group by.
        If gudt検索条件.bln品番別 = True Then
            fncSQL_BAIHN = fncSQL_BAIHN & "       UPPER(A.HINBAN)             AS  HINBAN              " & vbNewLine
            '会社情報のスイッチメーカーコード、仕入先コード(1:仕入先コード 
            If gintSwitchMakerSiire = 0 Then
                ' gintSwitchMakerSiire 0 keys part numbers by maker, and any other value keys them
                ' by supplier. NVL folds a missing code into 0, so all such rows share one group
                ' per part number.
                fncSQL_BAIHN = fncSQL_BAIHN & "         , NVL(A.MAKER,0)              AS  MAKER          " & vbNewLine
            Else
                fncSQL_BAIHN = fncSQL_BAIHN & "         , NVL(A.SIIRE,0)              AS  SIIRE          " & vbNewLine
            End If
        Else
            fncSQL_BAIHN = fncSQL_BAIHN & "       A.JAN                       AS  JAN                 " & vbNewLine
        End If
        fncSQL_BAIHN = fncSQL_BAIHN & "         , SUM(NVL(A.UKEI ,0))         AS  UKEI                " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "  FROM     IDOTZ A                                             " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "  WHERE                                                        " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "           A.KAISYA       =   " & gintIni会社 & vbNewLine
        ' BETWEEN includes both ends. For example, 20240401 to 20240430 reads the rows of both the
        ' 1st and the 30th.
        fncSQL_BAIHN = fncSQL_BAIHN & "    AND    A.S_DATE       BETWEEN " & intWk開始日付 & " AND " & intWk終了日付 & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "    AND    A.KUBN         =   11                               " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "    AND    NVL(A.FRKUBN,0)=   90                               " & vbNewLine
        ' NVL turns a NULL JAN into 0, so rows without a JAN are dropped along with JAN 0.
        fncSQL_BAIHN = fncSQL_BAIHN & "    AND    NVL(A.JAN,0)   <>  0                                " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & "    AND    A.DELDATE      =   0                                " & vbNewLine
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_TENPO
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_MAKER
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_SIIRE
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_KISETU
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_BUMON
        fncSQL_BAIHN = fncSQL_BAIHN & strWkWHERE_HINBAN
        If gudt検索条件.bln品番別 = True Then
            '会社情報のスイッチメーカーコード、仕入先コード(1:仕入先コード 
            If gintSwitchMakerSiire = 0 Then
                fncSQL_BAIHN = fncSQL_BAIHN & "  GROUP BY NVL(A.MAKER,0), UPPER(A.HINBAN)                                 " & vbNewLine
            Else
                fncSQL_BAIHN = fncSQL_BAIHN & "  GROUP BY NVL(A.SIIRE,0), UPPER(A.HINBAN)                                 " & vbNewLine
            End If
        Else
            ' With the part-number switch off, the view returns one row per JAN.
            fncSQL_BAIHN = fncSQL_BAIHN & "  GROUP BY A.JAN                                           " & vbNewLine
        End If
        ' This parenthesis closes the inline view opened at the top, and the text carries no
        ' alias.
        fncSQL_BAIHN = fncSQL_BAIHN & ")                                                              " & vbNewLine

    End Function
#End Region

    '品番マスタを参照するSQL文
    Private Function fncSQL_HINBAN() As String
        ' Builds an inline view with one row per upper-cased part number, named from the HINBAN
        ' rows that carry that part number's latest SETDATE.
        Dim strWkWHERE_MAKER As String = ""
        Dim strWkWHERE_HINBAN As String = ""


        ' Only the maker list is applied here, whatever gintSwitchMakerSiire holds.
        If gudt検索条件.intmaker_Sel <> 0 Then
            strWkWHERE_MAKER = "  AND  hin.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbNewLine
        End If

        ' The same maker and part-number fragments go into both the hin_list step and the outer
        ' step, so the latest SETDATE is chosen among the filtered rows only.
        If gudt検索条件.intHinban_Sel <> 0 Then
            strWkWHERE_HINBAN = "  AND  UPPER(hin.HINBAN)  IN(" & gudt検索条件.strHINBAN_CD & ")" & vbNewLine
        End If


        fncSQL_HINBAN = ""
        fncSQL_HINBAN = fncSQL_HINBAN & "(                                                              " & vbNewLine
        ' hin_list groups by the upper-cased code, so "ab1" and "AB1" count as one part number,
        ' and it keeps the largest SETDATE of each group.
        fncSQL_HINBAN = fncSQL_HINBAN & "WITH  hin_list AS                                              " & vbNewLine   '品番ごとにSETDATEが最大になるもの
        fncSQL_HINBAN = fncSQL_HINBAN & "  (                                                            " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "    SELECT     UPPER(hin.HINBAN)         AS  HINBAN            " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "             , MAX(hin.SETDATE)          AS  SETDATE           " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "      FROM     HINBAN hin                                      " & vbNewLine
        ' Both steps filter on the company, so SETDATE is compared only within one company's rows.
        fncSQL_HINBAN = fncSQL_HINBAN & "      WHERE    hin.KAISYA        =   " & gintIni会社 & vbNewLine

        fncSQL_HINBAN = fncSQL_HINBAN & strWkWHERE_MAKER
        fncSQL_HINBAN = fncSQL_HINBAN & strWkWHERE_HINBAN

        fncSQL_HINBAN = fncSQL_HINBAN & "      GROUP BY UPPER(hin.HINBAN)                               " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "  )                                                            " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "SELECT     tmp.HINBAN                    AS  HINBAN            " & vbNewLine
        ' When several rows share the latest SETDATE, MAX(NM) keeps the greatest name, leaving one
        ' row per part number.
        fncSQL_HINBAN = fncSQL_HINBAN & "         , MAX(tmp.NM)                   AS  NM                " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "  FROM     (                                                   " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "SELECT     UPPER(hin.HINBAN)             AS  HINBAN            " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "         , hin.NM                        AS  NM                " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "  FROM     HINBAN hin                                          " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "         , hin_list                                            " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "  WHERE    hin.KAISYA        =   " & gintIni会社 & vbNewLine
        ' Rows are matched on the upper-cased code and the exact latest date. For example, "ab1"
        ' set on 20230101 named X and "AB1" set on 20240101 named Y leave only Y, under HINBAN
        ' "AB1".
        fncSQL_HINBAN = fncSQL_HINBAN & "    AND    UPPER(hin.HINBAN) =   hin_list.HINBAN               " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "    AND    hin.SETDATE       =   hin_list.SETDATE              " & vbNewLine

        fncSQL_HINBAN = fncSQL_HINBAN & strWkWHERE_MAKER
        fncSQL_HINBAN = fncSQL_HINBAN & strWkWHERE_HINBAN

        fncSQL_HINBAN = fncSQL_HINBAN & "           ) tmp                                               " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & "  GROUP BY tmp.HINBAN                                          " & vbNewLine
        fncSQL_HINBAN = fncSQL_HINBAN & ")                                                              " & vbNewLine
    End Function

    ''' <summary>
    ''' Turns the report codes into one AND group on syh.REPOT: single codes go into an IN list, and
    ''' from-to codes become BETWEEN ranges joined by OR. For example, the codes 1, 3 and 5-9 give
    ''' roughly "AND ( syh.REPOT IN(1,3) OR (syh.REPOT BETWEEN 5 AND 9) )".
    ''' </summary>
    Private Function fncWhereReport() As String
        Dim strWkWHERE As String = ""
        Dim strWkWHERE_REPORT As String = ""
        Dim strWkWHERE_REPORT2 As String = ""
        Dim strWkAry_REPLACE() As String
        Dim strWkAry_SPLIT() As String
        Dim intI As Integer = 0
        Dim intJ As Integer = 0
        Dim intK As Integer = 0
        Dim intL As Integer = 0

        '-- 通常のレポート --
        For intI = 0 To gudt検索条件.strReportCode.Length - 1
            'レポートコードを","で分割
            strWkAry_REPLACE = Split(gudt検索条件.strReportCode(intI), ",")
            For intJ = 0 To strWkAry_REPLACE.Length - 1
                ' A token with no "-" is a single code, and it is added to the IN list with a
                ' comma, in the order it is met.
                If InStr(strWkAry_REPLACE(intJ), "-") = 0 Then
                    If strWkWHERE_REPORT <> "" Then
                        strWkWHERE_REPORT = strWkWHERE_REPORT & ","
                    End If
                    strWkWHERE_REPORT = strWkWHERE_REPORT & strWkAry_REPLACE(intJ)
                End If
            Next
        Next

        '-- FROM-TOのレポート --
        For intK = 0 To gudt検索条件.strReportCode.Length - 1
            'レポートコードを","で分割
            strWkAry_REPLACE = Split(gudt検索条件.strReportCode(intK), ",")
            ' The second pass walks the same entries again, so all single codes come before all
            ' ranges in the result, however they were mixed.
            For intL = 0 To strWkAry_REPLACE.Length - 1
                If InStr(strWkAry_REPLACE(intL), "-") <> 0 Then
                    If strWkWHERE_REPORT2 <> "" Then
                        strWkWHERE_REPORT2 = strWkWHERE_REPORT2 & " OR "
                    End If
                    ' A range token is cut at "-", and its first two parts become the BETWEEN
                    ' bounds. For example, "5-9" gives 5 AND 9, and anything after a second "-" is
                    ' ignored.
                    strWkAry_SPLIT = Split(strWkAry_REPLACE(intL), "-")
                    strWkWHERE_REPORT2 = strWkWHERE_REPORT2 & "(syh.REPOT BETWEEN " & strWkAry_SPLIT(0) & " AND " & strWkAry_SPLIT(1) & ")"
                End If
            Next
        Next

        ' The group is opened here and closed below, so the IN list and the ranges share one pair
        ' of parentheses and their OR does not spread into the other AND conditions.
        strWkWHERE = "  AND  ( "

        If strWkWHERE_REPORT <> "" Then
            strWkWHERE = strWkWHERE & " syh.REPOT IN(" & strWkWHERE_REPORT & ")"
        End If

        If strWkWHERE_REPORT2 <> "" Then
            ' " OR " is placed only when both parts exist, so ranges alone start right after the
            ' opening parenthesis.
            If strWkWHERE_REPORT <> "" Then
                strWkWHERE = strWkWHERE & " OR "
            End If
            strWkWHERE = strWkWHERE & strWkWHERE_REPORT2
        End If

        ' The fragment ends with a line break, like the other filter fragments it is appended
        ' beside.
        strWkWHERE = strWkWHERE & " )" & vbNewLine

        '返値
        fncWhereReport = strWkWHERE

    End Function


    ''' <summary>
    ''' Opens the shared master picker for one master and returns the chosen code, or -1 when the
    ''' picker closes without a choice. A negative intMaster opens the same master as its positive
    ''' value but changes whether focus moves afterwards. When lblNM is given, it also receives the
    ''' picked name.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long

        ' -1 is the value returned when nothing is picked.
        Dim lngRtn As Long = -1

        ' Both condition slots are cleared first, because gFrmMs_Get is the same form
        ' subHome_Key_Down fills, and it would otherwise keep ranges from its last use.
        With gFrmMs_Get
            '初期化
            .mblnInCond1_Flag = False   'マスタ①検索条件あり
            .mstrInCond1_Name = ""      'マスタ①検索条件名称
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False   'マスタ②検索条件あり
            .mstrInCond2_Name = ""      'マスタ②検索条件名称
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' The sign is dropped for the picker, so -14 opens master 14, while intMaster keeps
            ' its sign for the focus choice below.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1    'マスター種別
            Else
                .mintInMaster = intMaster    'マスター種別

            End If
            .mintInKaisya = gintIni会社

            ' Masters 3 and 5 get a first condition range, 0 to 999 and 0 to 9999. Any other
            ' master opens without a range.
            Select Case .mintInMaster
                Case 3  '店舗
                    .mblnInCond1_Flag = True
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999

                Case 5  '商品
                    .mblnInCond1_Flag = True
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

            End Select

            '条件があれば
            If .mblnInCond1_Flag = True Then
                'フォーム表示位置調整
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If
        End With

        '子フォームを表示
        mblnChk_Cancel = True
        ' The dialog is modal, so the result fields below are read only after it closes.
        ' mblnChk_Cancel is set True before it opens and back to False after it closes.
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False
        With gFrmMs_Get
            If .mblnOutFlag = True Then
                ' Focus moves to the next control after a pick for every master value except -14
                ' and 5. A positive 14 or a negative -5 still moves focus, because the test uses
                ' the signed value.
                Select Case intMaster
                    Case -14 '担当者
                    Case 5  '商品
                    Case Else
                        '次のコントロールへ
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                ' The code is returned as a number, just as the picker gives it, while
                ' subHome_Key_Down formats it into text.
                lngRtn = .mlngOutCD
                If lblNM IsNot Nothing Then
                    ' Trailing blanks are cut from the name before it is shown. When the picker is
                    ' cancelled, the label keeps its text.
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With
        Return lngRtn
    End Function


End Class

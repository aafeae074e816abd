Option Strict Off
Option Explicit On


Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Extensibility

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one query per the current search conditions and adds one row to gdtbMain per result
    ''' row; returns False only when executing the query throws.
    ''' </summary>
    Private Function fnc対象データ取得() As Boolean

        ' Stays True when the query returns no rows.
        fnc対象データ取得 = True

        ' Declared without a value. It is assigned only inside the first Try, and a failure there
        ' leaves the function at once, so the Finally block further down only ever sees a reader
        ' that ExecuteReader returned.
        Dim objDataReader As Oracle.DataAccess.Client.OracleDataReader

        ' A new command is created on each call. Its connection is taken later from
        ' gobjCommDB.mcnnMate, so this must run while gobjCommDB still holds its object; the
        ' FormClosed handler sets it to Nothing.
        Dim objCmd As New Oracle.DataAccess.Client.OracleCommand

        ' Counts the rows read so far and becomes each row's SEQ, so the first result row gets 1,
        ' the second 2, and so on.
        Dim intListCNT As Integer = 0

        '2016.01.22
        '------------------------------------------------
        'TRAN売上月と在庫の月の対応を修正
        'START
        '------------------------------------------------
        Dim intWORK_Start_s As Integer
        ' Holds the end of the requested sales period. Unlike the start, it is never replaced by
        ' the date manager's result.
        Dim intWORK_End_s As Integer
        ' Sales-period length from fnc期間日数 on the requested start and end. It is the multiplier
        ' for stock days.
        Dim intUriKikann As Integer

        ' Stock-period length, measured from the start the date manager returns. It is the
        ' multiplier in the turnover denominator.
        Dim intZaikoKikann As Integer
        '------------------------------------------------
        'TRAN売上月と在庫の月の対応を修正
        'END
        '------------------------------------------------
        Dim decUriUkei_All As Decimal
        ' Purchase share of the period purchase total for the current row. It is reset to 0 when
        ' that total is 0.
        Dim decSirDkKi_All As Decimal
        ' Cross ratio for the current row: the margin rate times the turnover, after rounding. It
        ' feeds profit contribution.
        Dim decKousaHiritsu As Decimal

        ' Stock days for the current row. It is written to ZAIKO_NISSU only when the matching
        ' sales figure is nonzero.
        Dim decZaikoHi_Num As Decimal
        Dim decZaikoHi_Day As Decimal
        ' Profit contribution for the current row. It is rounded and always written to
        ' RIEKI_KOKENDO.
        Dim decRiekiKoken As Decimal

        ' Scratch numerator and denominator, reused by every metric in the row loop. Each metric
        ' assigns them before reading them, so one metric's values never carry into another.
        Dim decSplit1 As Decimal = 0
        Dim decSplit2 As Decimal = 0

        ' Per-row rates. Each is set in both branches of its zero check, so a value from a
        ' previous row never leaks into the cross ratio.
        Dim decRitsu_Riekiritsu As Decimal
        Dim decRitsu_Neirerirtsu As Decimal
        Dim decRitsu_Hudairitsu As Decimal

        ' SQL fragments built from the current search conditions by the fncSQL_ functions. They
        ' are spliced below as row sources under fixed aliases.
        Dim strSQL_TRAN As String
        Dim strSQL_ZAIKO As String
        Dim strSQL_BAIHN As String
        Dim strSQL_HINBAN As String
        Dim strSQL_uri_all As String
        Dim strSQL_sir_all As String

        ' The complete statement, assembled line by line in the order Oracle expects: SELECT,
        ' FROM, WHERE, GROUP BY, ORDER BY.
        Dim strSQL_ALL As String

        ' Each result row gets a fresh row from gdtbMain's schema. It is added only after all its
        ' columns are filled.
        Dim dtrTempData As DataRow

        ' Builds the item-mode display name from name, colour and size.
        Dim strWork2 As String = ""

        ' All locals are reset here, so every call starts from zero regardless of what an earlier
        ' call left.
        intWORK_Start_s = 0
        intWORK_End_s = 0
        intUriKikann = 0
        intZaikoKikann = 0

        decUriUkei_All = 0
        decSirDkKi_All = 0
        decRitsu_Riekiritsu = 0
        decRitsu_Neirerirtsu = 0
        decRitsu_Hudairitsu = 0
        decZaikoHi_Num = 0
        decZaikoHi_Day = 0
        decKousaHiritsu = 0
        decRiekiKoken = 0

        strSQL_ALL = ""
        strSQL_TRAN = ""
        strSQL_ZAIKO = ""
        strSQL_BAIHN = ""
        strSQL_HINBAN = ""
        strSQL_uri_all = ""
        strSQL_sir_all = ""

        'ADD 2017.07 帳票の在庫日数に対する各項目を期間の月数で算出するため
        '-------------------------------------
        '期間開始月を取得
        '-------------------------------------
        intWORK_Start_s = gudt検索条件.int売上期間_F
        ' The requested sales period comes from the shared search conditions set elsewhere. The
        ' end value is used for both period lengths.
        intWORK_End_s = gudt検索条件.int売上期間_T
        ' Must run before the date manager block, which overwrites intWORK_Start_s; this
        ' sales-period length keeps the requested start.
        intUriKikann = fnc期間日数(intWORK_Start_s, intWORK_End_s)

        '------------------------------------------------
        'TRAN売上月と在庫の月の対応を修正
        'START
        '------------------------------------------------
        With gobj日付管理
            ' Settings are written into the shared date manager before its range functions run.
            ' The manager is a global object, so these values stay on it after this function
            ' returns.
            .mint期首 = gint期首
            .mint締日 = gint締日
            '2016.04.06 START 週開始曜日対応 環境設定から取得する
            '日付管理クラスに環境設定で設定された「週開始曜日」情報を渡す。
            .mint週開始 = gintIni週開始曜日
            '2016.04.06 E N D 
            .mintStartDate = intWORK_Start_s
            ' Both bounds are given the start value; the end of the sales period is never passed
            ' to the manager.
            .mintEndDate = intWORK_Start_s
            ' The date range is computed first and the year-month range second. .mintStart年日付 is
            ' read only after both calls have run.
            Call .Fnc日付範囲取得()
            Call .Fnc年月範囲取得()

            ' Only the start is replaced; the stock-period length measured after this block uses
            ' the new start, so turnover and stock days can rest on different lengths.
            intWORK_Start_s = .mintStart年日付

        End With
        '------------------------------------------------
        'TRAN売上月と在庫の月の対応を修正
        'END
        '------------------------------------------------

        intZaikoKikann = fnc期間日数(intWORK_Start_s, intWORK_End_s)

        '-------------------------------------

        strSQL_TRAN = fncSQL_TRAN()
        ' Each string is placed directly before an alias in a FROM list. Each one must therefore
        ' be a complete row source on its own, with the columns the outer SELECT names, such as
        ' TENPO, JAN, MAKER, SIIRE and the _KI_ figures.
        strSQL_ZAIKO = fncSQL_ZAIKO()
        strSQL_BAIHN = fncSQL_BAIHN()
        strSQL_HINBAN = fncSQL_HINBAN()
        strSQL_uri_all = fncSQL_URI_ALL()
        ' sir_all must expose SIR_KI_DKEI_ALL and uri_all must expose URI_KI_UKEI_ALL. The outer
        ' SELECT reads them to produce the grand totals used for the shares.
        strSQL_sir_all = fncSQL_SIR_ALL()

        ' The statement has three levels. The inner tmp merges transactions and stock per store
        ' and item, tmp2 groups that by style or item, and the outer level adds markdown and the
        ' period totals.
        strSQL_ALL = ""

        strSQL_ALL = strSQL_ALL & "SELECT                                                           " & vbCrLf
        strSQL_ALL = strSQL_ALL & "           tmp2.*                                                " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(bhn.UKEI,0)                    AS  BHN_UKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(uri_all.URI_KI_UKEI_ALL,0)     AS  URI_KI_UKEI_ALL" & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(sir_all.SIR_KI_DKEI_ALL,0)     AS  SIR_KI_DKEI_ALL" & vbCrLf
        strSQL_ALL = strSQL_ALL & "  FROM                                                           " & vbCrLf
        strSQL_ALL = strSQL_ALL & "           (                                                     " & vbCrLf
        ' Start of the grouped level tmp2. Its column set depends on whether style mode (bln品番別)
        ' or item mode is chosen.
        strSQL_ALL = strSQL_ALL & "SELECT                                                           " & vbCrLf

        If gudt検索条件.bln品番別 Then
            ' Style codes differing only in case fold into one line, and the bhn join below
            ' compares this upper-cased value.
            strSQL_ALL = strSQL_ALL & "           UPPER(syh.HINBAN)              AS  HINBAN         " & vbCrLf
            ' When several items in a style carry different names, MAX keeps one of them so the
            ' grouped row has a single name.
            strSQL_ALL = strSQL_ALL & "         , MAX(NVL(syh.NM,' '))           AS  HINBAN_NM      " & vbCrLf
            ' When the switch is 0, maker is part of the style grouping key and supplier goes
            ' through MAX. When it is set, the roles are swapped.
            If gintSwitchMakerSiire = 0 Then
                strSQL_ALL = strSQL_ALL & "         , NVL(tmp.MAKER,0)              AS  MAKER          " & vbCrLf
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(tmp.SIIRE,0))              AS  SIIRE          " & vbCrLf
            Else
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(tmp.MAKER,0))              AS  MAKER          " & vbCrLf
                strSQL_ALL = strSQL_ALL & "         , NVL(tmp.SIIRE,0)              AS  SIIRE          " & vbCrLf
            End If
        Else
            ' Item mode groups by CD alone, so maker and supplier come through MAX and an item
            ' under several makers shows the largest code.
            strSQL_ALL = strSQL_ALL & "           syh.CD                         AS  JAN            " & vbCrLf
            strSQL_ALL = strSQL_ALL & "         , MAX(NVL(syh.NM,' '))           AS  JAN_NM         " & vbCrLf
            strSQL_ALL = strSQL_ALL & "         , MAX(NVL(syh.HINBAN,' '))       AS  HINBAN         " & vbCrLf
            ' When gblnColorNameType is true, the colour text comes straight from SYOHN. Otherwise
            ' it is the name looked up through sn1, which is joined only in that case.
            If gblnColorNameType Then
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(syh.COLOR,' '))    AS  COLOR          " & vbCrLf
            Else
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(sn1.NM,' '))       AS  COLOR          " & vbCrLf
            End If
            ' The same choice as for colour applies to size, using syh.SSIZE or the sn2 lookup.
            If gblnSizeNameType Then
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(syh.SSIZE,' '))    AS  SSIZE          " & vbCrLf
            Else
                strSQL_ALL = strSQL_ALL & "         , MAX(NVL(sn2.NM,' '))       AS  SSIZE          " & vbCrLf
            End If
            strSQL_ALL = strSQL_ALL & "         , MAX(NVL(tmp.MAKER,0))              AS  MAKER          " & vbCrLf
            strSQL_ALL = strSQL_ALL & "         , MAX(NVL(tmp.SIIRE,0))              AS  SIIRE          " & vbCrLf
        End If

        ' Every amount is summed over all stores and items falling into one group. NVL makes
        ' missing values count as 0 rather than turn the sum NULL.
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_KOSU,0))           AS  URI_KOSU       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_DKEI,0))           AS  URI_DKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_UKEI,0))           AS  URI_UKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_NEBK,0))           AS  URI_NEBK       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_KOSU,0))           AS  SIR_KOSU       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_DKEI,0))           AS  SIR_DKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_UKEI,0))           AS  SIR_UKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_KOSU,0))           AS  IDO_KOSU       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_DKEI,0))           AS  IDO_DKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_UKEI,0))           AS  IDO_UKEI       " & vbCrLf
        ' The _KI_ figures are period totals from the same trn source. They drive the shares,
        ' period cost and retail, and turnover.
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_KI_KOSU,0))        AS  URI_KI_KOSU    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_KI_DKEI,0))        AS  URI_KI_DKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.URI_KI_UKEI,0))        AS  URI_KI_UKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_KI_KOSU,0))        AS  SIR_KI_KOSU    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_KI_DKEI,0))        AS  SIR_KI_DKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.SIR_KI_UKEI,0))        AS  SIR_KI_UKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_KI_KOSU,0))        AS  IDO_KI_KOSU    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_KI_DKEI,0))        AS  IDO_KI_DKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.IDO_KI_UKEI,0))        AS  IDO_KI_UKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_KOSU,0))           AS  ZAI_KOSU       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_DKEI,0))           AS  ZAI_DKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_UKEI,0))           AS  ZAI_UKEI       " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_KI_KOSU,0))        AS  ZAI_KI_KOSU    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_KI_DKEI,0))        AS  ZAI_KI_DKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , SUM(NVL(tmp.ZAI_KI_UKEI,0))        AS  ZAI_KI_UKEI    " & vbCrLf
        strSQL_ALL = strSQL_ALL & "  FROM                                                           " & vbCrLf
        strSQL_ALL = strSQL_ALL & "           (                                                     " & vbCrLf
        ' The innermost level pairs each store and item's transaction totals with its stock
        ' totals.
        strSQL_ALL = strSQL_ALL & "SELECT                                                           " & vbCrLf
        strSQL_ALL = strSQL_ALL & "           TENPO                                                 " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , JAN                                               " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.MAKER,0)              AS  MAKER               " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIIRE,0)              AS  SIIRE               " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_KOSU,0)           AS  URI_KOSU            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_DKEI,0)           AS  URI_DKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_UKEI,0)           AS  URI_UKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_NEBK,0)           AS  URI_NEBK            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_KOSU,0)           AS  SIR_KOSU            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_DKEI,0)           AS  SIR_DKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_UKEI,0)           AS  SIR_UKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_KOSU,0)           AS  IDO_KOSU            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_DKEI,0)           AS  IDO_DKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_UKEI,0)           AS  IDO_UKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_KI_KOSU,0)        AS  URI_KI_KOSU         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_KI_DKEI,0)        AS  URI_KI_DKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.URI_KI_UKEI,0)        AS  URI_KI_UKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_KI_KOSU,0)        AS  SIR_KI_KOSU         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_KI_DKEI,0)        AS  SIR_KI_DKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.SIR_KI_UKEI,0)        AS  SIR_KI_UKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_KI_KOSU,0)        AS  IDO_KI_KOSU         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_KI_DKEI,0)        AS  IDO_KI_DKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(trn.IDO_KI_UKEI,0)        AS  IDO_KI_UKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.KOSU,0)               AS  ZAI_KOSU            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.DKEI,0)               AS  ZAI_DKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.UKEI,0)               AS  ZAI_UKEI            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.KI_KOSU,0)            AS  ZAI_KI_KOSU         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.KI_DKEI,0)            AS  ZAI_KI_DKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         , NVL(zai.KI_UKEI,0)            AS  ZAI_KI_UKEI         " & vbCrLf
        strSQL_ALL = strSQL_ALL & "  FROM                                                           " & vbCrLf
        ' The transaction fragment is the left side of the full outer join.
        strSQL_ALL = strSQL_ALL & "           " & strSQL_TRAN & "    trn                            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "           FULL OUTER JOIN                                       " & vbCrLf
        ' FULL OUTER JOIN with USING merges TENPO and JAN into single columns, which is why they
        ' are selected unqualified above; lines with only transactions or only stock both survive,
        ' the missing side turned into 0 by NVL.
        strSQL_ALL = strSQL_ALL & "           " & strSQL_ZAIKO & "   zai  USING(TENPO, JAN)     " & vbCrLf
        ' Closes the merged store and item rows as tmp, the base for grouping.
        strSQL_ALL = strSQL_ALL & "           )   tmp                                               " & vbCrLf
        ' SYOHN and SNAME use comma joins, so their join conditions and outer-join marks sit in
        ' the WHERE clause below.
        strSQL_ALL = strSQL_ALL & "         , SYOHN  syh                                        " & vbCrLf
        ' These SNAME aliases are added under the same conditions as the sn1.NM and sn2.NM columns
        ' above and the sn1 and sn2 conditions below. All three places must change together.
        If Not gblnColorNameType Then
            strSQL_ALL = strSQL_ALL & "     , SNAME  sn1                                        " & vbCrLf
        End If
        If Not gblnSizeNameType Then
            strSQL_ALL = strSQL_ALL & "     , SNAME  sn2                                        " & vbCrLf
        End If
        strSQL_ALL = strSQL_ALL & "  WHERE                                                      " & vbCrLf
        ' The company number is concatenated into the SQL text as a literal, not passed as a bind
        ' parameter.
        strSQL_ALL = strSQL_ALL & "           syh.KAISYA  =   " & gintIni会社 & vbCrLf
        ' syh is joined without (+), so a store and item pair with no SYOHN row for the company is
        ' dropped from every total.
        strSQL_ALL = strSQL_ALL & "    AND    syh.CD      =   tmp.JAN                           " & vbCrLf
        ' When the lock is set, every store is matched to the store-0 SYOHN row instead of its
        ' own.
        If gintSyohnTenpoLock = 0 Then
            strSQL_ALL = strSQL_ALL & "    AND    syh.TENPO   =   tmp.TENPO                     " & vbCrLf
        Else
            strSQL_ALL = strSQL_ALL & "    AND    syh.TENPO   =   0                             " & vbCrLf
        End If
        If Not gblnColorNameType Then
            ' The (+) marks put sn1 on the optional side, so a missing name row leaves the item in
            ' the result.
            strSQL_ALL = strSQL_ALL & "    AND    sn1.KAISYA(+) =   " & gintIni会社 & vbCrLf
            strSQL_ALL = strSQL_ALL & "    AND    sn1.MAIN(+)   =   8                           " & vbCrLf
            strSQL_ALL = strSQL_ALL & "    AND    sn1.SUB(+)    =   syh.COLONO                  " & vbCrLf
            ' Outer joins keep items whose colour or size number has no name; number 0 never
            ' matches, leaving the name NULL and shown as ' '.
            strSQL_ALL = strSQL_ALL & "    AND    sn1.SUB(+)    <>  0                           " & vbCrLf
        End If
        If Not gblnSizeNameType Then
            ' The same outer lookup applies for sizes through sn2, keyed on syh.SIZENO.
            strSQL_ALL = strSQL_ALL & "    AND    sn2.KAISYA(+) =   " & gintIni会社 & vbCrLf
            strSQL_ALL = strSQL_ALL & "    AND    sn2.MAIN(+)   =   6                           " & vbCrLf
            strSQL_ALL = strSQL_ALL & "    AND    sn2.SUB(+)    =   syh.SIZENO                  " & vbCrLf
            strSQL_ALL = strSQL_ALL & "    AND    sn2.SUB(+)    <>  0                           " & vbCrLf
        End If
        ' The GROUP BY here has to match the non-aggregated columns chosen in the SELECT branches
        ' above, or Oracle rejects the statement.
        If gudt検索条件.bln品番別 Then
            If gintSwitchMakerSiire = 0 Then
                ' The GROUP BY expression must match the bare MAKER or SIIRE column selected
                ' above; the other one is wrapped in MAX for that reason.
                strSQL_ALL = strSQL_ALL & "  GROUP BY NVL(tmp.MAKER,0), UPPER(syh.HINBAN)                                 " & vbCrLf
            Else
                strSQL_ALL = strSQL_ALL & "  GROUP BY NVL(tmp.SIIRE,0), UPPER(syh.HINBAN)                                 " & vbCrLf
            End If
        Else
            ' In item mode each item code is one line, and every other descriptive column is
            ' aggregated through MAX.
            strSQL_ALL = strSQL_ALL & "  GROUP BY syh.CD                                            " & vbCrLf
        End If
        strSQL_ALL = strSQL_ALL & "           )   tmp2                                              " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         ,                                                       " & vbCrLf
        ' bhn is joined with outer-join marks in the WHERE clause below, unlike uri_all and
        ' sir_all.
        strSQL_ALL = strSQL_ALL & strSQL_BAIHN & "   bhn                                            " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         ,                                                       " & vbCrLf
        strSQL_ALL = strSQL_ALL & strSQL_uri_all & "   uri_all                                      " & vbCrLf
        strSQL_ALL = strSQL_ALL & "         ,                                                       " & vbCrLf
        ' uri_all and sir_all are joined with no condition, so each must return exactly one row:
        ' no row empties the whole result, and several rows repeat every line.
        strSQL_ALL = strSQL_ALL & strSQL_sir_all & "   sir_all                                      " & vbCrLf
        ' Besides the markdown join conditions, this WHERE also carries the ORDER BY for each
        ' mode.
        strSQL_ALL = strSQL_ALL & "  WHERE                                                          " & vbCrLf
        If gudt検索条件.bln品番別 Then
            ' Outer join, so lines with no markdown keep BHN_UKEI 0 through NVL; maker or supplier
            ' must also match, as it is part of the grouping key.
            strSQL_ALL = strSQL_ALL & "           tmp2.HINBAN =   bhn.HINBAN(+)                     " & vbCrLf
            If gintSwitchMakerSiire = 0 Then
                strSQL_ALL = strSQL_ALL & "       AND tmp2.MAKER =   bhn.MAKER(+)                     " & vbCrLf
                ' This order fixes the SEQ numbering given below.
                strSQL_ALL = strSQL_ALL & "  ORDER BY tmp2.HINBAN, tmp2.MAKER                                       " & vbCrLf
            Else
                strSQL_ALL = strSQL_ALL & "       AND tmp2.SIIRE =   bhn.SIIRE(+)                     " & vbCrLf
                strSQL_ALL = strSQL_ALL & "  ORDER BY tmp2.HINBAN, tmp2.SIIRE                                       " & vbCrLf
            End If
        Else
            ' In item mode the markdown is matched on item code alone, and lines are ordered by
            ' item code.
            strSQL_ALL = strSQL_ALL & "           tmp2.JAN    =   bhn.JAN(+)                        " & vbCrLf
            strSQL_ALL = strSQL_ALL & "  ORDER BY tmp2.JAN                                          " & vbCrLf
        End If

        ' The full statement is logged before execution.
        gobjCommDB.psbログ出力("SQL, " & strSQL_ALL)

        ' Only query execution is guarded; a failure while reading rows is not caught here, but
        ' the reader is closed either way.
        Try
            'SQL文の設定
            With objCmd
                ' The statement runs as plain text on the shared connection, with no parameters
                ' attached.
                .CommandType = CommandType.Text
                .CommandText = strSQL_ALL
                .Connection = gobjCommDB.mcnnMate
            End With

            'SQL文の実行
            objDataReader = objCmd.ExecuteReader()

        Catch oraex As Exception
            ' The failure is logged with the program ID and the function returns False. No row has
            ' been added to gdtbMain at this point.
            gobjCommDB.psbログ出力(gstrPGMID & ",データ検索SQL 異常終了")
            fnc対象データ取得 = False
            Exit Function
        End Try

        ' The counter is reset just before reading, so SEQ restarts at 1 for each call.
        intListCNT = 0

        Try
        ' Each reader row becomes one gdtbMain row. An empty result simply skips the loop and
        ' leaves the return value True.
        Do Until objDataReader.Read = False

            intListCNT = intListCNT + 1

            ' NewRow takes gdtbMain's schema. Every column name written below, such as SEQ, HINBAN
            ' and KOSEI_URIAGE, must exist in that table.
            dtrTempData = gdtbMain.NewRow
            ' SEQ follows the SQL ORDER BY, e.g. the third row read gets 3.
            dtrTempData.Item("SEQ") = intListCNT

            If gudt検索条件.bln品番別 Then
                '品番
                If Not IsDBNull(objDataReader("HINBAN")) Then
                    ' Option Strict Off lets Trim take the reader's object value directly. A value
                    ' that is all spaces is stored as an empty string.
                    If Trim(objDataReader("HINBAN")) = "" Then
                        dtrTempData.Item("HINBAN") = ""
                    Else
                        dtrTempData.Item("HINBAN") = Trim(objDataReader("HINBAN"))
                    End If
                Else
                    dtrTempData.Item("HINBAN") = ""
                End If
                ' A style line has no single item code, so JAN is 0.
                dtrTempData.Item("JAN") = 0

                ' A style line's name goes into JAN_NM, the same column item mode uses, so display
                ' code reads one column in both modes.
                If Not IsDBNull(objDataReader("HINBAN_NM")) Then
                    If Trim(objDataReader("HINBAN_NM")) = "" Then
                        ' Blank or missing names are shown as "未登録".
                        dtrTempData.Item("JAN_NM") = "未登録"
                    Else
                        dtrTempData.Item("JAN_NM") = Trim(objDataReader("HINBAN_NM"))
                    End If
                Else
                    dtrTempData.Item("JAN_NM") = "未登録"
                End If
            Else
                '品番
                If Not IsDBNull(objDataReader("HINBAN")) Then
                    If Trim(objDataReader("HINBAN")) = "" Then
                        dtrTempData.Item("HINBAN") = ""
                    Else
                        dtrTempData.Item("HINBAN") = Trim(objDataReader("HINBAN"))
                    End If
                Else
                    dtrTempData.Item("HINBAN") = ""
                End If
                ' JAN cannot be NULL here, since it is the grouping key syh.CD, which the WHERE
                ' clause equates to tmp.JAN.
                dtrTempData.Item("JAN") = CLng(objDataReader("JAN"))

                ' Name, colour and size are each joined with a space even when empty, e.g.
                ' "Shirt", no colour, "M" gives "Shirt  M".
                strWork2 = ""
                ' A missing or blank name becomes "未登録". Colour and size are then appended with a
                ' leading space each.
                If Not IsDBNull(objDataReader("JAN_NM")) Then
                    If Trim(objDataReader("JAN_NM")) = "" Then
                        strWork2 = strWork2 & "未登録"
                    Else
                        strWork2 = strWork2 & Trim(objDataReader("JAN_NM"))
                    End If
                Else
                    strWork2 = strWork2 & "未登録"
                End If

                ' A missing colour still adds one space, which keeps the size after the same gap.
                If Not IsDBNull(objDataReader("COLOR")) Then
                    If Trim(objDataReader("COLOR")) = "" Then
                        strWork2 = strWork2 & " "
                    Else
                        strWork2 = strWork2 & " " & Trim(objDataReader("COLOR"))
                    End If
                Else
                    strWork2 = strWork2 & " "
                End If

                If Not IsDBNull(objDataReader("SSIZE")) Then
                    If Trim(objDataReader("SSIZE")) = "" Then
                        strWork2 = strWork2 & " "
                    Else
                        strWork2 = strWork2 & " " & Trim(objDataReader("SSIZE"))
                    End If
                Else
                    strWork2 = strWork2 & " "

                End If

                dtrTempData.Item("JAN_NM") = strWork2
            End If

            ' The MAKER column holds the supplier code when the switch is set.
            If gintSwitchMakerSiire = 0 Then
                ' MAKER and SIIRE were wrapped in NVL in the SQL, so CInt here never meets NULL.
                dtrTempData.Item("MAKER") = CInt(objDataReader("MAKER"))
            Else
                dtrTempData.Item("MAKER") = CInt(objDataReader("SIIRE"))
            End If

            '売上高数
            dtrTempData.Item("URIAGE_KOSU") = CDec(objDataReader("URI_KOSU"))
            '売上高金額
            dtrTempData.Item("URIAGE_DKEI") = CDec(objDataReader("URI_DKEI"))
            '売上高売価
            dtrTempData.Item("URIAGE_UKEI") = CDec(objDataReader("URI_UKEI"))
            '仕入高数
            dtrTempData.Item("SIIRE_KOSU") = CDec(objDataReader("SIR_KOSU"))
            '仕入高金額
            dtrTempData.Item("SIIRE_DKEI") = CDec(objDataReader("SIR_DKEI"))
            '仕入高売価
            dtrTempData.Item("SIIRE_UKEI") = CDec(objDataReader("SIR_UKEI"))
            '移動高数
            dtrTempData.Item("IDO_KOSU") = CDec(objDataReader("IDO_KOSU"))
            '移動高金額
            dtrTempData.Item("IDO_DKEI") = CDec(objDataReader("IDO_DKEI"))
            '移動高売価
            dtrTempData.Item("IDO_UKEI") = CDec(objDataReader("IDO_UKEI"))
            '売上値引額
            dtrTempData.Item("URIAGE_NEBIKI") = CDec(objDataReader("URI_NEBK"))
            '売変差額
            dtrTempData.Item("BAIHEN_SAGAKU") = CDec(objDataReader("BHN_UKEI"))
            '在庫数
            dtrTempData.Item("ZAIKO_KOSU") = CDec(objDataReader("ZAI_KOSU"))
            '在庫金額
            dtrTempData.Item("ZAIKO_DKEI") = CDec(objDataReader("ZAI_DKEI"))
            '在庫売価
            dtrTempData.Item("ZAIKO_UKEI") = CDec(objDataReader("ZAI_UKEI"))

            '構成比（売上）
            If CDec(objDataReader("URI_KI_UKEI_ALL")) = 0 Then
                ' Reset because a value left from the previous row would otherwise feed
                ' RIEKI_KOKENDO below; KOSEI_URIAGE itself stays unset.
                decUriUkei_All = 0
            Else
                ' Share of the sales total in percent, e.g. 250 of 1000 gives 25, then rounded
                ' with mintInKETA 3.
                decSplit1 = (CDec(objDataReader("URI_KI_UKEI")) * 100) / CDec(objDataReader("URI_KI_UKEI_ALL"))

                ' The shared rounding helper is used the same way every time: set the value, type
                ' and digits, call sub4Out5In, then read mdecOutData. Each use sets all three
                ' inputs before calling, so nothing relies on an earlier use.
                With gobj共通4Out5in
                    .mdecInData = decSplit1
                    .mintInType = 1
                    .mintInKETA = 3
                    Call .sub4Out5In()

                    decUriUkei_All = .mdecOutData
                    dtrTempData.Item("KOSEI_URIAGE") = decUriUkei_All
                End With
            End If

            '構成比（仕入）
            If CDec(objDataReader("SIR_KI_DKEI_ALL")) = 0 Then
                ' When the purchase total is 0, the share is reset and KOSEI_SIIRE is left unset
                ' for this row.
                decSirDkKi_All = 0
            Else
                decSplit1 = (CDec(objDataReader("SIR_KI_DKEI")) * 100) / CDec(objDataReader("SIR_KI_DKEI_ALL"))

                '端数処理
                With gobj共通4Out5in
                    .mdecInData = decSplit1
                    .mintInType = 1
                    .mintInKETA = 3
                    Call .sub4Out5In()

                    decSirDkKi_All = .mdecOutData
                    dtrTempData.Item("KOSEI_SIIRE") = decSirDkKi_All
                End With
            End If

            ' The same cost, retail or quantity choice drives turnover and stock days below, so
            ' all three stay on one basis.
            If gudt検索条件.bln在庫回転率_原価 = True Then
                '期首在庫
                dtrTempData.Item("KISYU_ZAIKO") = CDec(objDataReader("ZAI_KI_DKEI"))

            ElseIf gudt検索条件.bln在庫回転率_売価 = True Then
                '期首在庫
                dtrTempData.Item("KISYU_ZAIKO") = CDec(objDataReader("ZAI_KI_UKEI"))
            Else
                '期首在庫
                dtrTempData.Item("KISYU_ZAIKO") = CDec(objDataReader("ZAI_KI_KOSU"))

            End If
            '粗利益額
            dtrTempData.Item("ARARIEKI") = CDec(objDataReader("URI_UKEI")) - CDec(objDataReader("URI_DKEI"))
            '仕入高（原価）
            dtrTempData.Item("KIKAN_SIIRE") = CDec(objDataReader("SIR_KI_DKEI"))
            '売上高（原価）
            dtrTempData.Item("KIKAN_GENKA") = CDec(objDataReader("URI_KI_DKEI"))
            '売上高（売価）
            dtrTempData.Item("KIKAN_BAIKA") = CDec(objDataReader("URI_KI_UKEI"))

            '率（利益）
            If CDec(objDataReader("URI_UKEI")) = 0 Then
                ' With no retail sales the margin rate is 0 and RITSU_RIEKI is left unset, but the
                ' 0 still enters the cross ratio below.
                decRitsu_Riekiritsu = 0
            Else
                ' Margin rate, e.g. retail 1000 and cost 600 give 40.
                decSplit1 = ((CDec(objDataReader("URI_UKEI")) - CDec(objDataReader("URI_DKEI"))) * 100) / CDec(objDataReader("URI_UKEI"))

                '端数処理
                With gobj共通4Out5in
                    .mdecInData = decSplit1
                    .mintInType = 1
                    .mintInKETA = 1
                    Call .sub4Out5In()

                    decRitsu_Riekiritsu = .mdecOutData
                    dtrTempData.Item("RITSU_RIEKI") = decRitsu_Riekiritsu
                End With
            End If

            ' Markup rate over stock, sales and discounts, e.g. stock 500/300, sales 1000/600 and
            ' discount 100 give 700 / 1600 = 43.75 before rounding.
            decSplit1 = CDec(objDataReader("ZAI_UKEI")) + CDec(objDataReader("URI_UKEI")) + CDec(objDataReader("URI_NEBK"))
            '率（値入高）
            If decSplit1 = 0 Then
                ' With no stock, sales or discount, the markup rate is 0 and RITSU_NEIRE is left
                ' unset.
                decRitsu_Neirerirtsu = 0
            Else
                decSplit2 = (CDec(objDataReader("ZAI_UKEI")) - CDec(objDataReader("ZAI_DKEI"))) + (CDec(objDataReader("URI_UKEI")) - CDec(objDataReader("URI_DKEI"))) + CDec(objDataReader("URI_NEBK"))

                '端数処理
                With gobj共通4Out5in
                    ' The rate is computed as numerator times 100 over the denominator and rounded
                    ' to mintInKETA 1, e.g. 43.75 in the example above.
                    .mdecInData = (decSplit2 * 100) / decSplit1
                    .mintInType = 1
                    .mintInKETA = 1
                    Call .sub4Out5In()

                    decRitsu_Neirerirtsu = .mdecOutData
                    dtrTempData.Item("RITSU_NEIRE") = decRitsu_Neirerirtsu
                End With
            End If

            '率（札入）
            If CDec(objDataReader("SIR_UKEI")) = 0 Then
                ' The tag-markup rate compares purchase retail with purchase cost, e.g. retail 800
                ' and cost 500 give 37.5. With no purchase retail it is 0 and unset.
                decRitsu_Hudairitsu = 0
            Else
                ' The difference is taken before multiplying by 100, then divided by purchase
                ' retail.
                decSplit1 = ((CDec(objDataReader("SIR_UKEI")) - CDec(objDataReader("SIR_DKEI"))) * 100) / CDec(objDataReader("SIR_UKEI"))

                '端数処理
                With gobj共通4Out5in
                    .mdecInData = decSplit1
                    .mintInType = 1
                    .mintInKETA = 1
                    Call .sub4Out5In()

                    decRitsu_Hudairitsu = .mdecOutData
                    dtrTempData.Item("RITSU_HUDAIRE") = decRitsu_Hudairitsu
                End With
            End If


            ' Turnover annualised over the stock period, e.g. sales 600, opening 200 and closing
            ' 400 (average 300), length 73 give 600 × 365 / (300 × 73) = 10.
            If gudt検索条件.bln在庫回転率_原価 = True Then
                ' Period cost of sales is scaled by 365 so the rate is per year, whatever the
                ' length of the stock period.
                decSplit1 = (CDec(objDataReader("URI_KI_DKEI")) * 365)
                ' The opening stock (ZAI_KI) and closing stock are averaged, then multiplied by
                ' the stock-period length, e.g. (200 + 400) / 2 × 73 = 21900.
                decSplit2 = (CDec(objDataReader("ZAI_KI_DKEI")) + CDec(objDataReader("ZAI_DKEI"))) / 2 * intZaikoKikann

            ElseIf gudt検索条件.bln在庫回転率_売価 = True Then
                decSplit1 = (CDec(objDataReader("URI_KI_UKEI")) * 365)
                decSplit2 = (CDec(objDataReader("ZAI_KI_UKEI")) + CDec(objDataReader("ZAI_UKEI"))) / 2 * intZaikoKikann
            Else
                decSplit1 = (CDec(objDataReader("URI_KI_KOSU")) * 365)
                decSplit2 = (CDec(objDataReader("ZAI_KI_KOSU")) + CDec(objDataReader("ZAI_KOSU"))) / 2 * intZaikoKikann
            End If
            '在庫回転率
            If decSplit2 = 0 Then
                ' Here decZaikoHi_Day holds the turnover rate. When there is no average stock or a
                ' zero period length it is 0 and ZAIKO_KAITENRITSU is left unset.
                decZaikoHi_Day = 0
            Else
                With gobj共通4Out5in
                    ' Continuing the example, 219000 / 21900 gives 10, rounded to one digit.
                    .mdecInData = decSplit1 / decSplit2
                    .mintInType = 1
                    .mintInKETA = 1
                    Call .sub4Out5In()

                    decZaikoHi_Day = .mdecOutData
                    dtrTempData.Item("ZAIKO_KAITENRITSU") = decZaikoHi_Day
                End With
            End If
            '在庫日数
            If gudt検索条件.bln在庫回転率_原価 = True Then
                ' Stock days use closing stock against sales of the requested period, e.g. stock
                ' 300, sales 600 and length 30 give 15.
                decSplit1 = (CDec(objDataReader("ZAI_DKEI")) * intUriKikann)
                ' The basis follows the same cost, retail or quantity choice, e.g. closing cost
                ' stock times the sales-period length over sales at cost.
                decSplit2 = CDec(objDataReader("URI_DKEI"))

            ElseIf gudt検索条件.bln在庫回転率_売価 = True Then
                decSplit1 = (CDec(objDataReader("ZAI_UKEI")) * intUriKikann)
                decSplit2 = CDec(objDataReader("URI_UKEI"))
            Else
                decSplit1 = (CDec(objDataReader("ZAI_KOSU")) * intUriKikann)
                decSplit2 = CDec(objDataReader("URI_KOSU"))
            End If

            If decSplit2 = 0 Then
                ' No sales for the row means stock days are treated as 0.
                decZaikoHi_Num = 0
            Else
                With gobj共通4Out5in
                    ' The division happens only after the zero check, so it never divides by zero.
                    .mdecInData = decSplit1 / decSplit2
                    .mintInType = 1
                    .mintInKETA = 1
                    Call .sub4Out5In()

                    decZaikoHi_Num = .mdecOutData
                End With
                ' Written only when sales are nonzero; otherwise the column is left unset.
                dtrTempData.Item("ZAIKO_NISSU") = decZaikoHi_Num

            End If

            ' Both factors are assigned in every branch above, so this uses this row's values even
            ' when they are 0, e.g. 40 × 10 = 400.
            decSplit1 = decRitsu_Riekiritsu * decZaikoHi_Day

            ' The cross ratio is rounded through the same helper. It is written for every row,
            ' including 0 when either factor is 0.
            With gobj共通4Out5in
                .mdecInData = decSplit1
                .mintInType = 1
                .mintInKETA = 1
                Call .sub4Out5In()


                decKousaHiritsu = .mdecOutData
                dtrTempData.Item("KOUSA_HIRITSU") = decKousaHiritsu
            End With


            ' Profit contribution is the sales share times the cross ratio, e.g. 25 × 400 = 10000;
            ' always written.
            decSplit1 = decUriUkei_All * decKousaHiritsu

            ' Profit contribution uses the rounded sales share and the rounded cross ratio, so
            ' both inputs are already at their display precision.
            With gobj共通4Out5in
                .mdecInData = decSplit1
                .mintInType = 1
                .mintInKETA = 1
                Call .sub4Out5In()

                decRiekiKoken = .mdecOutData
                dtrTempData.Item("RIEKI_KOKENDO") = decRiekiKoken
            End With

            ' The row joins gdtbMain only after every column has been set. If an exception is
            ' thrown during reading, rows added before it stay in the table.
            gdtbMain.Rows.Add(dtrTempData)

        Loop
        Finally
        ' The reader is closed even when a conversion in the loop throws. The exception still
        ' leaves the function after the Finally block runs.
        If Not objDataReader Is Nothing Then

            objDataReader.Close()

        End If
        End Try

        ' Reached only after all rows are read, so the function returns the True set at its start.
        Exit Function

    End Function

End Class

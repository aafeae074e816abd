' Runs the startup and user interaction of a product analysis screen. On load it starts the shared
' common component, opens or adopts the database connection, reads the screen definition and
' prepares the grid. On Shown it lays out the header and function-key panels and resets the search
' conditions. Function keys, whether pressed or clicked, arrive at CntFP_cntFkey_Down, which runs
' search, print, PDF, CSV, price-change or setting actions against the result table gdtbMain.
' mblnChk_Cancel is raised around programmatic value changes and focus moves and lowered again
' afterwards, so every block that sets it must keep that pairing.
Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startup order matters: the common component needs the application path before it starts, the
    ''' connection must exist before fncStartMain, and the screen definition must be read before the
    ''' data table, header panel and print settings that depend on it. Any failure before the main
    ''' setup ends the whole process with End, not just this form.
    ''' </summary>
    Private Sub frmH2541MT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '変数初期化
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        'かならず↑のパスをセットすること
        gobjCommDB.mstrPATH = gstrAPL_PATH

        'グローバル共通機能初期処理
        If Not gobjCommDB.pfc共通開始(Nothing) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' DBを開く
        If mcnnMate.State = ConnectionState.Closed Then
            If Not gobjCommDB.pfcDBOpen() Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' メイン処理（初期設定）
        If Not fncStartMain() Then End

        'メーカー,仕入先項目表示
        If gintSwitchMakerSiire = 0 Then
            ' 0:メーカー
            Me.mrsMEISAI.ColumnHeaders(0).Cells("ColumnHeaderCellMaker").Value = "メーカー"
        Else
            Me.mrsMEISAI.ColumnHeaders(0).Cells("ColumnHeaderCellMaker").Value = "仕入先"
        End If

        ' 起動コマンド取得
        mstrCommand = Command()

        ' 項目定義Ｘｍｌよみこみ処理
        Call subXml_画面定義_Read()

        ' データテーブル設定処理
        Call subMainDataTable_Set()

        ' ヘッダー項目初期設定
        ' コントロール処理
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
        Call subInit_HeadPanel()

        ' ファンクション項目初期設定
        Call subInit_FuncPanel(mblnFkeyUse)

        '印刷項目の初期設定　メーカー・規格・型
        Dim strValue As String
        ' Adds one "ASC" per sortable column name, so mMEISAI_Order stays index-parallel to
        ' mMEISAI_Name. mrsMEISAI_CellClick toggles these entries, so the first header click on a
        ' column sorts it descending.
        For Each strValue In mMEISAI_Name
            mMEISAI_Order.Add("ASC")
        Next

        ' コントロール初期設定
        subInit_Form()
        mblnModeASP = False
        Dim fvi As System.Diagnostics.FileVersionInfo
        fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\" & "clsCommDB.dll")
        If Val(fvi.ProductVersion.Replace(".", "")) >= 2050 Then
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If
        If mblnModeASP = False Then
            ' Outside ASP mode, the printer label shows the result of checking the printer named
            ' in the screen definition.
            lblPrinter.Text = fncCheckPrinter(mXml画面定義.Xmlプリンター.Trim)

        Else
            lblPrinter.Visible = False
            lblPrnTitle.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Runs after Load and finishes setup in this order: header menu, function keys, screen reset,
    ''' then enabling the key panel and moving focus to the start date. subFkey_Function runs here
    ''' and again inside sub画面初期化, after the key flags have been set.
    ''' </summary>
    Private Sub frmH2541MT_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' ヘッダーメニュー処理
        Call CntHP.mcntHP_Disp()

        ' ファンクション初期設定
        Call subFkey_Function()

        ' フォーム初期化処理
        Call sub画面初期化()

        pnlKey.Enabled = True

        ' The flag is cleared and the form repainted before focus is set, so the first focus event
        ' runs with the flag lowered.
        mblnChk_Cancel = False ''$001
        Call Me.Refresh() ''$001

        ' フォーカスセット
        Call subSetFocus_KeyControl()
    End Sub


#Region "ファンクション処理"
    ' ***************************************************************************************
    '　機能      : 該当する画面によって使っていないファンクションを使用不可能にする
    '　            画面によって該当する名前のみ変更する
    ' ***************************************************************************************
    Private Sub subFkey_Function()
        Dim intI As Integer

        '' 使っていないファンクションを使用不可能にする
        For intI = 1 To C_MAX_Fkey

            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next

        ' ファンクション制御処理
        Call CntFP.cntsubFP_Disp(1)
    End Sub

    '初期表示用サブルーチン
    Private Sub sub画面初期化()
        mblnChk_Cancel = True

        '初期表示項目設定
        '検索条件項目初期表示
        Call subInit_Control()

        mblnFkeyUse(C_F終了) = True
        mblnFkeyUse(C_F中止) = True
        mblnFkeyUse(C_F印刷) = True
        mblnFkeyUse(C_F即印刷) = True
        mblnFkeyUse(C_FＰＤＦ) = True
        mblnFkeyUse(C_FＣＳＶ) = True
        mblnFkeyUse(C_F売価変更) = True
        mblnFkeyUse(C_F実行) = True
        ''PGM固有設定
        mblnFkeyUse(C_F担当) = True
        ' The setting key is offered only outside ASP mode, because mblnModeASP is decided in
        ' Load.
        mblnFkeyUse(C_F設定) = Not mblnModeASP
        ''使っていないファンクションを使用不可能にする
        Call subFkey_Function()
        ''Grid初期化
        With mrsMEISAI
            ' Setting DataSource to Nothing empties the grid. gdtbMain itself is not cleared here,
            ' so the print, PDF and CSV row-count checks still see any earlier result.
            .DataSource = Nothing
            .Refresh()

        End With
        mblnChk_Cancel = False
    End Sub

    ' -----------------------------------------------------------------
    ' 機能      : コントロールを初期化する（１件入力ごと）
    ' -----------------------------------------------------------------
    Private Sub subInit_Control()
        Dim intI As Integer

        '検索条件の初期化
        gudt検索条件 = Nothing

        'ラジオボタン-----------------------------------
        rbn_商品コード別.Checked = gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk
        rbn_品番別.Checked = gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm2_Chk

        rbn_原価.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk
        rbn_売価.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk
        rbn_数量.Checked = gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk

        '共通条件---------------------------------------
        For intI = 1 To C_MAX_項目
            With Me
                mblnChk_Cancel = True
                Select Case intI
                    Case C_年月日
                        'コントロールクリア
                        .txt売上期間_F.Text = Format(CDate(Format(Int(CInt(Format(Today, "yyyyMMdd")) / 100) * 100 + 1, "0000/00/00")), "yyyy/MM/dd")
                        .txt売上期間_T.Text = Format(Today, "yyyy/MM/dd")
                    Case C_担当者
                        'コントロールクリア
                        .txtTanto.Text = CStr(0)
                        .lblTantoNM.Text = "指定なし"

                    Case C_店舗
                        'コントロールのクリア
                        With gudt検索条件
                            .strTENPO_CD = ""
                            .strTENPO_NM = ""
                        End With
                        .lbl選択件数_店舗.Text = "0件"

                    Case C_メーカー
                        'コントロールのクリア
                        With gudt検索条件
                            .strMAKER_CD = ""
                            .strMAKER_NM = ""
                        End With
                        .lbl選択件数_メーカー.Text = "0件"


                    Case C_仕入先
                        'コントロールのクリア
                        With gudt検索条件
                            .strSIIRE_CD = ""
                            .strSIIRE_NM = ""
                        End With
                        .lbl選択件数_仕入先.Text = "0件"

                    Case C_クラス
                        'コントロールのクリア
                        With gudt検索条件
                            .strCLASS_CD = ""
                            .strTENPO_NM = ""
                        End With
                        .lbl選択件数_クラス.Text = "0件"

                    Case C_レポート
                        'コントロールのクリア
                        With gudt検索条件
                            ' 動的なSQL項目
                            .strReportCode = Nothing
                        End With
                        .lbl選択件数_レポート.Text = "0件"

                    Case C_季節
                        'コントロールのクリア
                        With gudt検索条件
                            .strSEASON_CD = ""
                            .strSEASON_NM = ""
                        End With
                        .lbl選択件数_シーズン.Text = "0件"

                    Case C_部門
                        'コントロールのクリア
                        With gudt検索条件
                            .strBUMON_CD = ""
                            .strBUMON_NM = ""
                        End With
                        .lbl選択件数_部門.Text = "0件"

                    Case C_品番
                        'コントロールのクリア
                        With gudt検索条件
                            .strHINBAN_CD = ""
                            .strHINBAN_NM = ""
                        End With
                        .lbl選択件数_品番.Text = "0件"

                End Select
            End With
        Next intI
        mblnChk_Cancel = False

    End Sub

    '---コントロールにフォーカスをセットする
    Private Sub subSetFocus_KeyControl()

        mblnChk_Cancel = True
        '---フォーカスをセット
        Call txt売上期間_F.Focus()

        mblnChk_Cancel = False


    End Sub

#End Region

#Region "フォームイベント"
    ''' <summary>
    ''' Keyboard routing for the whole form. Shift asks the function panel for display 2, and
    ''' releasing it in KeyUp restores display 1. F1 to F24 become key numbers 1 to 24; for example,
    ''' F5 gives Keys.F5 - Keys.F1 + 1 = 5.
    ''' </summary>
    Private Sub frmH2541MT_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)
                ' 該当するファンクションキーのチェック
            Case Keys.F1 To Keys.F24
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)

            Case Keys.Up
                ' Up moves focus backward unless the grid or the first radio button has focus.
                ' mblnFlgUpKey is True only while SelectNextControl runs, so handlers reached
                ' during that move can tell it came from Up.
                If (Not Me.ActiveControl Is mrsMEISAI) AndAlso (Not Me.ActiveControl Is rbn_商品コード別) Then
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)

                End If
                mblnFlgUpKey = False
            Case Keys.Down ''ｶｰｿﾙ下
                ' Down moves focus forward, except from the grid or from rbn_数量, the last header
                ' control.
                If (Not Me.ActiveControl Is mrsMEISAI) AndAlso (Not Me.ActiveControl Is rbn_数量) Then
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            Case Keys.PageUp ''ページアップ

            Case Keys.PageDown ''ページダウン

        End Select

    End Sub

    Private Sub frmH2541MT_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        '--------------------------------------------------------------------------
        '機能：シフトキーを離すと
        '引数：なし
        '戻値：なし
        '--------------------------------------------------------------------------
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

    End Sub

    ''' <summary>
    ''' Runs on mouse interaction with the function panel. When e is False, mblnChk_Cancel is
    ''' lowered and NnsExitCheckSh is turned on. When e is True, they are reversed only for the end,
    ''' cancel and person-in-charge keys; other keys change neither flag.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True

        ElseIf (intI = C_F終了) Or (intI = C_F中止) Or (intI = C_F担当) Then
            NnsTextBox.NnsTextBox.NnsExitCheckSh = False
            '共通項目チェックの制御
            mblnChk_Cancel = True

        End If
    End Sub

    ''' <summary>
    ''' Single dispatcher for every function key, whether pressed on the keyboard or clicked. The
    ''' print, PDF and CSV actions first require gdtbMain to have rows. After finishing they restore
    ''' the cursor, reset progress slot 0, clear the panel message and return focus to the start
    ''' date.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(intI As Integer) Handles CntFP.cntFkey_Down

        Select Case intI
            Case C_F終了 'Esc
                Me.Close()
            Case C_F中止 'Ins
                ' Cancel clears the conditions and the grid through sub画面初期化, then blanks the
                ' panel message.
                sub画面初期化()
                CntFP.mcntFPstrMsg = ""
                Call CntFP.cntsubFP_Disp(5)
                Call subSetFocus_KeyControl()

            Case C_F即印刷
                If gdtbMain.Rows.Count = 0 Then
                    MessageBox.Show("印刷するデータを検索してから行います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Else
                    Me.Cursor = Cursors.WaitCursor

                    Dim fprn As New mFrmRptPrint

                    ' gintPrintType is set immediately before the shared print dialog opens: 2 for
                    ' this key, 1 for C_F印刷 and 3 for PDF. Each branch must set it before
                    ' ShowDialog, because the dialog class is the same in all three.
                    gintPrintType = 2
                    fprn.ShowDialog()
                    fprn.Dispose()

                    fprn = Nothing
                    Me.Cursor = Cursors.Default
                    CntFP.mcntFPintPbar(0) = 0 ''''初期化
                    Call CntFP.cntsubFP_Disp(6)
                    CntFP.mcntFPstrMsg = ""
                    Call CntFP.cntsubFP_Disp(5)
                    ''フォーカスをセット
                    Call subSetFocus_KeyControl()

                End If

            Case C_FＰＤＦ
                'ＰＤＦ出力実行
                If gdtbMain.Rows.Count = 0 Then
                    MessageBox.Show("印刷するデータを検索してから行います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    With gobjCommDB
                        ' When FncGET_MSG returns True, its message text is shown on the panel
                        ' before the PDF output starts.
                        If .FncGET_MSG(28, 28) Then  '' ＰＤＦ出力を行いますか？
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Call CntFP.cntsubFP_Disp(5)

                    Me.Cursor = Cursors.WaitCursor
                    ' The print dialog opens only when fncPDFFile_Out returns 0. On any other
                    ' result the PDF branch skips it but still runs the same cursor, progress and
                    ' message reset.
                    If fncPDFFile_Out() = 0 Then

                        Dim fprn As New mFrmRptPrint

                        gintPrintType = 3
                        fprn.ShowDialog()
                        fprn.Dispose()

                        fprn = Nothing
                    End If
                    Me.Cursor = Cursors.Default
                    CntFP.mcntFPintPbar(0) = 0 ''''初期化
                    Call CntFP.cntsubFP_Disp(6)
                    CntFP.mcntFPstrMsg = ""
                    Call CntFP.cntsubFP_Disp(5)
                    ''フォーカスをセット
                    Call subSetFocus_KeyControl()
                End If


            Case C_FＣＳＶ
                If gdtbMain.Rows.Count = 0 Then
                    MessageBox.Show("印刷するデータを検索してから行います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Me.Cursor = Cursors.WaitCursor
                    ' Unlike print and PDF, CSV export runs directly without opening the print
                    ' dialog.
                    Call ExportCsv()
                    Me.Cursor = Cursors.Default
                    CntFP.mcntFPintPbar(0) = 0 ''''初期化
                    Call CntFP.cntsubFP_Disp(6)

                    CntFP.mcntFPstrMsg = ""
                    Call CntFP.cntsubFP_Disp(5)
                    ''フォーカスをセット
                    Call subSetFocus_KeyControl()
                End If


            Case C_F印刷 'Prev
                If gdtbMain.Rows.Count = 0 Then
                    MessageBox.Show("印刷するデータを検索してから行います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Me.Cursor = Cursors.WaitCursor

                    '' プレビュー呼び出し
                    Dim fprn As New mFrmRptPrint

                    gintPrintType = 1
                    fprn.ShowDialog()
                    fprn.Dispose()

                    fprn = Nothing
                    Me.Cursor = Cursors.Default
                    'プログレスバー初期化
                    'プログレスバーメッセージ
                    CntFP.mcntFPintPbar(0) = 0 ''''初期化
                    Call CntFP.cntsubFP_Disp(6)

                    CntFP.mcntFPstrMsg = ""
                    Call CntFP.cntsubFP_Disp(5)
                    ''フォーカスをセット
                    Call subSetFocus_KeyControl()
                End If

            ' Opens the external price-change program for the current grid row.
            Case C_F売価変更
                Call StartPriceChange()

            Case C_F実行
                ' When mblnDoubleAction is True the run is skipped entirely. This handler only
                ' clears it, at the end of a completed run.
                If mblnDoubleAction Then Exit Sub

                ' 検索条件チェック
                If Not fnc検索条件チェック() Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                '検索実行メッセージ表示
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                ' The explicit Refresh paints the running message before fncデータ検索 blocks the UI
                ' thread.
                Call Me.Refresh()


                ''''''データ検索
                Call fncデータ検索()

                Me.Cursor = Cursors.Default

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                ''フォーカスをセット
                Call subSetFocus_KeyControl()

                mblnDoubleAction = False

            Case C_F担当
                ' mblnChk_Cancel is lowered before the master lookup. The call passes -14 with no
                ' label, unlike the text box handlers, which pass 14 with lblTantoNM.
                mblnChk_Cancel = False '' マスターget時は False '$001

                fnc検索ByMasterGet(-14, Nothing)
                Call CntFP.cntsubFP_Disp(1)

                'フォーカスをセット
                Call subSetFocus_KeyControl()

            Case C_F設定 ' F18:設定
                ' The setting form is shown modally. The function panel is redrawn and focus reset
                ' after it closes.
                Dim setForm As frmH2541MT_設定 = New frmH2541MT_設定()
                setForm.ShowDialog()
                setForm = Nothing
                Call CntFP.cntsubFP_Disp(1)

                'フォーカスをセット
                Call subSetFocus_KeyControl()

        End Select

    End Sub

    ''' <summary>
    ''' Launches H8221MT.exe from the application folder with the current row's maker and item
    ''' number. For example, maker 12 and item " AB1 " give the arguments -maker 12 -hinban "AB1".
    ''' The item option is omitted when it is blank. Nothing happens when no row is current or the
    ''' program file is missing.
    ''' </summary>
    Private Sub StartPriceChange()

        Dim dtCurrent As GrapeCity.Win.MultiRow.Row = mrsMEISAI.CurrentRow

        If dtCurrent Is Nothing Then Return

        Dim strPath = Application.StartupPath & "\H8221MT.exe"

        If My.Computer.FileSystem.FileExists(strPath) Then

            Dim Maker As Integer = CType(dtCurrent.Cells("MAKER").Value, Integer)
            Dim Hinban As String = CType(dtCurrent.Cells("HINBAN").Value, String)

            Dim arg As String = String.Empty
            arg &= String.Format("-maker {0} ", Maker)

            If Not String.IsNullOrWhiteSpace(Hinban) Then
                arg &= String.Format("-hinban ""{0}"" ", Hinban.Trim)
            End If

            Dim p As New Process
            p.StartInfo.FileName = strPath
            p.StartInfo.Arguments = arg
            p.EnableRaisingEvents = True

            ' Exited is raised on a thread-pool thread, so Invoke moves the re-enable onto the UI
            ' thread, after this method has disabled the form. The handler is attached before Start
            ' so that a quick exit is not missed; Exited fires only because EnableRaisingEvents is set.
            AddHandler p.Exited, Sub(sender As Object, e As EventArgs) Me.Invoke(New Action(Of Boolean)(AddressOf SetFormEnabled), True)

            Dim rtn As Boolean
            Try
                ' If Start throws, the message is shown and rtn stays False, so the method returns
                ' without disabling the form.
                rtn = p.Start
            Catch ex As Exception
                MessageBox.Show("売価変更が実行できません。実行をキャンセルします。", "確認")
            End Try
            If rtn = False Then Exit Sub

            ' The form is disabled only after a successful start. The Exited handler above
            ' re-enables it when the program ends.
            SetFormEnabled(False)

        End If



    End Sub


    ''' <summary>
    ''' Shows the guide text for the focused header control. Each control's Tag must hold an integer
    ''' index into gudt項目Data; for example, Tag 3 shows gudt項目Data(3).mstrMemo1.
    ''' </summary>
    Private Sub HeaderControl_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtTanto.GotFocus, txt売上期間_T.GotFocus, txt売上期間_F.GotFocus, btn選択_店舗.GotFocus, btn選択_クラス.GotFocus, _
        btn選択_仕入先.GotFocus, btn選択_メーカー.GotFocus, btn選択_品番.GotFocus, btn選択_部門.GotFocus, _
        btn選択_シーズン.GotFocus, btn選択_レポート.GotFocus


        ' gblnFlgGuidMsg残す keeps the current panel message for exactly one focus event: it is
        ' consumed here and the new guide text is skipped.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        Dim tag As Integer = CType(CType(sender, Control).Tag, Integer)
        CntFP.mcntFPstrMsg = gudt項目Data(tag).mstrMemo1
        Call CntFP.cntsubFP_Disp(5)
    End Sub

    ''' <summary>
    ''' ガイド文設定(常に同じガイド文)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HeaderControl_GotFocus_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       rbn_品番別.GotFocus, rbn_商品コード別.GotFocus

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        ' The guide text is built from the group box caption with colons removed. For example, a
        ' caption "区分:" becomes "区分を選択してください。".
        CntFP.mcntFPstrMsg = Replace(gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm.Trim, ":", "") + "を選択してください。"
        Call CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub rbn_商品コード別_KeyDown(sender As Object, e As KeyEventArgs) Handles rbn_商品コード別.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
    End Sub

    Private Sub rbn_品番別_KeyDown(sender As Object, e As KeyEventArgs) Handles rbn_品番別.KeyDown
        If e.KeyCode = Keys.Return Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End If
    End Sub


    ''' <summary>
    ''' All three calculation-basis radios share one fixed guide text. They honour the same one-shot
    ''' gblnFlgGuidMsg残す skip as the other focus handlers.
    ''' </summary>
    Private Sub HeaderControl_GotFocus_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
      rbn_数量.GotFocus, rbn_売価.GotFocus, rbn_原価.GotFocus

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        CntFP.mcntFPstrMsg = "在庫回転率の計算方法を選択してください。"
        Call CntFP.cntsubFP_Disp(5)
    End Sub

    ''' <summary>
    ''' Enter on any calculation-basis radio jumps to CntFP.btn12 instead of the next header
    ''' control.
    ''' </summary>
    Private Sub rbn_原価_KeyDown(sender As Object, e As KeyEventArgs) Handles rbn_原価.KeyDown
        If e.KeyCode = Keys.Return Then
            CntFP.btn12.Focus()
        End If
    End Sub

    Private Sub rbn_売価_KeyDown(sender As Object, e As KeyEventArgs) Handles rbn_売価.KeyDown
        If e.KeyCode = Keys.Return Then
            CntFP.btn12.Focus()
        End If
    End Sub

    Private Sub rbn_数量_KeyDown(sender As Object, e As KeyEventArgs) Handles rbn_数量.KeyDown
        If e.KeyCode = Keys.Return Then
            CntFP.btn12.Focus()
        End If
    End Sub

    ''' <summary>
    ''' "0" shows the no-filter text. Any other input is converted with fncCheck_CInt and looked up
    ''' in gdtbTANTO for the name.
    ''' </summary>
    Private Sub txtTanto_Validated(sender As Object, e As EventArgs) Handles txtTanto.Validated

        If txtTanto.Text = CStr(0) Then
            lblTantoNM.Text = "指定なし"
        Else
            lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        End If

        Call Me.lblTantoNM.Refresh() '$003
    End Sub

    Private Sub txtTanto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanto.KeyDown
        ' Home opens the master lookup for switch 14. A return of -1 or less means nothing was
        ' chosen, and the name is then looked up again from the typed code. Otherwise the returned
        ' code, for example 105, replaces the text.
        Dim intSWNo As Integer = 14
        Dim cntRtn As Long

        If e.KeyCode = Keys.Home Then
            cntRtn = fnc検索ByMasterGet(intSWNo, lblTantoNM)
            If cntRtn > -1 Then
                txtTanto.Text = cntRtn.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            Call Me.lblTantoNM.Refresh() '$003
        End If
    End Sub

    ''' <summary>
    ''' Both a click on the code label and a double-click on the text box open the same lookup, and
    ''' only while txtTanto is enabled. On success focus moves on to the maker button; otherwise it
    ''' stays in the text box.
    ''' </summary>
    Private Sub txtTanto_DoubleClick(sender As Object, e As EventArgs) Handles lblTantoCD.Click, txtTanto.DoubleClick
        Dim intSWNo = 14
        Dim cntRtn As Long
        If txtTanto.Enabled Then
            cntRtn = fnc検索ByMasterGet(intSWNo, lblTantoNM)
            If cntRtn > -1 Then
                txtTanto.Text = cntRtn.ToString
                btn選択_メーカー.Focus()


            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()
            End If
            Call Me.lblTantoNM.Refresh() '$003
        End If

    End Sub

    Private Sub cboTanto_DropDown(sender As Object, e As EventArgs) Handles cboTanto.DropDown
        ' The combo grows by the name label's width while open. DropDownClosed subtracts the same
        ' width, so the two events must stay paired or the combo keeps growing.
        cboTanto.Width += lblTantoNM.Width

    End Sub

    Private Sub cboTanto_DropDownClosed(sender As Object, e As EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= lblTantoNM.Width
        btn選択_メーカー.Focus()
    End Sub

    Private Sub cboTanto_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTanto.SelectionChangeCommitted
        ' SelectedIndex is used directly as a row index into gdtbTANTO, so the combo items must
        ' stay in the same order as that table's rows.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
        btn選択_メーカー.Focus()
    End Sub

#End Region


    Private Sub lbl売上期間_Click(sender As Object, e As EventArgs) Handles lbl売上期間.Click
        ' Clicking the period label always opens the calendar for the start date. Home in either
        ' date box opens it for that box.
        Call subShowCalendar(Me.txt売上期間_F)
    End Sub

    Private Sub txt売上期間_F_KeyDown(sender As Object, e As KeyEventArgs) Handles txt売上期間_F.KeyDown
        If e.KeyCode = Keys.Home Then
            subShowCalendar(sender)
        End If
    End Sub

    Private Sub txt売上期間_T_KeyDown(sender As Object, e As KeyEventArgs) Handles txt売上期間_T.KeyDown
        If e.KeyCode = Keys.Home Then
            subShowCalendar(sender)
        End If
    End Sub

    Private Sub btn選択_Click(sender As Object, e As EventArgs) Handles btn選択_店舗.Click, btn選択_クラス.Click, btn選択_仕入先.Click, btn選択_メーカー.Click, btn選択_品番.Click, btn選択_部門.Click, btn選択_シーズン.Click, btn選択_レポート.Click
        ' The button's Tag picks which selection dialog runs. Afterwards the count label is
        ' refreshed from the matching counter in gudt検索条件, and focus moves forward.
        Select Case CType(CType(sender, Control).Tag, Integer)
            Case C_店舗
                Call Sub店舗自由選択()
                lbl選択件数_店舗.Text = gudt検索条件.intTenpo_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_メーカー
                Call Subメーカー自由選択()
                lbl選択件数_メーカー.Text = gudt検索条件.intmaker_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_仕入先
                Call Sub仕入先自由選択()
                lbl選択件数_仕入先.Text = gudt検索条件.intSiire_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_クラス
                Call Subクラス自由選択()
                lbl選択件数_クラス.Text = gudt検索条件.intClass_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_レポート
                Call Subレポート自由選択()
                lbl選択件数_レポート.Text = gudt検索条件.intReport_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_季節
                Call Sub季節自由選択()
                lbl選択件数_シーズン.Text = gudt検索条件.intKisetu_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_部門
                Call Sub部門自由選択()
                lbl選択件数_部門.Text = gudt検索条件.intBumon_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_品番
                Call Sub品番自由選択()
                lbl選択件数_品番.Text = gudt検索条件.intHinban_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)


        End Select

    End Sub


    ''' 該当セル全体で発生するイベント
    Private Sub mrsMEISAI_CellClick(sender As Object, e As GrapeCity.Win.MultiRow.CellEventArgs) Handles mrsMEISAI.CellClick

        Dim dtbTEMP As DataTable
        Dim strOLDNM, strOLDODER As String

        Dim dtvSORT As DataView
        Dim cellヘッダー As GrapeCity.Win.MultiRow.Cell
        Dim drvView As DataRowView


        '' キャプションをクリックした場合
        If (e.Scope = GrapeCity.Win.MultiRow.CellScope.ColumnHeader) AndAlso mrsMEISAI.RowCount > 0 Then

            dtvSORT = gdtbMain.DefaultView
            dtbTEMP = gdtbMain.Clone


            strOLDNM = ""
            strOLDODER = ""
            strOLDNM = Trim(mMEISAI_Name(e.CellIndex))
            If strOLDNM = "" Then
                Exit Sub
            End If
            ' Name and order are each padded with spaces, so the sort string becomes, for example,
            ' " HINBAN  DESC ".
            strOLDNM = " " & strOLDNM & " "

            ''@001
            strOLDODER = mMEISAI_Order(e.CellIndex)

            If strOLDODER = "ASC" Then
                strOLDODER = "DESC"
            Else
                strOLDODER = "ASC"
            End If
            mMEISAI_Order(e.CellIndex) = strOLDODER
            strOLDODER = " " & strOLDODER & " "
            '' コントロールを初期化 @002

            For Each cellヘッダー In mrsMEISAI.ColumnHeaders(0).Cells
                cellヘッダー.Style.BackColor = mintHeaderBackColor
            Next cellヘッダー


            ' The grid is unbound and emptied before the view is sorted and copied. The sorted
            ' rows are imported one by one into a clone, which then replaces gdtbMain, so later
            ' print and CSV actions see the new order.
            Me.mrsMEISAI.DataSource = Nothing

            If 0 < mrsMEISAI.RowCount Then mrsMEISAI.RowCount = 0


            dtvSORT.Sort = strOLDNM & strOLDODER

            For Each drvView In dtvSORT
                dtbTEMP.ImportRow(drvView.Row)
            Next

            gdtbMain.Clear()
            gdtbMain = dtbTEMP

            ' All header cells were reset to the default colour above, so only the sorted column
            ' keeps this highlight.
            mrsMEISAI.ColumnHeaders(0).Cells(e.CellIndex).Style.BackColor = Color.Peru

            Me.mrsMEISAI.DataSource = gdtbMain
            Call Me.mrsMEISAI.Refresh()
        End If


    End Sub

    ''' <summary>
    ''' Loads the current row's image from gstrImageUrl, the maker and the item number. For example,
    ''' maker 12 and item AB1 load {gstrImageUrl}12\AB1.jpg, so gstrImageUrl must end with a path
    ''' separator.
    ''' </summary>
    Private Sub mrsMEISAI_SelectionChanged(sender As Object, e As EventArgs) Handles mrsMEISAI.SelectionChanged
        If mrsMEISAI.CurrentRow Is Nothing Then
            PictureBox1.Image = Nothing
            Return
        End If
        Dim mkr = mrsMEISAI.CurrentRow.Cells("MAKER").Value
        Dim HB = mrsMEISAI.CurrentRow.Cells("HINBAN").Value
        PictureBox1.ImageLocation = $"{gstrImageUrl}{mkr}\{HB}.jpg"
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' The viewer opens only for an image that actually loaded, not for an empty box or the
        ' PictureBox error image.
        If PictureBox1.Image IsNot Nothing AndAlso PictureBox1.Image.Equals(PictureBox1.ErrorImage) = False Then
            Dim frmViewer As New ImageViewer
            frmViewer.Image = PictureBox1.Image
            frmViewer.ShowDialog(Me)
        End If

    End Sub

    Private Sub mrsMEISAI_CellDoubleClick(sender As Object, e As GrapeCity.Win.MultiRow.CellEventArgs) Handles mrsMEISAI.CellDoubleClick

        ' Double-clicking a data row opens the detail form modally for that row's maker and item
        ' number. The form is refreshed after the detail form closes.
        If e.Scope = GrapeCity.Win.MultiRow.CellScope.Row AndAlso mrsMEISAI.RowCount > 0 Then

            Dim HB As String = CType(mrsMEISAI.Rows(e.RowIndex).Cells("HINBAN").Value, String)
            Dim mkr As Integer = CType(mrsMEISAI.Rows(e.RowIndex).Cells("MAKER").Value, Integer)

            Dim frmDetail As New H8410MT.frmH8410MT
            frmDetail.mintMAKER = mkr
            frmDetail.mstrHINBAN = HB
            frmDetail.ShowDialog()

            Refresh()

        End If


    End Sub

End Class

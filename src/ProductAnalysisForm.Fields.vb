' Declares the fields of the product analysis form: the selection buttons, the screen-definition
' XML file name with a Shift_JIS encoding and an XmlData serializer, the function-key and
' key-control arrays, a duplicate-start flag, and the ordered list of detail column names. On
' close, the form copies the current staff code, staff level and last CSV write path into the
' shared initial-settings XML object. It then runs the common shutdown routine, closes the shared
' database connection if it was opened, and sets the global data objects and selection-form
' references to Nothing. The shutdown steps use gobjCommDB, so it is cleared only after them.
Option Strict On
Option Explicit On
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Extensibility
Imports GrapeCity.ActiveReports.Diagnostics
Imports GrapeCity.ActiveReports.Data

Partial Public Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Buttons for the store, class, supplier, maker, item number, department, season and report
    ''' selections; WithEvents lets handlers bind to them through Handles clauses.
    ''' </summary>
    Public WithEvents btn選択_店舗 As System.Windows.Forms.Button
    Public WithEvents btn選択_クラス As System.Windows.Forms.Button
    Public WithEvents btn選択_仕入先 As System.Windows.Forms.Button
    Public WithEvents btn選択_メーカー As System.Windows.Forms.Button
    Public WithEvents btn選択_品番 As System.Windows.Forms.Button
    Public WithEvents btn選択_部門 As System.Windows.Forms.Button
    Public WithEvents btn選択_シーズン As System.Windows.Forms.Button
    Public WithEvents btn選択_レポート As System.Windows.Forms.Button

    Dim mstr画面定義_File As String = "\INI\H2541MT_商品分析管理表.xml"
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' One serializer per form instance, bound to XmlData, so the definition data in mXml画面定義 can
    ''' be read or written without building a new serializer each time.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    '↓****** 2014/05/15 標準版共通修正(CommonPG_H1001) ******
    Dim mblnFkeyUse(C_MAX_Fkey) As Boolean
    '↑****** 2014/05/15 ********************************

    '↓****** 2014/05/15 標準版共通修正(CommonPG_H1001) ******
    Dim mctrlKey(C_MAX_項目) As Control   'キー入力コントロール配列
    Dim mblnDoubleAction As Boolean = False   '重複起動防止用
    '↑****** 2014/05/15 ********************************

    Dim mblnModeASP As Boolean = False  'ModeASP=Ｔｒｕｅの時はＡＳＰ
    Dim mintHomeFlag As Integer = 0

    ''' <summary>
    ''' Detail column names in a fixed order, 34 items in all; some keep trailing spaces and three
    ''' are blank-only (positions 4, 8 and 33, counting from zero), so any exact-string match must
    ''' use the same padding.
    ''' </summary>
    Dim mMEISAI_Name As New List(Of String) From
        {
            "HINBAN",
            "URIAGE_KOSU",
            "SIIRE_KOSU",
            "IDO_KOSU",
            "             ",
            "ZAIKO_KOSU",
            "KOSEI_URIAGE",
            "KIKAN_SIIRE",
            "             ",
            "ARARIEKI   ",
            "RIEKI_KOKENDO    ",
            "JAN   ",
            "URIAGE_DKEI",
            "SIIRE_DKEI",
            "IDO_DKEI",
            "URIAGE_NEBIKI",
            "ZAIKO_DKEI",
            "KOSEI_SIIRE ",
            "KIKAN_GENKA",
            "RITSU_NEIRE  ",
            "RITSU_RIEKI",
            "ZAIKO_KAITENRITSU",
            "JAN_NM",
            "URIAGE_UKEI",
            "SIIRE_UKEI",
            "IDO_UKEI",
            "BAIHEN_SAGAKU",
            "ZAIKO_UKEI",
            "KISYU_ZAIKO ",
            "KIKAN_BAIKA",
            "RITSU_HUDAIRE",
            "ZAIKO_NISSU",
            "KOUSA_HIRITSU    ",
            "             "
        }

    Dim mMEISAI_Order As New List(Of String)

    ''' <summary>
    ''' InitializeComponent must run first so the designer-built controls exist before any other
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Command処理"

    Private Sub subCommand_処理()


    End Sub

#End Region


    Private Sub frmH2541MT_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' －－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        ' ログアウト処理
        ' －－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        ' **********************************************************************
        ' 終了処理
        ' ----------------------------------------------------------------------
        ' 内容:ログインしたユーザーの各プロパティを破棄する
        ' ----------------------------------------------------------------------
        ' 返り:なし
        ' ----------------------------------------------------------------------
        ' 機能:
        ' ●各DBNRIto各DBNRI_Oを消去する
        ' ●BUNRIオブジェクトを消去する
        ' ●各SIIREオブジェクトを消去する
        ' ●各MAKERオブジェクトを消去する
        ' **********************************************************************

        'Xmlファイル書き込み
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' Format pads the staff code to five digits, so 42 becomes "00042"; the level format "0"
        ' gives at least one digit, so 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")

        ' The last CSV output folder is copied into the settings object along with the staff
        ' values.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        'ADチェック用
        gobjCommDB.psb共通終了()

        'DBクローズ
        If mblnDBOpen = True Then
            ' Close is called only when the open flag is True, since the connection may never have
            ' been opened in this session.
            gobjCommDB.mcnnMate.Close()
        End If


        'オブジェクト破棄
        gobjCommDB = Nothing
        ' These globals are shared with the rest of the program, so any code running after this
        ' form closes would find them Nothing. gobjCommDB is cleared only after its shutdown call
        ' and connection close, which still need it.
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjHinban = Nothing
        gobjSyohn = Nothing
        gobjSNAME = Nothing
        gobjSystm = Nothing
        gobjTanto = Nothing
        gobjTaxmf = Nothing

        ' Setting the selection-form variables to Nothing only drops the references; it does not
        ' close or dispose those forms.
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing
        gFrm店舗選択 = Nothing
        gFrm部門選択 = Nothing
        gFrm季節選択 = Nothing
        gFrm仕入選択 = Nothing
        gFrmメーカー選択 = Nothing
        gFrmMT2_Syohn_Get = Nothing

        gobjPassWord = Nothing
        gobj日付管理 = Nothing
        gobj共通TAX = Nothing
        gobj共通JAN = Nothing
        gobj共通4Out5in = Nothing
    End Sub

End Class

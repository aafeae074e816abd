' Builds the screen's field layout from a Shift_JIS XML definition file. subXml_画面定義_Read chooses
' the file path by system type and deserializes the file into mXml画面定義. subXml_to_項目Data then
' splits each comma-separated entry into field, check box, radio button and report header
' definitions, which go into shared global arrays. When no file exists, subXML_NoFile fills
' mXml画面定義 with built-in default entries and writes them to the chosen path before they are parsed
' the same way. A comma-separated command string in mstrCommand is spread into gudtCommandData
' slots 1 to 5, and results are passed through globals such as gudt項目Data, gudtCommandData and
' gstrPrinterNm rather than return values.
Imports clsTENPO
Imports clsDBNRI
Imports clsBUNRI
Imports clsBUMON
Imports clsSIIRE
Imports clsMAKER
Imports clsHINBAN
Imports clsSYOHN
Imports clsSNAME
Imports clsSYSTM
Imports clsTANTO
Imports clsTAXMF
Imports cls共通処理
Imports frmMASTER_GET
Imports Frmプリント範囲
Imports cls画面
Imports Frm店舗選択
Imports Frm部門選択
Imports Frm季節選択
Imports Frm仕入先選択
Imports Frmメーカー選択
Imports FrmMT2_SYOHN_GET
Imports NnsTextBox
Imports System.Xml.Serialization
Imports clsCommDB
Imports GrapeCity.ActiveReports
Imports FrmMCalendar
Imports H8410MT

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductAnalysisForm

    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblTantoNM As System.Windows.Forms.Label
    Friend WithEvents lblTantoCD As System.Windows.Forms.Label
    Friend WithEvents txtTanto As NnsTextBox.NnsTextBox
    Friend WithEvents pnlTAIL As System.Windows.Forms.Panel
    Friend WithEvents cboTanto As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents lbl出力基準 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_品番別 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_商品コード別 As System.Windows.Forms.RadioButton
    Friend WithEvents txt売上期間_T As NnsTextBox.NnsTextBox
    Friend WithEvents txt売上期間_F As NnsTextBox.NnsTextBox
    Friend WithEvents lbl売上期間 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_店舗 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_クラス As System.Windows.Forms.Label
    Friend WithEvents lblクラス As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_仕入先 As System.Windows.Forms.Label
    Friend WithEvents lbl仕入先 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_メーカー As System.Windows.Forms.Label
    Friend WithEvents lblメーカー As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_品番 As System.Windows.Forms.Label
    Friend WithEvents lbl品番 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_部門 As System.Windows.Forms.Label
    Friend WithEvents lbl部門 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_シーズン As System.Windows.Forms.Label
    Friend WithEvents lblシーズン As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_レポート As System.Windows.Forms.Label
    Friend WithEvents lblレポート As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_数量 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_売価 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_原価 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl在庫回転率 As System.Windows.Forms.Label
    ''' <summary>
    ''' Detail grid; its layout comes from Template11, which is declared on the next line.
    ''' </summary>
    Friend WithEvents mrsMEISAI As GrapeCity.Win.MultiRow.GcMultiRow
    Friend WithEvents Template11 As Template1
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

#Region "メンバー変数"

    Private mblnDBOpen As Boolean                                           'open flag
    ''' <summary>
    ''' Full path of the definition file. subXml_画面定義_Read sets it, and subXML_NoFile reuses it as
    ''' the target for writing the default file.
    ''' </summary>
    Private mstrXml画面定義_File As String                                  '画面定義ファイルパス

    Dim mblnChk_Cancel As Boolean                                           ''キャンセルチェック用
    Dim mblnERR_On As Boolean
    Dim mblnFlgUpKey As Boolean

    ''' <summary>
    ''' Comma-separated list of up to five command entries, parsed at the end of subXml_to_項目Data.
    ''' </summary>
    Dim mstrCommand As String                                               'Command
    Dim mstrCd As String                                                    'CD
    Dim mstrNm As String                                                    'NAME
    Private mintHeaderBackColor As Color
#End Region

    '***************************************************************************
    ' 処 理 名 : Main()
    '
    ' 処理説明 : 起動時の処理
    '***************************************************************************
    <STAThread()> Public Shared Sub Main()
        ' Application.Run blocks on the message loop of a new instance until that form closes; the
        ' STAThread attribute on Main gives Windows Forms the single-threaded apartment it
        ' requires.
        Application.Run(New ProductAnalysisForm())
    End Sub

#Region "XMLファイル関連処理"

    ''' <summary>
    ''' XML画面定義ファイルを読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_画面定義_Read()
        ' Declared outside the Try so that both the success path and the Catch path can close the
        ' same reader.
        Dim srXmlRead As IO.StreamReader

        'ディレクトリにファイルが存在しない場合は、フォルダーのファイルを見に行く
        With gobjCommDB
            ' With system type 1, the copy in the system directory is preferred and the
            ' application path is the fallback; any other type goes straight to the application
            ' path.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                ' If neither file exists, the path is left pointing at the application path, so
                ' the default definition is later written there and not into the system directory.
                If Not IO.File.Exists(mstrXml画面定義_File) Then mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        If IO.File.Exists(mstrXml画面定義_File) Then
            ' Read with the same Shift_JIS encoding that subXML_NoFile uses when writing, so
            ' Japanese captions round-trip unchanged.
            srXmlRead = New IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Parsing of the entries only starts once deserialization succeeds; a malformed
                ' file jumps straight to the Catch block.
                mXml画面定義 = CType(serializer.Deserialize(srXmlRead), XmlData)
                srXmlRead.Close()
                ' Called inside the Try, so an exception raised while converting any entry is also
                ' handled by the Catch block and closes the form.
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    ' The message text is shown only when FncGET_MSG reports that message 90/90
                    ' was found; the form closes either way.
                    If .FncGET_MSG(90, 90) = True Then MsgBox(.mstrMsg_1)
                End With
                srXmlRead.Close()
                ' Closing here ends the screen, because its field definitions would be incomplete
                ' after a failed load.
                Me.Close()
            End Try
        Else
            ' The missing-file case creates and saves defaults first, then runs the same
            ' conversion as a file that was read successfully.
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub

    Private Sub subXML_NoFile()

        ' Header row naming the columns. Every field entry below puts its values in this order,
        ' with the leading tag in position 0, then Name, Flag, Key, PosX, PosY and the remaining
        ' columns up to Memo1 and Meno2.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,商品分析管理表                                             ,                  ,"
        ' Read against the header, this row gives Name "店舗:", Key 001, PosX 0220, PosY 0124, an
        ' InitTo of 0000000099999 and a NnsMaxByte of 0000000005.
        mXml画面定義.Xml店舗 = "Dummy,店舗:          ,0010,001,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,002,0220,0174,0000,0000,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0000,003,0220,0174,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,指定日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0204,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門:          ,0010,006,0220,0254,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先:      ,0010,007,0220,0304,0006,0001,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー:  ,0010,008,0220,0354,0007,0001,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,009,0220,0210,0000,0000,0101,00000,0000,商品                  ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,010,0220,0210,0000,0000,0022,00000,0000,得意先                ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,バイヤー*:   ,0001,011,0220,0300,0000,0000,0014,00000,0000,担当者                ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス:      ,0010,012,0220,0410,0000,0000,0023,00000,0000,クラス                ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託 :         ,0000,013,0220,0350,0000,0000,0999,00000,0000,委託                  ,000000001,0000000000000,0000099999999,0000000008,00000000,委託区分を設定してください。　０ｏｒ１                     ,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,ﾚﾎﾟｰﾄｺｰﾄﾞ: ,0010,014,0220,0380,0000,0000,0999,00000,0000,レポート              ,000000001,0000000000000,0000000009999,0000000004,00000000,レポート番号を設定してください。　０－９９９９             ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:      ,0000,015,0220,0410,0000,0000,0999,00000,0001,レジ番号              ,000000001,0000000000000,0000000000001,0000000001,00000001,開始週を設定してください。　１－９９９                     ,                  ,"
        ' Unlike the numeric rows, 品番 has a blank InitFrom and a letter string as InitTo, with
        ' NnsMaxByte 15.
        mXml画面定義.Xml品番 = "Dummy,品番:          ,0010,016,0220,0404,0008,0001,0030,00000,0000,品番番号              ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。                                   ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:     ,0000,017,0220,0220,0000,0000,1391,00000,0000,カラー                ,000000001,0000000000000,0000000009999,0000000003,00000001,カラー番号を設定してください。                             ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*:     ,0000,018,0220,0270,0000,0000,1392,00000,0000,サイズ                ,000000001,0000000000000,0000000009999,0000000003,00000001,サイズ番号を設定してください。                             ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン:      ,0010,019,0220,0320,0000,0000,1393,00000,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,売上期間*:   ,0001,020,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000001,売上期間を設定してください。                               ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,年月日２*: ,0000,021,0220,0265,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,022,0220,0486,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,023,0220,0536,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,024,0220,0536,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml店舗１ = "Dummy,店舗１*:,0000,027,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,028,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"                   'Add 2013/02/19
        ' Check box rows use a different layout. After the tag come a number, a caption and four
        ' numbers, then eight groups of four values, each group ending in a box caption;
        ' subチェックボックス定義変換処理 parses them.
        mXml画面定義.Xmlチェック1 = "Dummy,0,ChkBox1     ,220,480,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,ChkBox2     ,220,520,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"
        ' Radio rows share the check box shape. Only Xmlラジオ1 and Xmlラジオ2 start with "Use", and
        ' their captions (商品コード別/品番別 and 原価/売価/数量) match the rbn_ controls declared on this form.
        mXml画面定義.Xmlラジオ1 = "  Use  ,1,出力単位:   ,180,500,700,062    ,2,100,024,商品コード別    ,1,250,024,品番別    ,0,400,024,btn3    ,0,550,024,btn4    ,0,588,024,btn5    ,0,588,024,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"
        mXml画面定義.Xmlラジオ2 = "  Use  ,1,在庫回転率  ,010,100,200,300    ,2,040,040,原価    ,1,040,080,売価    ,1,040,120,数量    ,0,040,160,btn4    ,0,040,200,btn5    ,0,040,240,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"
        mXml画面定義.Xmlラジオ3 = "  Dummy,0,Radio3      ,820,360,180,250    ,0,040,030,btn1    ,0,040,055,btn2    ,0,040,080,btn3    ,0,040,105,btn4    ,0,040,130,btn5    ,0,040,155,btn6    ,0,040,180,btn7    ,0,040,205,btn8,"
        ' Rows A to C stack three caption lines per report column. For example, the second column
        ' reads 品番 / 商品コード / 商品名 カラー サイズ, and the fifth is blank in A but holds 売上値引 in B and 売変差額
        ' in C. The many trailing commas become empty array elements after Split.
        mXml画面定義.Xml帳票ヘッダーA = "CSV,品番                ,売上数  ,仕入数  ,移動数  ,        ,在庫数  ,売上構成,期間仕入,      ,粗利益      ,利益貢献度,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "CSV,商品コード          ,売上原価,仕入金額,移動金額,売上値引,在庫原価,仕入構成,期間原価,値入率,利益率      ,在庫回転率  ,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "CSV,商品名 カラー サイズ,売上売価,仕入売価,移動売価,売変差額,在庫売価,期首原価,期間売上,札入率,在庫回転日数,交差比率   ,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' An empty printer name here is copied unchanged into gstrPrinterNm by subXml_to_項目Data.
        mXml画面定義.Xmlプリンター = ""


        Dim swXmlWrite As IO.StreamWriter
        ' Passing False overwrites any existing file, and Shift_JIS matches the encoding used by
        ' the reader in subXml_画面定義_Read.
        swXmlWrite = New IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' The whole mXml画面定義 object is serialized, so the saved file holds exactly the defaults
        ' assigned above, and later starts read it instead of rebuilding it.
        serializer.Serialize(swXmlWrite, mXml画面定義)
        swXmlWrite.Close()


    End Sub


    ''' <summary>
    ''' XMLファイルの内容を項目情報に保存する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_to_項目Data()
        ' Set on slot 0 before the title row is converted into that same slot.
        gudt項目Data(0).mintHome = 14
        Dim strArray As String()

        'タイトル
        strArray = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title goes to slot 0, and each later row goes to the slot given by its C_ constant,
        ' so rows and constants must stay paired.
        sub各項目定義変換処理(strArray, 0)

        '店舗
        strArray = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strArray, C_店舗)

        '年月
        strArray = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strArray, C_年月)

        '日付
        strArray = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strArray, C_日付)

        '大分類
        strArray = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strArray, C_大分)

        '分類
        strArray = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strArray, C_分類)

        '部門
        strArray = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strArray, C_部門)

        '仕入先
        strArray = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strArray, C_仕入先)

        'メーカー
        strArray = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strArray, C_メーカー)

        '商品
        strArray = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strArray, C_商品)

        '得意先
        strArray = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strArray, C_得意先)

        '担当者
        strArray = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strArray, C_担当者)

        'クラス
        strArray = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strArray, C_クラス)

        '委託
        strArray = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strArray, C_委託)

        'レポート
        strArray = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strArray, C_レポート)

        'レジ
        strArray = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strArray, C_レジ)

        '品番
        strArray = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strArray, C_品番)

        'カラー
        strArray = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strArray, C_カラー)

        'サイズ
        strArray = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strArray, C_サイズ)

        '季節
        strArray = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strArray, C_季節)

        '年月日
        strArray = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strArray, C_年月日)

        '年月日２
        strArray = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strArray, C_年月日２)

        '年月日3
        strArray = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strArray, C_年月日３)

        '年月日4
        strArray = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strArray, C_年月日４)

        '年月日5
        strArray = Split(mXml画面定義.Xml年月日５, ",")
        sub各項目定義変換処理(strArray, C_年月日５)

        '店舗1
        strArray = Split(mXml画面定義.Xml店舗１, ",")
        sub各項目定義変換処理(strArray, C_店舗１)

        'テンダー
        strArray = Split(mXml画面定義.Xmlテンダー, ",")                                          'Add 2013/02/19
        sub各項目定義変換処理(strArray, C_テンダー)                                                      'Add 2013/02/19

        'チェックボックス
        strArray = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check box rows go to their own converter because their column layout differs from the
        ' field rows.
        subチェックボックス定義変換処理(strArray, C_チェック1)

        strArray = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strArray, C_チェック2)

        '出力単位ラジオボックス
        strArray = Split(mXml画面定義.Xmlラジオ1, ",")
        ' C_ラジオ1 holds the output unit choice (商品コード別/品番別), and C_ラジオ2 holds the basis for 在庫回転率.
        subラジオボックス定義変換処理(strArray, C_ラジオ1)

        '在庫回転率ラジオボックス
        strArray = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strArray, C_ラジオ2)

        'ラジオボックス
        strArray = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strArray, C_ラジオ3)

        '帳票ヘッダー
        strArray = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four header rows map in order to C_ヘッダー1 to C_ヘッダー4. Row D is all blanks apart from
        ' its tag.
        sub帳票ヘッダー項目定義変換処理(strArray, C_ヘッダー1)

        strArray = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strArray, C_ヘッダー2)

        strArray = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strArray, C_ヘッダー3)

        strArray = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strArray, C_ヘッダー4)

        'プリンター名称
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Command
        strArray = Split(mstrCommand, ",")
        ' The command string is parsed after the screen definitions, so it is handled the same way
        ' whether the XML came from a file or from the defaults.
        subＣｏｍｍａｎｄ項目定義変換処理(strArray)


    End Sub

    ''' <summary>
    ''' Ｃｏｍｍａｎｄ
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <remarks></remarks>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData As String())
        ' Array positions 0 to 4 go to gudtCommandData slots 1 to 5, because that array is used
        ' one-based here. Elements beyond index 4 fall through the Select and are ignored. For
        ' example, "A,B" sets slot 1 to "A" and slot 2 to "B" and leaves slots 3 to 5 unchanged.
        For intCnt As Integer = 0 To strData.GetUpperBound(0)
            Select Case intCnt
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

#End Region

End Class

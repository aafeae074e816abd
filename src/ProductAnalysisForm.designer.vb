Partial Class ProductAnalysisForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductAnalysisForm))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbn_数量 = New System.Windows.Forms.RadioButton()
        Me.rbn_売価 = New System.Windows.Forms.RadioButton()
        Me.rbn_原価 = New System.Windows.Forms.RadioButton()
        Me.lbl在庫回転率 = New System.Windows.Forms.Label()
        Me.lbl選択件数_品番 = New System.Windows.Forms.Label()
        Me.btn選択_品番 = New System.Windows.Forms.Button()
        Me.lbl品番 = New System.Windows.Forms.Label()
        Me.lbl選択件数_部門 = New System.Windows.Forms.Label()
        Me.btn選択_部門 = New System.Windows.Forms.Button()
        Me.lbl部門 = New System.Windows.Forms.Label()
        Me.lbl選択件数_シーズン = New System.Windows.Forms.Label()
        Me.btn選択_シーズン = New System.Windows.Forms.Button()
        Me.lblシーズン = New System.Windows.Forms.Label()
        Me.lbl選択件数_レポート = New System.Windows.Forms.Label()
        Me.btn選択_レポート = New System.Windows.Forms.Button()
        Me.lblレポート = New System.Windows.Forms.Label()
        Me.lbl選択件数_クラス = New System.Windows.Forms.Label()
        Me.btn選択_クラス = New System.Windows.Forms.Button()
        Me.lblクラス = New System.Windows.Forms.Label()
        Me.lbl選択件数_仕入先 = New System.Windows.Forms.Label()
        Me.btn選択_仕入先 = New System.Windows.Forms.Button()
        Me.lbl仕入先 = New System.Windows.Forms.Label()
        Me.lbl選択件数_メーカー = New System.Windows.Forms.Label()
        Me.btn選択_メーカー = New System.Windows.Forms.Button()
        Me.lblメーカー = New System.Windows.Forms.Label()
        Me.lbl選択件数_店舗 = New System.Windows.Forms.Label()
        Me.btn選択_店舗 = New System.Windows.Forms.Button()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt売上期間_T = New NnsTextBox.NnsTextBox()
        Me.txt売上期間_F = New NnsTextBox.NnsTextBox()
        Me.lbl売上期間 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbn_品番別 = New System.Windows.Forms.RadioButton()
        Me.rbn_商品コード別 = New System.Windows.Forms.RadioButton()
        Me.lbl出力基準 = New System.Windows.Forms.Label()
        Me.cboTanto = New System.Windows.Forms.ComboBox()
        Me.txtTanto = New NnsTextBox.NnsTextBox()
        Me.lblTantoNM = New System.Windows.Forms.Label()
        Me.lblTantoCD = New System.Windows.Forms.Label()
        Me.pnlTAIL = New System.Windows.Forms.Panel()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.mrsMEISAI = New GrapeCity.Win.MultiRow.GcMultiRow()
        Me.Template11 = New H2541MT.Template1()
        Me.pnlKey.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'pnlKey
        '
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.PictureBox1)
        Me.pnlKey.Controls.Add(Me.GroupBox2)
        Me.pnlKey.Controls.Add(Me.lbl在庫回転率)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_品番)
        Me.pnlKey.Controls.Add(Me.btn選択_品番)
        Me.pnlKey.Controls.Add(Me.lbl品番)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_部門)
        Me.pnlKey.Controls.Add(Me.btn選択_部門)
        Me.pnlKey.Controls.Add(Me.lbl部門)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_シーズン)
        Me.pnlKey.Controls.Add(Me.btn選択_シーズン)
        Me.pnlKey.Controls.Add(Me.lblシーズン)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_レポート)
        Me.pnlKey.Controls.Add(Me.btn選択_レポート)
        Me.pnlKey.Controls.Add(Me.lblレポート)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_クラス)
        Me.pnlKey.Controls.Add(Me.btn選択_クラス)
        Me.pnlKey.Controls.Add(Me.lblクラス)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_仕入先)
        Me.pnlKey.Controls.Add(Me.btn選択_仕入先)
        Me.pnlKey.Controls.Add(Me.lbl仕入先)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_メーカー)
        Me.pnlKey.Controls.Add(Me.btn選択_メーカー)
        Me.pnlKey.Controls.Add(Me.lblメーカー)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_店舗)
        Me.pnlKey.Controls.Add(Me.btn選択_店舗)
        Me.pnlKey.Controls.Add(Me.lbl店舗)
        Me.pnlKey.Controls.Add(Me.Label3)
        Me.pnlKey.Controls.Add(Me.txt売上期間_T)
        Me.pnlKey.Controls.Add(Me.txt売上期間_F)
        Me.pnlKey.Controls.Add(Me.lbl売上期間)
        Me.pnlKey.Controls.Add(Me.GroupBox1)
        Me.pnlKey.Controls.Add(Me.lbl出力基準)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(4, 96)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1004, 137)
        Me.pnlKey.TabIndex = 1
        Me.pnlKey.TabStop = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PictureBox1.ErrorImage = CType(resources.GetObject("PictureBox1.ErrorImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(892, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(103, 62)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 42
        Me.PictureBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbn_数量)
        Me.GroupBox2.Controls.Add(Me.rbn_売価)
        Me.GroupBox2.Controls.Add(Me.rbn_原価)
        Me.GroupBox2.Location = New System.Drawing.Point(780, 93)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(187, 29)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        '
        'rbn_数量
        '
        Me.rbn_数量.AutoSize = True
        Me.rbn_数量.Location = New System.Drawing.Point(129, 9)
        Me.rbn_数量.Name = "rbn_数量"
        Me.rbn_数量.Size = New System.Drawing.Size(47, 16)
        Me.rbn_数量.TabIndex = 2
        Me.rbn_数量.TabStop = True
        Me.rbn_数量.Text = "数量"
        Me.rbn_数量.UseVisualStyleBackColor = True
        '
        'rbn_売価
        '
        Me.rbn_売価.AutoSize = True
        Me.rbn_売価.Location = New System.Drawing.Point(74, 9)
        Me.rbn_売価.Name = "rbn_売価"
        Me.rbn_売価.Size = New System.Drawing.Size(47, 16)
        Me.rbn_売価.TabIndex = 1
        Me.rbn_売価.TabStop = True
        Me.rbn_売価.Text = "売価"
        Me.rbn_売価.UseVisualStyleBackColor = True
        '
        'rbn_原価
        '
        Me.rbn_原価.AutoSize = True
        Me.rbn_原価.Checked = True
        Me.rbn_原価.Location = New System.Drawing.Point(13, 9)
        Me.rbn_原価.Name = "rbn_原価"
        Me.rbn_原価.Size = New System.Drawing.Size(47, 16)
        Me.rbn_原価.TabIndex = 0
        Me.rbn_原価.TabStop = True
        Me.rbn_原価.Text = "原価"
        Me.rbn_原価.UseVisualStyleBackColor = True
        '
        'lbl在庫回転率
        '
        Me.lbl在庫回転率.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl在庫回転率.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl在庫回転率.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl在庫回転率.Location = New System.Drawing.Point(682, 99)
        Me.lbl在庫回転率.Name = "lbl在庫回転率"
        Me.lbl在庫回転率.Size = New System.Drawing.Size(98, 22)
        Me.lbl在庫回転率.TabIndex = 34
        Me.lbl在庫回転率.Text = "在庫回転率:"
        Me.lbl在庫回転率.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_品番
        '
        Me.lbl選択件数_品番.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_品番.Location = New System.Drawing.Point(603, 99)
        Me.lbl選択件数_品番.Name = "lbl選択件数_品番"
        Me.lbl選択件数_品番.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_品番.TabIndex = 33
        Me.lbl選択件数_品番.Text = "999件"
        Me.lbl選択件数_品番.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_品番
        '
        Me.btn選択_品番.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_品番.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_品番.Location = New System.Drawing.Point(548, 97)
        Me.btn選択_品番.Name = "btn選択_品番"
        Me.btn選択_品番.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_品番.TabIndex = 32
        Me.btn選択_品番.Tag = "8"
        Me.btn選択_品番.Text = "選択"
        Me.btn選択_品番.UseVisualStyleBackColor = False
        '
        'lbl品番
        '
        Me.lbl品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl品番.Location = New System.Drawing.Point(459, 99)
        Me.lbl品番.Name = "lbl品番"
        Me.lbl品番.Size = New System.Drawing.Size(89, 22)
        Me.lbl品番.TabIndex = 31
        Me.lbl品番.Text = "品番:"
        Me.lbl品番.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_部門
        '
        Me.lbl選択件数_部門.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_部門.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_部門.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_部門.Location = New System.Drawing.Point(379, 99)
        Me.lbl選択件数_部門.Name = "lbl選択件数_部門"
        Me.lbl選択件数_部門.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_部門.TabIndex = 30
        Me.lbl選択件数_部門.Text = "999件"
        Me.lbl選択件数_部門.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_部門
        '
        Me.btn選択_部門.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_部門.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_部門.Location = New System.Drawing.Point(324, 97)
        Me.btn選択_部門.Name = "btn選択_部門"
        Me.btn選択_部門.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_部門.TabIndex = 29
        Me.btn選択_部門.Tag = "8"
        Me.btn選択_部門.Text = "選択"
        Me.btn選択_部門.UseVisualStyleBackColor = False
        '
        'lbl部門
        '
        Me.lbl部門.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl部門.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl部門.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl部門.Location = New System.Drawing.Point(235, 99)
        Me.lbl部門.Name = "lbl部門"
        Me.lbl部門.Size = New System.Drawing.Size(89, 22)
        Me.lbl部門.TabIndex = 28
        Me.lbl部門.Text = "部門:"
        Me.lbl部門.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_シーズン
        '
        Me.lbl選択件数_シーズン.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_シーズン.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_シーズン.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_シーズン.Location = New System.Drawing.Point(155, 98)
        Me.lbl選択件数_シーズン.Name = "lbl選択件数_シーズン"
        Me.lbl選択件数_シーズン.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_シーズン.TabIndex = 27
        Me.lbl選択件数_シーズン.Text = "999件"
        Me.lbl選択件数_シーズン.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_シーズン
        '
        Me.btn選択_シーズン.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_シーズン.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_シーズン.Location = New System.Drawing.Point(100, 96)
        Me.btn選択_シーズン.Name = "btn選択_シーズン"
        Me.btn選択_シーズン.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_シーズン.TabIndex = 26
        Me.btn選択_シーズン.Tag = "8"
        Me.btn選択_シーズン.Text = "選択"
        Me.btn選択_シーズン.UseVisualStyleBackColor = False
        '
        'lblシーズン
        '
        Me.lblシーズン.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblシーズン.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblシーズン.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblシーズン.Location = New System.Drawing.Point(11, 98)
        Me.lblシーズン.Name = "lblシーズン"
        Me.lblシーズン.Size = New System.Drawing.Size(89, 22)
        Me.lblシーズン.TabIndex = 25
        Me.lblシーズン.Text = "シーズン:"
        Me.lblシーズン.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_レポート
        '
        Me.lbl選択件数_レポート.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_レポート.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_レポート.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_レポート.Location = New System.Drawing.Point(826, 70)
        Me.lbl選択件数_レポート.Name = "lbl選択件数_レポート"
        Me.lbl選択件数_レポート.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_レポート.TabIndex = 24
        Me.lbl選択件数_レポート.Text = "999件"
        Me.lbl選択件数_レポート.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_レポート
        '
        Me.btn選択_レポート.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_レポート.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_レポート.Location = New System.Drawing.Point(771, 68)
        Me.btn選択_レポート.Name = "btn選択_レポート"
        Me.btn選択_レポート.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_レポート.TabIndex = 23
        Me.btn選択_レポート.Tag = "8"
        Me.btn選択_レポート.Text = "選択"
        Me.btn選択_レポート.UseVisualStyleBackColor = False
        '
        'lblレポート
        '
        Me.lblレポート.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblレポート.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblレポート.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblレポート.Location = New System.Drawing.Point(682, 70)
        Me.lblレポート.Name = "lblレポート"
        Me.lblレポート.Size = New System.Drawing.Size(89, 22)
        Me.lblレポート.TabIndex = 22
        Me.lblレポート.Text = "ﾚﾎﾟｰﾄｺｰﾄﾞ:"
        Me.lblレポート.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_クラス
        '
        Me.lbl選択件数_クラス.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_クラス.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_クラス.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_クラス.Location = New System.Drawing.Point(603, 70)
        Me.lbl選択件数_クラス.Name = "lbl選択件数_クラス"
        Me.lbl選択件数_クラス.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_クラス.TabIndex = 21
        Me.lbl選択件数_クラス.Text = "999件"
        Me.lbl選択件数_クラス.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_クラス
        '
        Me.btn選択_クラス.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_クラス.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_クラス.Location = New System.Drawing.Point(548, 68)
        Me.btn選択_クラス.Name = "btn選択_クラス"
        Me.btn選択_クラス.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_クラス.TabIndex = 20
        Me.btn選択_クラス.Tag = "8"
        Me.btn選択_クラス.Text = "選択"
        Me.btn選択_クラス.UseVisualStyleBackColor = False
        '
        'lblクラス
        '
        Me.lblクラス.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblクラス.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblクラス.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblクラス.Location = New System.Drawing.Point(459, 70)
        Me.lblクラス.Name = "lblクラス"
        Me.lblクラス.Size = New System.Drawing.Size(89, 22)
        Me.lblクラス.TabIndex = 19
        Me.lblクラス.Text = "クラス:"
        Me.lblクラス.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_仕入先
        '
        Me.lbl選択件数_仕入先.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_仕入先.Location = New System.Drawing.Point(379, 70)
        Me.lbl選択件数_仕入先.Name = "lbl選択件数_仕入先"
        Me.lbl選択件数_仕入先.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_仕入先.TabIndex = 18
        Me.lbl選択件数_仕入先.Text = "999件"
        Me.lbl選択件数_仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_仕入先
        '
        Me.btn選択_仕入先.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_仕入先.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_仕入先.Location = New System.Drawing.Point(324, 68)
        Me.btn選択_仕入先.Name = "btn選択_仕入先"
        Me.btn選択_仕入先.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_仕入先.TabIndex = 17
        Me.btn選択_仕入先.Tag = "8"
        Me.btn選択_仕入先.Text = "選択"
        Me.btn選択_仕入先.UseVisualStyleBackColor = False
        '
        'lbl仕入先
        '
        Me.lbl仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入先.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl仕入先.Location = New System.Drawing.Point(235, 70)
        Me.lbl仕入先.Name = "lbl仕入先"
        Me.lbl仕入先.Size = New System.Drawing.Size(89, 22)
        Me.lbl仕入先.TabIndex = 16
        Me.lbl仕入先.Text = "仕入先:"
        Me.lbl仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_メーカー
        '
        Me.lbl選択件数_メーカー.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_メーカー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_メーカー.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_メーカー.Location = New System.Drawing.Point(155, 70)
        Me.lbl選択件数_メーカー.Name = "lbl選択件数_メーカー"
        Me.lbl選択件数_メーカー.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_メーカー.TabIndex = 15
        Me.lbl選択件数_メーカー.Text = "999件"
        Me.lbl選択件数_メーカー.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_メーカー
        '
        Me.btn選択_メーカー.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_メーカー.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_メーカー.Location = New System.Drawing.Point(100, 68)
        Me.btn選択_メーカー.Name = "btn選択_メーカー"
        Me.btn選択_メーカー.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_メーカー.TabIndex = 14
        Me.btn選択_メーカー.Tag = "8"
        Me.btn選択_メーカー.Text = "選択"
        Me.btn選択_メーカー.UseVisualStyleBackColor = False
        '
        'lblメーカー
        '
        Me.lblメーカー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblメーカー.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblメーカー.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblメーカー.Location = New System.Drawing.Point(11, 70)
        Me.lblメーカー.Name = "lblメーカー"
        Me.lblメーカー.Size = New System.Drawing.Size(89, 22)
        Me.lblメーカー.TabIndex = 13
        Me.lblメーカー.Text = "メーカー:"
        Me.lblメーカー.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_店舗
        '
        Me.lbl選択件数_店舗.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_店舗.Location = New System.Drawing.Point(155, 42)
        Me.lbl選択件数_店舗.Name = "lbl選択件数_店舗"
        Me.lbl選択件数_店舗.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_店舗.TabIndex = 8
        Me.lbl選択件数_店舗.Text = "999件"
        Me.lbl選択件数_店舗.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_店舗
        '
        Me.btn選択_店舗.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_店舗.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_店舗.Location = New System.Drawing.Point(100, 40)
        Me.btn選択_店舗.Name = "btn選択_店舗"
        Me.btn選択_店舗.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_店舗.TabIndex = 7
        Me.btn選択_店舗.Tag = "8"
        Me.btn選択_店舗.Text = "選択"
        Me.btn選択_店舗.UseVisualStyleBackColor = False
        '
        'lbl店舗
        '
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店舗.Location = New System.Drawing.Point(11, 42)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(89, 22)
        Me.lbl店舗.TabIndex = 6
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(514, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "～"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt売上期間_T
        '
        Me.txt売上期間_T.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt売上期間_T.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt売上期間_T.Location = New System.Drawing.Point(538, 8)
        Me.txt売上期間_T.MaxLength = 10
        Me.txt売上期間_T.Name = "txt売上期間_T"
        Me.txt売上期間_T.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.英数
        Me.txt売上期間_T.NnsDecimal = 0
        Me.txt売上期間_T.NnsDefault = ""
        Me.txt売上期間_T.NnsErrValue = False
        Me.txt売上期間_T.NnsExitCheck = True
        Me.txt売上期間_T.NnsFormat = "0000/00/00"
        Me.txt売上期間_T.NnsMaxByte = 32767
        Me.txt売上期間_T.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt売上期間_T.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt売上期間_T.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txt売上期間_T.NnsMsg = "入力の日付が正しくありません"
        Me.txt売上期間_T.NnsNextFocus = True
        Me.txt売上期間_T.NnsOnlyChar = ""
        Me.txt売上期間_T.NnsSelAll = True
        Me.txt売上期間_T.Nnsﾏｲﾅｽ = False
        Me.txt売上期間_T.Size = New System.Drawing.Size(100, 22)
        Me.txt売上期間_T.TabIndex = 5
        Me.txt売上期間_T.Tag = "9"
        Me.txt売上期間_T.Text = "9999/99/99"
        Me.txt売上期間_T.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt売上期間_F
        '
        Me.txt売上期間_F.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt売上期間_F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt売上期間_F.Location = New System.Drawing.Point(414, 8)
        Me.txt売上期間_F.MaxLength = 10
        Me.txt売上期間_F.Name = "txt売上期間_F"
        Me.txt売上期間_F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.英数
        Me.txt売上期間_F.NnsDecimal = 0
        Me.txt売上期間_F.NnsDefault = ""
        Me.txt売上期間_F.NnsErrValue = False
        Me.txt売上期間_F.NnsExitCheck = True
        Me.txt売上期間_F.NnsFormat = "0000/00/00"
        Me.txt売上期間_F.NnsMaxByte = 32767
        Me.txt売上期間_F.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt売上期間_F.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt売上期間_F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txt売上期間_F.NnsMsg = "入力の日付が正しくありません"
        Me.txt売上期間_F.NnsNextFocus = True
        Me.txt売上期間_F.NnsOnlyChar = ""
        Me.txt売上期間_F.NnsSelAll = True
        Me.txt売上期間_F.Nnsﾏｲﾅｽ = False
        Me.txt売上期間_F.Size = New System.Drawing.Size(100, 22)
        Me.txt売上期間_F.TabIndex = 3
        Me.txt売上期間_F.Tag = "9"
        Me.txt売上期間_F.Text = "9999/99/99"
        Me.txt売上期間_F.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl売上期間
        '
        Me.lbl売上期間.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl売上期間.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl売上期間.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl売上期間.Location = New System.Drawing.Point(325, 8)
        Me.lbl売上期間.Name = "lbl売上期間"
        Me.lbl売上期間.Size = New System.Drawing.Size(89, 22)
        Me.lbl売上期間.TabIndex = 2
        Me.lbl売上期間.Text = "売上期間*:"
        Me.lbl売上期間.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbn_品番別)
        Me.GroupBox1.Controls.Add(Me.rbn_商品コード別)
        Me.GroupBox1.Location = New System.Drawing.Point(100, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(199, 29)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'rbn_品番別
        '
        Me.rbn_品番別.AutoSize = True
        Me.rbn_品番別.Location = New System.Drawing.Point(122, 9)
        Me.rbn_品番別.Name = "rbn_品番別"
        Me.rbn_品番別.Size = New System.Drawing.Size(59, 16)
        Me.rbn_品番別.TabIndex = 1
        Me.rbn_品番別.TabStop = True
        Me.rbn_品番別.Text = "品番別"
        Me.rbn_品番別.UseVisualStyleBackColor = True
        '
        'rbn_商品コード別
        '
        Me.rbn_商品コード別.AutoSize = True
        Me.rbn_商品コード別.Checked = True
        Me.rbn_商品コード別.Location = New System.Drawing.Point(12, 9)
        Me.rbn_商品コード別.Name = "rbn_商品コード別"
        Me.rbn_商品コード別.Size = New System.Drawing.Size(86, 16)
        Me.rbn_商品コード別.TabIndex = 0
        Me.rbn_商品コード別.TabStop = True
        Me.rbn_商品コード別.Text = "商品コード別"
        Me.rbn_商品コード別.UseVisualStyleBackColor = True
        '
        'lbl出力基準
        '
        Me.lbl出力基準.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl出力基準.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl出力基準.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl出力基準.Location = New System.Drawing.Point(11, 8)
        Me.lbl出力基準.Name = "lbl出力基準"
        Me.lbl出力基準.Size = New System.Drawing.Size(89, 22)
        Me.lbl出力基準.TabIndex = 0
        Me.lbl出力基準.Text = "出力単位:"
        Me.lbl出力基準.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTanto.Location = New System.Drawing.Point(396, 42)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(17, 21)
        Me.cboTanto.TabIndex = 11
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTanto.Location = New System.Drawing.Point(325, 42)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.英数
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角のみ
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(69, 22)
        Me.txtTanto.TabIndex = 10
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(414, 42)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTantoNM.TabIndex = 12
        Me.lblTantoNM.Text = "123456789A123456789B"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(235, 42)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(89, 22)
        Me.lblTantoCD.TabIndex = 9
        Me.lblTantoCD.Text = "バイヤー*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTAIL
        '
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Location = New System.Drawing.Point(4, 552)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1004, 60)
        Me.pnlTAIL.TabIndex = 3
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.LightGreen
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.LightGreen
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'mrsMEISAI
        '
        Me.mrsMEISAI.Location = New System.Drawing.Point(4, 241)
        Me.mrsMEISAI.Name = "mrsMEISAI"
        Me.mrsMEISAI.Size = New System.Drawing.Size(1004, 366)
        Me.mrsMEISAI.TabIndex = 0
        Me.mrsMEISAI.Template = Me.Template11
        Me.mrsMEISAI.Text = "GcMultiRow1"
        '
        'ProductAnalysisForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrsMEISAI)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.pnlTAIL)
        Me.KeyPreview = True
        Me.Name = "frmH2541MT"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H2541MT商品分析管理表"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

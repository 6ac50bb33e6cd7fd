Partial Class frmPhotoView
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblFileJPG = New System.Windows.Forms.Label()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.txtGoogleURL = New System.Windows.Forms.TextBox()
        Me.CmdZero = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblBrightness = New System.Windows.Forms.Label()
        Me.objBrightness = New System.Windows.Forms.TrackBar()
        Me.CmbStar = New System.Windows.Forms.ComboBox()
        Me.CmdURL = New System.Windows.Forms.Button()
        Me.TxtURL = New System.Windows.Forms.TextBox()
        Me.TxtAlbum = New System.Windows.Forms.TextBox()
        Me.lblAlbum = New System.Windows.Forms.Label()
        Me.TxtComment = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtTenpo = New System.Windows.Forms.TextBox()
        Me.lblTenpo = New System.Windows.Forms.Label()
        Me.txtBunrui = New System.Windows.Forms.TextBox()
        Me.lblBunrui = New System.Windows.Forms.Label()
        Me.CmdTitle = New System.Windows.Forms.Button()
        Me.TxtTabeta = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtTEL = New System.Windows.Forms.TextBox()
        Me.CmbMachiTime = New System.Windows.Forms.ComboBox()
        Me.CmbKomiguai = New System.Windows.Forms.ComboBox()
        Me.TxtTopping = New System.Windows.Forms.TextBox()
        Me.CmbKarai = New System.Windows.Forms.ComboBox()
        Me.CmbMen = New System.Windows.Forms.ComboBox()
        Me.CmbAsari = New System.Windows.Forms.ComboBox()
        Me.CmbDashi = New System.Windows.Forms.ComboBox()
        Me.CmbAji = New System.Windows.Forms.ComboBox()
        Me.TxtPrice = New System.Windows.Forms.TextBox()
        Me.CmbOsusume = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblTitle08 = New System.Windows.Forms.Label()
        Me.LblTitle07 = New System.Windows.Forms.Label()
        Me.LblTitle06 = New System.Windows.Forms.Label()
        Me.LblTitle05 = New System.Windows.Forms.Label()
        Me.LblTitle04 = New System.Windows.Forms.Label()
        Me.LblTitle03 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblTitle02 = New System.Windows.Forms.Label()
        Me.LblTitle01 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChkGood = New System.Windows.Forms.CheckBox()
        Me.CmbRotation = New System.Windows.Forms.ComboBox()
        Me.CmbZoom = New System.Windows.Forms.ComboBox()
        Me.txtAddressNameDB = New System.Windows.Forms.TextBox()
        Me.panBase = New System.Windows.Forms.Panel()
        Me.ChkPhotoDetail = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTate = New System.Windows.Forms.Label()
        Me.objPic = New System.Windows.Forms.PictureBox()
        Me.lblH = New System.Windows.Forms.Label()
        Me.lblW = New System.Windows.Forms.Label()
        Me.PanChange = New System.Windows.Forms.Panel()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.objPicChange = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtIdoKeidoOrg = New System.Windows.Forms.TextBox()
        Me.TxtIdoKeidoDB = New System.Windows.Forms.TextBox()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblDatePhoto = New System.Windows.Forms.Label()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdPrev = New System.Windows.Forms.Button()
        Me.CmdDustBox = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdSlide = New System.Windows.Forms.Button()
        Me.LstTenpo = New System.Windows.Forms.ListBox()
        Me.LstBunrui = New System.Windows.Forms.ListBox()
        Me.lstAlbum = New System.Windows.Forms.ListBox()
        Me.CmbColor = New System.Windows.Forms.ComboBox()
        Me.ChkDustBox = New System.Windows.Forms.CheckBox()
        Me.PanDetail = New System.Windows.Forms.Panel()
        Me.ChkEditDetail = New System.Windows.Forms.CheckBox()
        Me.ChkViewer = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ChkOutPut = New System.Windows.Forms.CheckBox()
        Me.PanList = New System.Windows.Forms.Panel()
        Me.lblTile = New System.Windows.Forms.Label()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.objBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBase.SuspendLayout()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanChange.SuspendLayout()
        CType(Me.objPicChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanDetail.SuspendLayout()
        Me.PanList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 18)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "オリジナル"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKey
        '
        Me.lblKey.BackColor = System.Drawing.Color.Red
        Me.lblKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKey.ForeColor = System.Drawing.Color.White
        Me.lblKey.Location = New System.Drawing.Point(170, 71)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(100, 19)
        Me.lblKey.TabIndex = 71
        Me.lblKey.Text = "key"
        '
        'lblFileJPG
        '
        Me.lblFileJPG.BackColor = System.Drawing.Color.Red
        Me.lblFileJPG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileJPG.ForeColor = System.Drawing.Color.White
        Me.lblFileJPG.Location = New System.Drawing.Point(170, 52)
        Me.lblFileJPG.Name = "lblFileJPG"
        Me.lblFileJPG.Size = New System.Drawing.Size(100, 19)
        Me.lblFileJPG.TabIndex = 72
        Me.lblFileJPG.Text = "FileJPG"
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(225, 219)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(51, 45)
        Me.objGrid.TabIndex = 73
        Me.objGrid.TabStop = False
        '
        'txtGoogleURL
        '
        Me.txtGoogleURL.BackColor = System.Drawing.Color.Red
        Me.txtGoogleURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGoogleURL.ForeColor = System.Drawing.Color.White
        Me.txtGoogleURL.Location = New System.Drawing.Point(170, 3)
        Me.txtGoogleURL.Name = "txtGoogleURL"
        Me.txtGoogleURL.ReadOnly = True
        Me.txtGoogleURL.Size = New System.Drawing.Size(111, 20)
        Me.txtGoogleURL.TabIndex = 181
        Me.txtGoogleURL.TabStop = False
        Me.txtGoogleURL.Text = "google url"
        '
        'CmdZero
        '
        Me.CmdZero.Location = New System.Drawing.Point(348, 202)
        Me.CmdZero.Name = "CmdZero"
        Me.CmdZero.Size = New System.Drawing.Size(24, 19)
        Me.CmdZero.TabIndex = 189
        Me.CmdZero.TabStop = False
        Me.CmdZero.Text = "↓"
        Me.objToolTip.SetToolTip(Me.CmdZero, "0に戻す")
        Me.CmdZero.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(280, 206)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 188
        Me.Label3.Text = "明るさ調整"
        '
        'lblBrightness
        '
        Me.lblBrightness.BackColor = System.Drawing.Color.Navy
        Me.lblBrightness.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBrightness.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBrightness.ForeColor = System.Drawing.Color.White
        Me.lblBrightness.Location = New System.Drawing.Point(373, 203)
        Me.lblBrightness.Name = "lblBrightness"
        Me.lblBrightness.Size = New System.Drawing.Size(27, 18)
        Me.lblBrightness.TabIndex = 187
        Me.lblBrightness.Text = "000"
        Me.lblBrightness.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objBrightness
        '
        Me.objBrightness.LargeChange = 10
        Me.objBrightness.Location = New System.Drawing.Point(277, 221)
        Me.objBrightness.Maximum = 20
        Me.objBrightness.Minimum = -50
        Me.objBrightness.Name = "objBrightness"
        Me.objBrightness.Size = New System.Drawing.Size(123, 45)
        Me.objBrightness.SmallChange = 10
        Me.objBrightness.TabIndex = 186
        Me.objBrightness.TabStop = False
        Me.objBrightness.TickFrequency = 10
        Me.objBrightness.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'CmbStar
        '
        Me.CmbStar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbStar.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbStar.FormattingEnabled = True
        Me.CmbStar.Location = New System.Drawing.Point(68, 219)
        Me.CmbStar.Name = "CmbStar"
        Me.CmbStar.Size = New System.Drawing.Size(67, 20)
        Me.CmbStar.TabIndex = 193
        Me.CmbStar.TabStop = False
        '
        'CmdURL
        '
        Me.CmdURL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdURL.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdURL.Location = New System.Drawing.Point(22, 310)
        Me.CmdURL.Name = "CmdURL"
        Me.CmdURL.Size = New System.Drawing.Size(42, 20)
        Me.CmdURL.TabIndex = 200
        Me.CmdURL.TabStop = False
        Me.CmdURL.Text = "URL"
        Me.objToolTip.SetToolTip(Me.CmdURL, "ホームページを開く")
        Me.CmdURL.UseVisualStyleBackColor = True
        '
        'TxtURL
        '
        Me.TxtURL.BackColor = System.Drawing.Color.White
        Me.TxtURL.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtURL.Location = New System.Drawing.Point(67, 311)
        Me.TxtURL.MaxLength = 200
        Me.TxtURL.Multiline = True
        Me.TxtURL.Name = "TxtURL"
        Me.TxtURL.Size = New System.Drawing.Size(480, 19)
        Me.TxtURL.TabIndex = 199
        '
        'TxtAlbum
        '
        Me.TxtAlbum.BackColor = System.Drawing.Color.White
        Me.TxtAlbum.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtAlbum.Location = New System.Drawing.Point(67, 243)
        Me.TxtAlbum.MaxLength = 50
        Me.TxtAlbum.Name = "TxtAlbum"
        Me.TxtAlbum.Size = New System.Drawing.Size(152, 20)
        Me.TxtAlbum.TabIndex = 195
        '
        'lblAlbum
        '
        Me.lblAlbum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAlbum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAlbum.Location = New System.Drawing.Point(3, 243)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(61, 20)
        Me.lblAlbum.TabIndex = 194
        Me.lblAlbum.Text = "アルバム名"
        Me.lblAlbum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblAlbum, "ダブルクリックで、アルバム名一覧を表示")
        '
        'TxtComment
        '
        Me.TxtComment.BackColor = System.Drawing.Color.White
        Me.TxtComment.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtComment.Location = New System.Drawing.Point(67, 289)
        Me.TxtComment.MaxLength = 200
        Me.TxtComment.Multiline = True
        Me.TxtComment.Name = "TxtComment"
        Me.TxtComment.Size = New System.Drawing.Size(480, 19)
        Me.TxtComment.TabIndex = 198
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 292)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 192
        Me.Label6.Text = "コメント"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTenpo
        '
        Me.TxtTenpo.BackColor = System.Drawing.Color.White
        Me.TxtTenpo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtTenpo.Location = New System.Drawing.Point(284, 267)
        Me.TxtTenpo.MaxLength = 100
        Me.TxtTenpo.Multiline = True
        Me.TxtTenpo.Name = "TxtTenpo"
        Me.TxtTenpo.Size = New System.Drawing.Size(201, 19)
        Me.TxtTenpo.TabIndex = 197
        '
        'lblTenpo
        '
        Me.lblTenpo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTenpo.Location = New System.Drawing.Point(193, 268)
        Me.lblTenpo.Name = "lblTenpo"
        Me.lblTenpo.Size = New System.Drawing.Size(85, 18)
        Me.lblTenpo.TabIndex = 191
        Me.lblTenpo.Text = "店舗・地域等"
        Me.lblTenpo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblTenpo, "ダブルクリックで、店舗一覧を表示")
        '
        'txtBunrui
        '
        Me.txtBunrui.BackColor = System.Drawing.Color.White
        Me.txtBunrui.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtBunrui.Location = New System.Drawing.Point(67, 266)
        Me.txtBunrui.MaxLength = 40
        Me.txtBunrui.Name = "txtBunrui"
        Me.txtBunrui.Size = New System.Drawing.Size(122, 20)
        Me.txtBunrui.TabIndex = 196
        '
        'lblBunrui
        '
        Me.lblBunrui.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBunrui.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBunrui.Location = New System.Drawing.Point(3, 266)
        Me.lblBunrui.Name = "lblBunrui"
        Me.lblBunrui.Size = New System.Drawing.Size(61, 20)
        Me.lblBunrui.TabIndex = 190
        Me.lblBunrui.Text = "分類"
        Me.lblBunrui.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblBunrui, "ダブルクリックで、分類一覧を表示")
        '
        'CmdTitle
        '
        Me.CmdTitle.BackColor = System.Drawing.SystemColors.Control
        Me.CmdTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdTitle.Location = New System.Drawing.Point(10, 281)
        Me.CmdTitle.Name = "CmdTitle"
        Me.CmdTitle.Size = New System.Drawing.Size(83, 21)
        Me.CmdTitle.TabIndex = 226
        Me.CmdTitle.TabStop = False
        Me.CmdTitle.Text = "タイトル変更"
        Me.objToolTip.SetToolTip(Me.CmdTitle, "タイトルの変更")
        Me.CmdTitle.UseVisualStyleBackColor = False
        '
        'TxtTabeta
        '
        Me.TxtTabeta.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtTabeta.Location = New System.Drawing.Point(89, 30)
        Me.TxtTabeta.MaxLength = 50
        Me.TxtTabeta.Name = "TxtTabeta"
        Me.TxtTabeta.Size = New System.Drawing.Size(146, 20)
        Me.TxtTabeta.TabIndex = 215
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Green
        Me.Label15.Location = New System.Drawing.Point(105, 284)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 13)
        Me.Label15.TabIndex = 213
        Me.Label15.Text = "※　必須・値追加可"
        '
        'TxtTEL
        '
        Me.TxtTEL.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtTEL.Location = New System.Drawing.Point(89, 258)
        Me.TxtTEL.MaxLength = 20
        Me.TxtTEL.Name = "TxtTEL"
        Me.TxtTEL.Size = New System.Drawing.Size(146, 20)
        Me.TxtTEL.TabIndex = 225
        '
        'CmbMachiTime
        '
        Me.CmbMachiTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMachiTime.FormattingEnabled = True
        Me.CmbMachiTime.Location = New System.Drawing.Point(89, 237)
        Me.CmbMachiTime.Name = "CmbMachiTime"
        Me.CmbMachiTime.Size = New System.Drawing.Size(146, 21)
        Me.CmbMachiTime.TabIndex = 224
        Me.CmbMachiTime.Tag = "待ち時間"
        '
        'CmbKomiguai
        '
        Me.CmbKomiguai.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbKomiguai.FormattingEnabled = True
        Me.CmbKomiguai.Location = New System.Drawing.Point(89, 216)
        Me.CmbKomiguai.Name = "CmbKomiguai"
        Me.CmbKomiguai.Size = New System.Drawing.Size(146, 21)
        Me.CmbKomiguai.TabIndex = 223
        Me.CmbKomiguai.Tag = "混み具合"
        '
        'TxtTopping
        '
        Me.TxtTopping.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TxtTopping.Location = New System.Drawing.Point(89, 155)
        Me.TxtTopping.MaxLength = 50
        Me.TxtTopping.Multiline = True
        Me.TxtTopping.Name = "TxtTopping"
        Me.TxtTopping.Size = New System.Drawing.Size(146, 40)
        Me.TxtTopping.TabIndex = 221
        '
        'CmbKarai
        '
        Me.CmbKarai.FormattingEnabled = True
        Me.CmbKarai.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbKarai.Location = New System.Drawing.Point(89, 134)
        Me.CmbKarai.MaxLength = 10
        Me.CmbKarai.Name = "CmbKarai"
        Me.CmbKarai.Size = New System.Drawing.Size(146, 21)
        Me.CmbKarai.TabIndex = 220
        Me.CmbKarai.Tag = "辛さ"
        '
        'CmbMen
        '
        Me.CmbMen.FormattingEnabled = True
        Me.CmbMen.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbMen.Location = New System.Drawing.Point(89, 113)
        Me.CmbMen.MaxLength = 20
        Me.CmbMen.Name = "CmbMen"
        Me.CmbMen.Size = New System.Drawing.Size(146, 21)
        Me.CmbMen.TabIndex = 219
        Me.CmbMen.Tag = "めん"
        '
        'CmbAsari
        '
        Me.CmbAsari.FormattingEnabled = True
        Me.CmbAsari.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbAsari.Location = New System.Drawing.Point(116, 92)
        Me.CmbAsari.MaxLength = 10
        Me.CmbAsari.Name = "CmbAsari"
        Me.CmbAsari.Size = New System.Drawing.Size(119, 21)
        Me.CmbAsari.TabIndex = 218
        Me.CmbAsari.Tag = "あっさりこってり度"
        '
        'CmbDashi
        '
        Me.CmbDashi.FormattingEnabled = True
        Me.CmbDashi.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbDashi.Location = New System.Drawing.Point(89, 71)
        Me.CmbDashi.MaxLength = 20
        Me.CmbDashi.Name = "CmbDashi"
        Me.CmbDashi.Size = New System.Drawing.Size(146, 21)
        Me.CmbDashi.TabIndex = 217
        Me.CmbDashi.Tag = "だし"
        '
        'CmbAji
        '
        Me.CmbAji.FormattingEnabled = True
        Me.CmbAji.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbAji.Location = New System.Drawing.Point(89, 50)
        Me.CmbAji.MaxLength = 20
        Me.CmbAji.Name = "CmbAji"
        Me.CmbAji.Size = New System.Drawing.Size(146, 21)
        Me.CmbAji.TabIndex = 216
        Me.CmbAji.Tag = "味"
        '
        'TxtPrice
        '
        Me.TxtPrice.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtPrice.Location = New System.Drawing.Point(89, 196)
        Me.TxtPrice.MaxLength = 6
        Me.TxtPrice.Name = "TxtPrice"
        Me.TxtPrice.Size = New System.Drawing.Size(73, 20)
        Me.TxtPrice.TabIndex = 222
        Me.TxtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmbOsusume
        '
        Me.CmbOsusume.FormattingEnabled = True
        Me.CmbOsusume.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CmbOsusume.Location = New System.Drawing.Point(89, 8)
        Me.CmbOsusume.MaxLength = 20
        Me.CmbOsusume.Name = "CmbOsusume"
        Me.CmbOsusume.Size = New System.Drawing.Size(146, 21)
        Me.CmbOsusume.TabIndex = 214
        Me.CmbOsusume.Tag = "おすすめ度"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 240)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 13)
        Me.Label14.TabIndex = 212
        Me.Label14.Text = "待ち時間"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 219)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 211
        Me.Label13.Text = "混み具合"
        '
        'LblTitle08
        '
        Me.LblTitle08.AutoSize = True
        Me.LblTitle08.ForeColor = System.Drawing.Color.Black
        Me.LblTitle08.Location = New System.Drawing.Point(7, 159)
        Me.LblTitle08.Name = "LblTitle08"
        Me.LblTitle08.Size = New System.Drawing.Size(33, 13)
        Me.LblTitle08.TabIndex = 210
        Me.LblTitle08.Text = "一言"
        Me.LblTitle08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle07
        '
        Me.LblTitle07.AutoSize = True
        Me.LblTitle07.ForeColor = System.Drawing.Color.Green
        Me.LblTitle07.Location = New System.Drawing.Point(7, 137)
        Me.LblTitle07.Name = "LblTitle07"
        Me.LblTitle07.Size = New System.Drawing.Size(29, 13)
        Me.LblTitle07.TabIndex = 209
        Me.LblTitle07.Text = "辛さ"
        Me.LblTitle07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle06
        '
        Me.LblTitle06.AutoSize = True
        Me.LblTitle06.ForeColor = System.Drawing.Color.Green
        Me.LblTitle06.Location = New System.Drawing.Point(7, 116)
        Me.LblTitle06.Name = "LblTitle06"
        Me.LblTitle06.Size = New System.Drawing.Size(29, 13)
        Me.LblTitle06.TabIndex = 208
        Me.LblTitle06.Text = "めん"
        Me.LblTitle06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle05
        '
        Me.LblTitle05.AutoSize = True
        Me.LblTitle05.ForeColor = System.Drawing.Color.Green
        Me.LblTitle05.Location = New System.Drawing.Point(6, 95)
        Me.LblTitle05.Name = "LblTitle05"
        Me.LblTitle05.Size = New System.Drawing.Size(91, 13)
        Me.LblTitle05.TabIndex = 207
        Me.LblTitle05.Text = "あっさりこってり度"
        Me.LblTitle05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle04
        '
        Me.LblTitle04.AutoSize = True
        Me.LblTitle04.ForeColor = System.Drawing.Color.Green
        Me.LblTitle04.Location = New System.Drawing.Point(8, 74)
        Me.LblTitle04.Name = "LblTitle04"
        Me.LblTitle04.Size = New System.Drawing.Size(26, 13)
        Me.LblTitle04.TabIndex = 206
        Me.LblTitle04.Text = "だし"
        Me.LblTitle04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle03
        '
        Me.LblTitle03.AutoSize = True
        Me.LblTitle03.ForeColor = System.Drawing.Color.Green
        Me.LblTitle03.Location = New System.Drawing.Point(7, 53)
        Me.LblTitle03.Name = "LblTitle03"
        Me.LblTitle03.Size = New System.Drawing.Size(59, 13)
        Me.LblTitle03.TabIndex = 205
        Me.LblTitle03.Text = "味(スープ)"
        Me.LblTitle03.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 204
        Me.Label5.Text = "価格"
        '
        'LblTitle02
        '
        Me.LblTitle02.AutoSize = True
        Me.LblTitle02.ForeColor = System.Drawing.Color.Green
        Me.LblTitle02.Location = New System.Drawing.Point(7, 33)
        Me.LblTitle02.Name = "LblTitle02"
        Me.LblTitle02.Size = New System.Drawing.Size(62, 13)
        Me.LblTitle02.TabIndex = 203
        Me.LblTitle02.Text = "食べたもの"
        Me.LblTitle02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTitle01
        '
        Me.LblTitle01.AutoSize = True
        Me.LblTitle01.ForeColor = System.Drawing.Color.Green
        Me.LblTitle01.Location = New System.Drawing.Point(7, 12)
        Me.LblTitle01.Name = "LblTitle01"
        Me.LblTitle01.Size = New System.Drawing.Size(64, 13)
        Me.LblTitle01.TabIndex = 202
        Me.LblTitle01.Text = "おすすめ度"
        Me.LblTitle01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 261)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 201
        Me.Label2.Text = "TEL"
        '
        'ChkGood
        '
        Me.ChkGood.AutoSize = True
        Me.ChkGood.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkGood.Location = New System.Drawing.Point(3, 221)
        Me.ChkGood.Name = "ChkGood"
        Me.ChkGood.Size = New System.Drawing.Size(55, 16)
        Me.ChkGood.TabIndex = 227
        Me.ChkGood.TabStop = False
        Me.ChkGood.Text = "いいね"
        Me.ChkGood.UseVisualStyleBackColor = True
        '
        'CmbRotation
        '
        Me.CmbRotation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRotation.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbRotation.FormattingEnabled = True
        Me.CmbRotation.Location = New System.Drawing.Point(436, 202)
        Me.CmbRotation.Name = "CmbRotation"
        Me.CmbRotation.Size = New System.Drawing.Size(56, 20)
        Me.CmbRotation.TabIndex = 229
        Me.CmbRotation.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbRotation, "回転の設定")
        '
        'CmbZoom
        '
        Me.CmbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbZoom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbZoom.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbZoom.FormattingEnabled = True
        Me.CmbZoom.Location = New System.Drawing.Point(497, 2)
        Me.CmbZoom.Name = "CmbZoom"
        Me.CmbZoom.Size = New System.Drawing.Size(45, 20)
        Me.CmbZoom.TabIndex = 228
        Me.CmbZoom.TabStop = False
        '
        'txtAddressNameDB
        '
        Me.txtAddressNameDB.BackColor = System.Drawing.Color.Red
        Me.txtAddressNameDB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddressNameDB.ForeColor = System.Drawing.Color.White
        Me.txtAddressNameDB.Location = New System.Drawing.Point(170, 29)
        Me.txtAddressNameDB.Name = "txtAddressNameDB"
        Me.txtAddressNameDB.ReadOnly = True
        Me.txtAddressNameDB.Size = New System.Drawing.Size(111, 20)
        Me.txtAddressNameDB.TabIndex = 230
        Me.txtAddressNameDB.TabStop = False
        Me.txtAddressNameDB.Text = "住所名"
        '
        'panBase
        '
        Me.panBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panBase.Controls.Add(Me.ChkPhotoDetail)
        Me.panBase.Controls.Add(Me.Label4)
        Me.panBase.Controls.Add(Me.lblTate)
        Me.panBase.Controls.Add(Me.objPic)
        Me.panBase.Location = New System.Drawing.Point(3, 22)
        Me.panBase.Name = "panBase"
        Me.panBase.Size = New System.Drawing.Size(269, 176)
        Me.panBase.TabIndex = 231
        '
        'ChkPhotoDetail
        '
        Me.ChkPhotoDetail.AutoSize = True
        Me.ChkPhotoDetail.Location = New System.Drawing.Point(247, 158)
        Me.ChkPhotoDetail.Name = "ChkPhotoDetail"
        Me.ChkPhotoDetail.Size = New System.Drawing.Size(15, 14)
        Me.ChkPhotoDetail.TabIndex = 242
        Me.ChkPhotoDetail.TabStop = False
        Me.objToolTip.SetToolTip(Me.ChkPhotoDetail, "写真の詳細情報")
        Me.ChkPhotoDetail.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(-1, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 15)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "    "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Visible = False
        '
        'lblTate
        '
        Me.lblTate.AutoSize = True
        Me.lblTate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTate.Location = New System.Drawing.Point(28, 135)
        Me.lblTate.Name = "lblTate"
        Me.lblTate.Size = New System.Drawing.Size(25, 15)
        Me.lblTate.TabIndex = 57
        Me.lblTate.Text = "    "
        Me.lblTate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTate.Visible = False
        '
        'objPic
        '
        Me.objPic.Location = New System.Drawing.Point(28, 14)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(271, 151)
        Me.objPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPic.TabIndex = 58
        Me.objPic.TabStop = False
        '
        'lblH
        '
        Me.lblH.BackColor = System.Drawing.Color.Navy
        Me.lblH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblH.ForeColor = System.Drawing.Color.White
        Me.lblH.Location = New System.Drawing.Point(190, 3)
        Me.lblH.Name = "lblH"
        Me.lblH.Size = New System.Drawing.Size(40, 18)
        Me.lblH.TabIndex = 65
        Me.lblH.Text = "0,000"
        Me.lblH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblH, "写真の高さ(ピクセル)")
        '
        'lblW
        '
        Me.lblW.BackColor = System.Drawing.Color.Navy
        Me.lblW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblW.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblW.ForeColor = System.Drawing.Color.White
        Me.lblW.Location = New System.Drawing.Point(232, 3)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(40, 18)
        Me.lblW.TabIndex = 66
        Me.lblW.Text = "0,000"
        Me.lblW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblW, "写真の幅(ピクセル)")
        '
        'PanChange
        '
        Me.PanChange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanChange.Controls.Add(Me.lblSize)
        Me.PanChange.Controls.Add(Me.txtGoogleURL)
        Me.PanChange.Controls.Add(Me.lblKey)
        Me.PanChange.Controls.Add(Me.lblFileJPG)
        Me.PanChange.Controls.Add(Me.txtAddressNameDB)
        Me.PanChange.Controls.Add(Me.objPicChange)
        Me.PanChange.Location = New System.Drawing.Point(278, 22)
        Me.PanChange.Name = "PanChange"
        Me.PanChange.Size = New System.Drawing.Size(269, 176)
        Me.PanChange.TabIndex = 233
        '
        'lblSize
        '
        Me.lblSize.BackColor = System.Drawing.Color.Red
        Me.lblSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSize.ForeColor = System.Drawing.Color.White
        Me.lblSize.Location = New System.Drawing.Point(170, 92)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(97, 19)
        Me.lblSize.TabIndex = 236
        Me.lblSize.Text = "Size"
        Me.lblSize.Visible = False
        '
        'objPicChange
        '
        Me.objPicChange.Location = New System.Drawing.Point(26, 29)
        Me.objPicChange.Name = "objPicChange"
        Me.objPicChange.Size = New System.Drawing.Size(283, 206)
        Me.objPicChange.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPicChange.TabIndex = 235
        Me.objPicChange.TabStop = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(278, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 18)
        Me.Label7.TabIndex = 234
        Me.Label7.Text = "変換後"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtIdoKeidoOrg
        '
        Me.TxtIdoKeidoOrg.BackColor = System.Drawing.Color.Navy
        Me.TxtIdoKeidoOrg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtIdoKeidoOrg.ForeColor = System.Drawing.Color.White
        Me.TxtIdoKeidoOrg.Location = New System.Drawing.Point(3, 198)
        Me.TxtIdoKeidoOrg.Name = "TxtIdoKeidoOrg"
        Me.TxtIdoKeidoOrg.ReadOnly = True
        Me.TxtIdoKeidoOrg.Size = New System.Drawing.Size(132, 19)
        Me.TxtIdoKeidoOrg.TabIndex = 235
        Me.TxtIdoKeidoOrg.TabStop = False
        Me.TxtIdoKeidoOrg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.TxtIdoKeidoOrg, "写真の緯度・経度")
        '
        'TxtIdoKeidoDB
        '
        Me.TxtIdoKeidoDB.BackColor = System.Drawing.Color.Navy
        Me.TxtIdoKeidoDB.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtIdoKeidoDB.ForeColor = System.Drawing.Color.White
        Me.TxtIdoKeidoDB.Location = New System.Drawing.Point(140, 198)
        Me.TxtIdoKeidoDB.Name = "TxtIdoKeidoDB"
        Me.TxtIdoKeidoDB.ReadOnly = True
        Me.TxtIdoKeidoDB.Size = New System.Drawing.Size(132, 19)
        Me.TxtIdoKeidoDB.TabIndex = 236
        Me.TxtIdoKeidoDB.TabStop = False
        Me.TxtIdoKeidoDB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.TxtIdoKeidoDB, "変更した緯度・経度")
        '
        'lblDatePhoto
        '
        Me.lblDatePhoto.BackColor = System.Drawing.Color.Navy
        Me.lblDatePhoto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDatePhoto.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDatePhoto.ForeColor = System.Drawing.Color.White
        Me.lblDatePhoto.Location = New System.Drawing.Point(70, 3)
        Me.lblDatePhoto.Name = "lblDatePhoto"
        Me.lblDatePhoto.Size = New System.Drawing.Size(119, 18)
        Me.lblDatePhoto.TabIndex = 237
        Me.lblDatePhoto.Text = "yyyy/MM/dd HH:mm"
        Me.lblDatePhoto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblDatePhoto, "写真の日付")
        '
        'CmdNext
        '
        Me.CmdNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdNext.Location = New System.Drawing.Point(523, 230)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(24, 21)
        Me.CmdNext.TabIndex = 239
        Me.CmdNext.TabStop = False
        Me.CmdNext.Text = ">"
        Me.objToolTip.SetToolTip(Me.CmdNext, "次の写真")
        Me.CmdNext.UseVisualStyleBackColor = False
        '
        'CmdPrev
        '
        Me.CmdPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPrev.Location = New System.Drawing.Point(498, 230)
        Me.CmdPrev.Name = "CmdPrev"
        Me.CmdPrev.Size = New System.Drawing.Size(24, 21)
        Me.CmdPrev.TabIndex = 238
        Me.CmdPrev.TabStop = False
        Me.CmdPrev.Text = "<"
        Me.objToolTip.SetToolTip(Me.CmdPrev, "前の写真")
        Me.CmdPrev.UseVisualStyleBackColor = False
        '
        'CmdDustBox
        '
        Me.CmdDustBox.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDustBox.Location = New System.Drawing.Point(684, 1)
        Me.CmdDustBox.Name = "CmdDustBox"
        Me.CmdDustBox.Size = New System.Drawing.Size(103, 21)
        Me.CmdDustBox.TabIndex = 242
        Me.CmdDustBox.TabStop = False
        Me.CmdDustBox.Text = "ごみ箱"
        Me.objToolTip.SetToolTip(Me.CmdDustBox, "非表示・ファイルは削除しません。")
        Me.CmdDustBox.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(498, 201)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(49, 23)
        Me.CmdSave.TabIndex = 243
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.objToolTip.SetToolTip(Me.CmdSave, "内容の保存")
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdSlide
        '
        Me.CmdSlide.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSlide.Location = New System.Drawing.Point(629, 1)
        Me.CmdSlide.Name = "CmdSlide"
        Me.CmdSlide.Size = New System.Drawing.Size(53, 21)
        Me.CmdSlide.TabIndex = 247
        Me.CmdSlide.TabStop = False
        Me.CmdSlide.Text = "スライド"
        Me.objToolTip.SetToolTip(Me.CmdSlide, "スライドショー")
        Me.CmdSlide.UseVisualStyleBackColor = True
        '
        'LstTenpo
        '
        Me.LstTenpo.FormattingEnabled = True
        Me.LstTenpo.Location = New System.Drawing.Point(8, 91)
        Me.LstTenpo.Name = "LstTenpo"
        Me.LstTenpo.Size = New System.Drawing.Size(87, 56)
        Me.LstTenpo.TabIndex = 7
        Me.LstTenpo.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstTenpo, "ダブルクリックで、値を選択")
        '
        'LstBunrui
        '
        Me.LstBunrui.FormattingEnabled = True
        Me.LstBunrui.Location = New System.Drawing.Point(101, 29)
        Me.LstBunrui.Name = "LstBunrui"
        Me.LstBunrui.Size = New System.Drawing.Size(87, 56)
        Me.LstBunrui.TabIndex = 6
        Me.LstBunrui.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstBunrui, "ダブルクリックで、値を選択")
        '
        'lstAlbum
        '
        Me.lstAlbum.FormattingEnabled = True
        Me.lstAlbum.Location = New System.Drawing.Point(8, 29)
        Me.lstAlbum.Name = "lstAlbum"
        Me.lstAlbum.Size = New System.Drawing.Size(87, 56)
        Me.lstAlbum.TabIndex = 5
        Me.lstAlbum.TabStop = False
        Me.objToolTip.SetToolTip(Me.lstAlbum, "ダブルクリックで、値を選択")
        '
        'CmbColor
        '
        Me.CmbColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbColor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbColor.FormattingEnabled = True
        Me.CmbColor.Location = New System.Drawing.Point(436, 231)
        Me.CmbColor.Name = "CmbColor"
        Me.CmbColor.Size = New System.Drawing.Size(56, 20)
        Me.CmbColor.TabIndex = 250
        Me.CmbColor.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbColor, "白黒・セピア")
        '
        'ChkDustBox
        '
        Me.ChkDustBox.AutoSize = True
        Me.ChkDustBox.Location = New System.Drawing.Point(789, 5)
        Me.ChkDustBox.Name = "ChkDustBox"
        Me.ChkDustBox.Size = New System.Drawing.Size(15, 14)
        Me.ChkDustBox.TabIndex = 251
        Me.objToolTip.SetToolTip(Me.ChkDustBox, "ごみ箱ファイルを表示する")
        Me.ChkDustBox.UseVisualStyleBackColor = True
        '
        'PanDetail
        '
        Me.PanDetail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanDetail.Controls.Add(Me.CmbOsusume)
        Me.PanDetail.Controls.Add(Me.TxtPrice)
        Me.PanDetail.Controls.Add(Me.CmdTitle)
        Me.PanDetail.Controls.Add(Me.CmbAji)
        Me.PanDetail.Controls.Add(Me.TxtTabeta)
        Me.PanDetail.Controls.Add(Me.CmbDashi)
        Me.PanDetail.Controls.Add(Me.Label15)
        Me.PanDetail.Controls.Add(Me.CmbAsari)
        Me.PanDetail.Controls.Add(Me.TxtTEL)
        Me.PanDetail.Controls.Add(Me.CmbMen)
        Me.PanDetail.Controls.Add(Me.CmbMachiTime)
        Me.PanDetail.Controls.Add(Me.CmbKarai)
        Me.PanDetail.Controls.Add(Me.CmbKomiguai)
        Me.PanDetail.Controls.Add(Me.TxtTopping)
        Me.PanDetail.Controls.Add(Me.Label2)
        Me.PanDetail.Controls.Add(Me.Label5)
        Me.PanDetail.Controls.Add(Me.Label13)
        Me.PanDetail.Controls.Add(Me.Label14)
        Me.PanDetail.Controls.Add(Me.LblTitle01)
        Me.PanDetail.Controls.Add(Me.LblTitle02)
        Me.PanDetail.Controls.Add(Me.LblTitle03)
        Me.PanDetail.Controls.Add(Me.LblTitle04)
        Me.PanDetail.Controls.Add(Me.LblTitle05)
        Me.PanDetail.Controls.Add(Me.LblTitle06)
        Me.PanDetail.Controls.Add(Me.LblTitle07)
        Me.PanDetail.Controls.Add(Me.LblTitle08)
        Me.PanDetail.Location = New System.Drawing.Point(554, 22)
        Me.PanDetail.Name = "PanDetail"
        Me.PanDetail.Size = New System.Drawing.Size(256, 308)
        Me.PanDetail.TabIndex = 240
        '
        'ChkEditDetail
        '
        Me.ChkEditDetail.AutoSize = True
        Me.ChkEditDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEditDetail.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkEditDetail.Location = New System.Drawing.Point(554, 4)
        Me.ChkEditDetail.Name = "ChkEditDetail"
        Me.ChkEditDetail.Size = New System.Drawing.Size(69, 16)
        Me.ChkEditDetail.TabIndex = 241
        Me.ChkEditDetail.TabStop = False
        Me.ChkEditDetail.Text = "詳細編集"
        Me.ChkEditDetail.UseVisualStyleBackColor = True
        '
        'ChkViewer
        '
        Me.ChkViewer.AutoSize = True
        Me.ChkViewer.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkViewer.Location = New System.Drawing.Point(422, 5)
        Me.ChkViewer.Name = "ChkViewer"
        Me.ChkViewer.Size = New System.Drawing.Size(72, 16)
        Me.ChkViewer.TabIndex = 244
        Me.ChkViewer.TabStop = False
        Me.ChkViewer.Text = "拡大写真"
        Me.ChkViewer.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(403, 206)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 245
        Me.Label8.Text = "回転"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkOutPut
        '
        Me.ChkOutPut.AutoSize = True
        Me.ChkOutPut.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOutPut.Location = New System.Drawing.Point(348, 5)
        Me.ChkOutPut.Name = "ChkOutPut"
        Me.ChkOutPut.Size = New System.Drawing.Size(72, 16)
        Me.ChkOutPut.TabIndex = 246
        Me.ChkOutPut.TabStop = False
        Me.ChkOutPut.Text = "文字出力"
        Me.ChkOutPut.UseVisualStyleBackColor = True
        '
        'PanList
        '
        Me.PanList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanList.Controls.Add(Me.LstTenpo)
        Me.PanList.Controls.Add(Me.LstBunrui)
        Me.PanList.Controls.Add(Me.lstAlbum)
        Me.PanList.Controls.Add(Me.lblTile)
        Me.PanList.Controls.Add(Me.CmdClose)
        Me.PanList.Location = New System.Drawing.Point(554, 359)
        Me.PanList.Name = "PanList"
        Me.PanList.Size = New System.Drawing.Size(256, 163)
        Me.PanList.TabIndex = 248
        '
        'lblTile
        '
        Me.lblTile.BackColor = System.Drawing.Color.Navy
        Me.lblTile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTile.ForeColor = System.Drawing.Color.White
        Me.lblTile.Location = New System.Drawing.Point(8, 7)
        Me.lblTile.Name = "lblTile"
        Me.lblTile.Size = New System.Drawing.Size(154, 18)
        Me.lblTile.TabIndex = 4
        Me.lblTile.Text = "Title"
        Me.lblTile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(190, 2)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(60, 23)
        Me.CmdClose.TabIndex = 3
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(403, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 13)
        Me.Label9.TabIndex = 249
        Me.Label9.Text = "色"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPhotoView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 534)
        Me.ControlBox = False
        Me.Controls.Add(Me.ChkDustBox)
        Me.Controls.Add(Me.CmbColor)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.PanList)
        Me.Controls.Add(Me.CmdSlide)
        Me.Controls.Add(Me.ChkOutPut)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ChkViewer)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdDustBox)
        Me.Controls.Add(Me.objGrid)
        Me.Controls.Add(Me.ChkEditDetail)
        Me.Controls.Add(Me.PanDetail)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.lblDatePhoto)
        Me.Controls.Add(Me.TxtIdoKeidoDB)
        Me.Controls.Add(Me.CmdPrev)
        Me.Controls.Add(Me.TxtIdoKeidoOrg)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblH)
        Me.Controls.Add(Me.panBase)
        Me.Controls.Add(Me.lblW)
        Me.Controls.Add(Me.CmbRotation)
        Me.Controls.Add(Me.CmbZoom)
        Me.Controls.Add(Me.ChkGood)
        Me.Controls.Add(Me.CmbStar)
        Me.Controls.Add(Me.CmdURL)
        Me.Controls.Add(Me.TxtURL)
        Me.Controls.Add(Me.TxtAlbum)
        Me.Controls.Add(Me.lblAlbum)
        Me.Controls.Add(Me.TxtComment)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtTenpo)
        Me.Controls.Add(Me.lblTenpo)
        Me.Controls.Add(Me.txtBunrui)
        Me.Controls.Add(Me.lblBunrui)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdZero)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblBrightness)
        Me.Controls.Add(Me.objBrightness)
        Me.Controls.Add(Me.PanChange)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPhotoView"
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.objBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBase.ResumeLayout(False)
        Me.panBase.PerformLayout()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanChange.ResumeLayout(False)
        Me.PanChange.PerformLayout()
        CType(Me.objPicChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanDetail.ResumeLayout(False)
        Me.PanDetail.PerformLayout()
        Me.PanList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMap
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMap))
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMapWarr = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblClick = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objToolBar3 = New System.Windows.Forms.ToolStrip()
        Me.lblAddName = New System.Windows.Forms.ToolStripLabel()
        Me.txtAddressName = New System.Windows.Forms.ToolStripTextBox()
        Me.CmbPrif = New System.Windows.Forms.ToolStripButton()
        Me.TxtPrif = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdSaveGEOINFO = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdUpDateBookMark = New System.Windows.Forms.ToolStripButton()
        Me.objToolBar2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtIdoClick = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtKeidoClick = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdSetIdoKeido = New System.Windows.Forms.ToolStripButton()
        Me.objToolBar = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtIdo = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtKeido = New System.Windows.Forms.ToolStripTextBox()
        Me.CmbMapType = New System.Windows.Forms.ToolStripComboBox()
        Me.CmdLoad = New System.Windows.Forms.ToolStripButton()
        Me.CmdBookMark = New System.Windows.Forms.ToolStripButton()
        Me.CmdTenpo = New System.Windows.Forms.ToolStripButton()
        Me.CmdGetIdoKeido2Address = New System.Windows.Forms.ToolStripButton()
        Me.CmdRedraw = New System.Windows.Forms.Button()
        Me.CmbMapName = New System.Windows.Forms.ComboBox()
        Me.CmbZoom = New System.Windows.Forms.ComboBox()
        Me.ChkMarkGalratec = New System.Windows.Forms.CheckBox()
        Me.CmdHistory = New System.Windows.Forms.Button()
        Me.CmdSaveMap = New System.Windows.Forms.Button()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdPrev = New System.Windows.Forms.Button()
        Me.LstHistory = New System.Windows.Forms.ListBox()
        Me.LstTenpo = New System.Windows.Forms.ListBox()
        Me.LstPrif = New System.Windows.Forms.ListBox()
        Me.LstBookMark = New System.Windows.Forms.ListBox()
        Me.objMenuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuPopUpDelBookMark = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtKeidoPrev = New System.Windows.Forms.TextBox()
        Me.TxtIdoPrev = New System.Windows.Forms.TextBox()
        Me.TxtBookMark = New System.Windows.Forms.TextBox()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.objWeb = New System.Windows.Forms.WebBrowser()
        Me.objStatus.SuspendLayout()
        Me.objToolBar3.SuspendLayout()
        Me.objToolBar2.SuspendLayout()
        Me.objToolBar.SuspendLayout()
        Me.objMenuPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objStatusLabel, Me.lblMapWarr, Me.lblClick, Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 370)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(770, 22)
        Me.objStatus.TabIndex = 30
        Me.objStatus.Text = "StatusStrip1"
        '
        'objStatusLabel
        '
        Me.objStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.objStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.objStatusLabel.Name = "objStatusLabel"
        Me.objStatusLabel.Size = New System.Drawing.Size(10, 17)
        Me.objStatusLabel.Text = " "
        Me.objStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.objStatusLabel.ToolTipText = "--"
        '
        'lblMapWarr
        '
        Me.lblMapWarr.BackColor = System.Drawing.Color.Red
        Me.lblMapWarr.ForeColor = System.Drawing.Color.White
        Me.lblMapWarr.Name = "lblMapWarr"
        Me.lblMapWarr.Size = New System.Drawing.Size(227, 17)
        Me.lblMapWarr.Text = "国土地理院では緯度経度の補正はできません"
        Me.lblMapWarr.Visible = False
        '
        'lblClick
        '
        Me.lblClick.BackColor = System.Drawing.Color.Blue
        Me.lblClick.ForeColor = System.Drawing.Color.White
        Me.lblClick.Name = "lblClick"
        Me.lblClick.Size = New System.Drawing.Size(67, 17)
        Me.lblClick.Text = "座標補正中"
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMessageStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(12, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'objToolBar3
        '
        Me.objToolBar3.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.objToolBar3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblAddName, Me.txtAddressName, Me.CmbPrif, Me.TxtPrif, Me.CmdSaveGEOINFO, Me.ToolStripSeparator1, Me.CmdUpDateBookMark})
        Me.objToolBar3.Location = New System.Drawing.Point(0, 50)
        Me.objToolBar3.Name = "objToolBar3"
        Me.objToolBar3.Size = New System.Drawing.Size(770, 25)
        Me.objToolBar3.TabIndex = 35
        '
        'lblAddName
        '
        Me.lblAddName.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddName.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAddName.ForeColor = System.Drawing.Color.Blue
        Me.lblAddName.Name = "lblAddName"
        Me.lblAddName.Size = New System.Drawing.Size(43, 22)
        Me.lblAddName.Text = "住所名"
        '
        'txtAddressName
        '
        Me.txtAddressName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddressName.Name = "txtAddressName"
        Me.txtAddressName.Size = New System.Drawing.Size(300, 25)
        '
        'CmbPrif
        '
        Me.CmbPrif.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmbPrif.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmbPrif.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbPrif.Image = CType(resources.GetObject("CmbPrif.Image"), System.Drawing.Image)
        Me.CmbPrif.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmbPrif.Name = "CmbPrif"
        Me.CmbPrif.Size = New System.Drawing.Size(71, 22)
        Me.CmbPrif.Text = "都道府県名"
        Me.CmbPrif.ToolTipText = "都道府県名一覧の表示"
        '
        'TxtPrif
        '
        Me.TxtPrif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrif.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtPrif.Name = "TxtPrif"
        Me.TxtPrif.ReadOnly = True
        Me.TxtPrif.Size = New System.Drawing.Size(100, 25)
        Me.TxtPrif.ToolTipText = "都道府県名を登録(参照)でセット"
        '
        'CmdSaveGEOINFO
        '
        Me.CmdSaveGEOINFO.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSaveGEOINFO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdSaveGEOINFO.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSaveGEOINFO.Image = CType(resources.GetObject("CmdSaveGEOINFO.Image"), System.Drawing.Image)
        Me.CmdSaveGEOINFO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSaveGEOINFO.Name = "CmdSaveGEOINFO"
        Me.CmdSaveGEOINFO.Size = New System.Drawing.Size(79, 22)
        Me.CmdSaveGEOINFO.Text = "[住所名保存]"
        Me.CmdSaveGEOINFO.ToolTipText = "住所名を保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'CmdUpDateBookMark
        '
        Me.CmdUpDateBookMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdUpDateBookMark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdUpDateBookMark.Image = CType(resources.GetObject("CmdUpDateBookMark.Image"), System.Drawing.Image)
        Me.CmdUpDateBookMark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdUpDateBookMark.Name = "CmdUpDateBookMark"
        Me.CmdUpDateBookMark.Size = New System.Drawing.Size(72, 22)
        Me.CmdUpDateBookMark.Text = "[登録住所]"
        Me.CmdUpDateBookMark.ToolTipText = "良く使う住所を登録"
        '
        'objToolBar2
        '
        Me.objToolBar2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.TxtIdoClick, Me.ToolStripLabel8, Me.TxtKeidoClick, Me.CmdSetIdoKeido})
        Me.objToolBar2.Location = New System.Drawing.Point(0, 25)
        Me.objToolBar2.Name = "objToolBar2"
        Me.objToolBar2.Size = New System.Drawing.Size(770, 25)
        Me.objToolBar2.TabIndex = 34
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripLabel7.Text = "補正緯度"
        '
        'TxtIdoClick
        '
        Me.TxtIdoClick.BackColor = System.Drawing.Color.Navy
        Me.TxtIdoClick.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtIdoClick.ForeColor = System.Drawing.Color.White
        Me.TxtIdoClick.Name = "TxtIdoClick"
        Me.TxtIdoClick.ReadOnly = True
        Me.TxtIdoClick.Size = New System.Drawing.Size(70, 25)
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel8.Text = "経度"
        '
        'TxtKeidoClick
        '
        Me.TxtKeidoClick.BackColor = System.Drawing.Color.Navy
        Me.TxtKeidoClick.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKeidoClick.ForeColor = System.Drawing.Color.White
        Me.TxtKeidoClick.Name = "TxtKeidoClick"
        Me.TxtKeidoClick.ReadOnly = True
        Me.TxtKeidoClick.Size = New System.Drawing.Size(70, 25)
        '
        'CmdSetIdoKeido
        '
        Me.CmdSetIdoKeido.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSetIdoKeido.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdSetIdoKeido.Image = CType(resources.GetObject("CmdSetIdoKeido.Image"), System.Drawing.Image)
        Me.CmdSetIdoKeido.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSetIdoKeido.Name = "CmdSetIdoKeido"
        Me.CmdSetIdoKeido.Size = New System.Drawing.Size(121, 22)
        Me.CmdSetIdoKeido.Text = "[補正緯度・経度保存]"
        Me.CmdSetIdoKeido.ToolTipText = "補正・緯度経度を写真情報へセット"
        '
        'objToolBar
        '
        Me.objToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txtIdo, Me.ToolStripLabel2, Me.TxtKeido, Me.CmbMapType, Me.CmdLoad, Me.CmdBookMark, Me.CmdTenpo, Me.CmdGetIdoKeido2Address})
        Me.objToolBar.Location = New System.Drawing.Point(0, 0)
        Me.objToolBar.Name = "objToolBar"
        Me.objToolBar.Size = New System.Drawing.Size(770, 25)
        Me.objToolBar.TabIndex = 33
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripLabel1.Text = "写真緯度"
        '
        'txtIdo
        '
        Me.txtIdo.BackColor = System.Drawing.Color.Navy
        Me.txtIdo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIdo.ForeColor = System.Drawing.Color.White
        Me.txtIdo.Name = "txtIdo"
        Me.txtIdo.Size = New System.Drawing.Size(70, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel2.Text = "経度"
        '
        'TxtKeido
        '
        Me.TxtKeido.BackColor = System.Drawing.Color.Navy
        Me.TxtKeido.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtKeido.ForeColor = System.Drawing.Color.White
        Me.TxtKeido.Name = "TxtKeido"
        Me.TxtKeido.Size = New System.Drawing.Size(70, 25)
        '
        'CmbMapType
        '
        Me.CmbMapType.Name = "CmbMapType"
        Me.CmbMapType.Size = New System.Drawing.Size(80, 25)
        Me.CmbMapType.ToolTipText = "表示の切り替え"
        '
        'CmdLoad
        '
        Me.CmdLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdLoad.Image = CType(resources.GetObject("CmdLoad.Image"), System.Drawing.Image)
        Me.CmdLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(67, 22)
        Me.CmdLoad.Text = "[地図表示]"
        Me.CmdLoad.ToolTipText = "地図表示の表示"
        '
        'CmdBookMark
        '
        Me.CmdBookMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdBookMark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdBookMark.Image = CType(resources.GetObject("CmdBookMark.Image"), System.Drawing.Image)
        Me.CmdBookMark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdBookMark.Name = "CmdBookMark"
        Me.CmdBookMark.Size = New System.Drawing.Size(67, 22)
        Me.CmdBookMark.Text = "[登録住所]"
        Me.CmdBookMark.ToolTipText = "登録住所の一覧表示"
        '
        'CmdTenpo
        '
        Me.CmdTenpo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdTenpo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdTenpo.Image = CType(resources.GetObject("CmdTenpo.Image"), System.Drawing.Image)
        Me.CmdTenpo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdTenpo.Name = "CmdTenpo"
        Me.CmdTenpo.Size = New System.Drawing.Size(91, 22)
        Me.CmdTenpo.Text = "[施設店舗地域]"
        Me.CmdTenpo.ToolTipText = "施設店舗地域の一覧表示"
        '
        'CmdGetIdoKeido2Address
        '
        Me.CmdGetIdoKeido2Address.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdGetIdoKeido2Address.Image = CType(resources.GetObject("CmdGetIdoKeido2Address.Image"), System.Drawing.Image)
        Me.CmdGetIdoKeido2Address.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdGetIdoKeido2Address.Name = "CmdGetIdoKeido2Address"
        Me.CmdGetIdoKeido2Address.Size = New System.Drawing.Size(146, 22)
        Me.CmdGetIdoKeido2Address.Text = "[補正緯度経度から住所名]"
        Me.CmdGetIdoKeido2Address.ToolTipText = "補正緯度/経度から住所名の取得"
        '
        'CmdRedraw
        '
        Me.CmdRedraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdRedraw.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRedraw.Location = New System.Drawing.Point(311, 78)
        Me.CmdRedraw.Name = "CmdRedraw"
        Me.CmdRedraw.Size = New System.Drawing.Size(50, 21)
        Me.CmdRedraw.TabIndex = 187
        Me.CmdRedraw.TabStop = False
        Me.CmdRedraw.Text = "再描画"
        Me.CmdRedraw.UseVisualStyleBackColor = False
        '
        'CmbMapName
        '
        Me.CmbMapName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMapName.FormattingEnabled = True
        Me.CmbMapName.Location = New System.Drawing.Point(241, 79)
        Me.CmbMapName.Name = "CmbMapName"
        Me.CmbMapName.Size = New System.Drawing.Size(64, 21)
        Me.CmbMapName.TabIndex = 186
        Me.CmbMapName.TabStop = False
        '
        'CmbZoom
        '
        Me.CmbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbZoom.FormattingEnabled = True
        Me.CmbZoom.Location = New System.Drawing.Point(195, 79)
        Me.CmbZoom.Name = "CmbZoom"
        Me.CmbZoom.Size = New System.Drawing.Size(41, 21)
        Me.CmbZoom.TabIndex = 185
        Me.CmbZoom.TabStop = False
        '
        'ChkMarkGalratec
        '
        Me.ChkMarkGalratec.AutoSize = True
        Me.ChkMarkGalratec.Location = New System.Drawing.Point(445, 28)
        Me.ChkMarkGalratec.Name = "ChkMarkGalratec"
        Me.ChkMarkGalratec.Size = New System.Drawing.Size(151, 17)
        Me.ChkMarkGalratec.TabIndex = 189
        Me.ChkMarkGalratec.TabStop = False
        Me.ChkMarkGalratec.Text = "地図のアイコンはNasuby"
        Me.ChkMarkGalratec.UseVisualStyleBackColor = True
        '
        'CmdHistory
        '
        Me.CmdHistory.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdHistory.Location = New System.Drawing.Point(135, 79)
        Me.CmdHistory.Name = "CmdHistory"
        Me.CmdHistory.Size = New System.Drawing.Size(45, 21)
        Me.CmdHistory.TabIndex = 193
        Me.CmdHistory.TabStop = False
        Me.CmdHistory.Text = "履歴"
        Me.CmdHistory.UseVisualStyleBackColor = True
        '
        'CmdSaveMap
        '
        Me.CmdSaveMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSaveMap.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSaveMap.Location = New System.Drawing.Point(66, 79)
        Me.CmdSaveMap.Name = "CmdSaveMap"
        Me.CmdSaveMap.Size = New System.Drawing.Size(63, 21)
        Me.CmdSaveMap.TabIndex = 192
        Me.CmdSaveMap.TabStop = False
        Me.CmdSaveMap.Text = "地図保存"
        Me.CmdSaveMap.UseVisualStyleBackColor = False
        '
        'CmdNext
        '
        Me.CmdNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdNext.Location = New System.Drawing.Point(36, 79)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(24, 21)
        Me.CmdNext.TabIndex = 191
        Me.CmdNext.TabStop = False
        Me.CmdNext.Text = ">"
        Me.CmdNext.UseVisualStyleBackColor = False
        '
        'CmdPrev
        '
        Me.CmdPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPrev.Location = New System.Drawing.Point(12, 79)
        Me.CmdPrev.Name = "CmdPrev"
        Me.CmdPrev.Size = New System.Drawing.Size(24, 21)
        Me.CmdPrev.TabIndex = 190
        Me.CmdPrev.TabStop = False
        Me.CmdPrev.Text = "<"
        Me.CmdPrev.UseVisualStyleBackColor = False
        '
        'LstHistory
        '
        Me.LstHistory.FormattingEnabled = True
        Me.LstHistory.Location = New System.Drawing.Point(36, 133)
        Me.LstHistory.Name = "LstHistory"
        Me.LstHistory.Size = New System.Drawing.Size(561, 199)
        Me.LstHistory.TabIndex = 194
        '
        'LstTenpo
        '
        Me.LstTenpo.FormattingEnabled = True
        Me.LstTenpo.Location = New System.Drawing.Point(456, 220)
        Me.LstTenpo.Name = "LstTenpo"
        Me.LstTenpo.Size = New System.Drawing.Size(243, 147)
        Me.LstTenpo.TabIndex = 196
        Me.objToolTip.SetToolTip(Me.LstTenpo, "ダブルクリックで選択")
        '
        'LstPrif
        '
        Me.LstPrif.BackColor = System.Drawing.Color.White
        Me.LstPrif.FormattingEnabled = True
        Me.LstPrif.Location = New System.Drawing.Point(507, 77)
        Me.LstPrif.Name = "LstPrif"
        Me.LstPrif.Size = New System.Drawing.Size(87, 277)
        Me.LstPrif.TabIndex = 195
        Me.objToolTip.SetToolTip(Me.LstPrif, "ダブルクリックで選択")
        '
        'LstBookMark
        '
        Me.LstBookMark.BackColor = System.Drawing.Color.White
        Me.LstBookMark.ContextMenuStrip = Me.objMenuPopup
        Me.LstBookMark.FormattingEnabled = True
        Me.LstBookMark.Location = New System.Drawing.Point(612, 112)
        Me.LstBookMark.Name = "LstBookMark"
        Me.LstBookMark.Size = New System.Drawing.Size(133, 264)
        Me.LstBookMark.TabIndex = 197
        Me.objToolTip.SetToolTip(Me.LstBookMark, "ダブルクリックで選択")
        Me.LstBookMark.Visible = False
        '
        'objMenuPopup
        '
        Me.objMenuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuPopUpDelBookMark})
        Me.objMenuPopup.Name = "objMenuPopup"
        Me.objMenuPopup.Size = New System.Drawing.Size(132, 26)
        '
        'objMenuPopUpDelBookMark
        '
        Me.objMenuPopUpDelBookMark.Name = "objMenuPopUpDelBookMark"
        Me.objMenuPopUpDelBookMark.Size = New System.Drawing.Size(131, 22)
        Me.objMenuPopUpDelBookMark.Text = "選択を削除"
        '
        'TxtKeidoPrev
        '
        Me.TxtKeidoPrev.BackColor = System.Drawing.Color.Red
        Me.TxtKeidoPrev.Location = New System.Drawing.Point(205, 160)
        Me.TxtKeidoPrev.Name = "TxtKeidoPrev"
        Me.TxtKeidoPrev.Size = New System.Drawing.Size(100, 20)
        Me.TxtKeidoPrev.TabIndex = 199
        Me.TxtKeidoPrev.Visible = False
        '
        'TxtIdoPrev
        '
        Me.TxtIdoPrev.BackColor = System.Drawing.Color.Red
        Me.TxtIdoPrev.Location = New System.Drawing.Point(205, 185)
        Me.TxtIdoPrev.Name = "TxtIdoPrev"
        Me.TxtIdoPrev.Size = New System.Drawing.Size(100, 20)
        Me.TxtIdoPrev.TabIndex = 198
        Me.TxtIdoPrev.Visible = False
        '
        'TxtBookMark
        '
        Me.TxtBookMark.BackColor = System.Drawing.Color.Red
        Me.TxtBookMark.Location = New System.Drawing.Point(335, 186)
        Me.TxtBookMark.Name = "TxtBookMark"
        Me.TxtBookMark.Size = New System.Drawing.Size(100, 20)
        Me.TxtBookMark.TabIndex = 200
        Me.TxtBookMark.Visible = False
        '
        'objWeb
        '
        Me.objWeb.Location = New System.Drawing.Point(0, 77)
        Me.objWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.objWeb.Name = "objWeb"
        Me.objWeb.Size = New System.Drawing.Size(501, 248)
        Me.objWeb.TabIndex = 29
        Me.objWeb.TabStop = False
        Me.objWeb.WebBrowserShortcutsEnabled = False
        '
        'frmMap
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(770, 392)
        Me.Controls.Add(Me.TxtBookMark)
        Me.Controls.Add(Me.TxtKeidoPrev)
        Me.Controls.Add(Me.TxtIdoPrev)
        Me.Controls.Add(Me.ChkMarkGalratec)
        Me.Controls.Add(Me.LstBookMark)
        Me.Controls.Add(Me.LstTenpo)
        Me.Controls.Add(Me.LstPrif)
        Me.Controls.Add(Me.CmdHistory)
        Me.Controls.Add(Me.CmdSaveMap)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.CmdPrev)
        Me.Controls.Add(Me.CmdRedraw)
        Me.Controls.Add(Me.CmbMapName)
        Me.Controls.Add(Me.CmbZoom)
        Me.Controls.Add(Me.objToolBar3)
        Me.Controls.Add(Me.objToolBar2)
        Me.Controls.Add(Me.objToolBar)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.LstHistory)
        Me.Controls.Add(Me.objWeb)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmMap"
        Me.Text = "Map"
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.objToolBar3.ResumeLayout(False)
        Me.objToolBar3.PerformLayout()
        Me.objToolBar2.ResumeLayout(False)
        Me.objToolBar2.PerformLayout()
        Me.objToolBar.ResumeLayout(False)
        Me.objToolBar.PerformLayout()
        Me.objMenuPopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents objStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMapWarr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents objToolBar3 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblAddName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtAddressName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmbPrif As System.Windows.Forms.ToolStripButton
    Friend WithEvents TxtPrif As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdSaveGEOINFO As System.Windows.Forms.ToolStripButton
    Friend WithEvents objToolBar2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TxtIdoClick As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TxtKeidoClick As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdSetIdoKeido As System.Windows.Forms.ToolStripButton
    Friend WithEvents objToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtIdo As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TxtKeido As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmbMapType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CmdLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents CmdBookMark As System.Windows.Forms.ToolStripButton
    Friend WithEvents CmdTenpo As System.Windows.Forms.ToolStripButton
    Friend WithEvents CmdGetIdoKeido2Address As System.Windows.Forms.ToolStripButton
    Friend WithEvents CmdRedraw As System.Windows.Forms.Button
    Friend WithEvents CmbMapName As System.Windows.Forms.ComboBox
    Friend WithEvents CmbZoom As System.Windows.Forms.ComboBox
    Friend WithEvents ChkMarkGalratec As System.Windows.Forms.CheckBox
    Friend WithEvents CmdHistory As System.Windows.Forms.Button
    Friend WithEvents CmdSaveMap As System.Windows.Forms.Button
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents CmdPrev As System.Windows.Forms.Button
    Friend WithEvents LstHistory As System.Windows.Forms.ListBox
    Friend WithEvents LstTenpo As System.Windows.Forms.ListBox
    Friend WithEvents LstPrif As System.Windows.Forms.ListBox
    Friend WithEvents LstBookMark As System.Windows.Forms.ListBox
    Friend WithEvents TxtKeidoPrev As System.Windows.Forms.TextBox
    Friend WithEvents TxtIdoPrev As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmdUpDateBookMark As System.Windows.Forms.ToolStripButton
    Friend WithEvents TxtBookMark As System.Windows.Forms.TextBox
    Friend WithEvents objMenuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuPopUpDelBookMark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblClick As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
End Class

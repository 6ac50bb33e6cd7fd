<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhotoMDI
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

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhotoMDI))
        Me.objMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.objMenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuFileDeskTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuToolsEditPhotoInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuToolsAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuToolsEditPhotoDustBox = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuToolsHtml = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuToolsOutPut = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuToolsTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.objHelpMenuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.objHelpMenuGalratec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.objToolStrip = New System.Windows.Forms.ToolStrip()
        Me.objImport = New System.Windows.Forms.ToolStripButton()
        Me.CmdPutJPG = New System.Windows.Forms.ToolStripButton()
        Me.CmdWindow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtAddressName = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdToolConvert = New System.Windows.Forms.ToolStripButton()
        Me.CmdIE = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtIdo = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtKeido = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdOutPut = New System.Windows.Forms.ToolStripButton()
        Me.objHelp = New System.Windows.Forms.ToolStripButton()
        Me.objStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.objToolbarlblMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblFileUnMatch = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.ChkNextMessage = New System.Windows.Forms.CheckBox()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ChkShoutCut = New System.Windows.Forms.CheckBox()
        Me.objMenuStrip.SuspendLayout()
        Me.objToolStrip.SuspendLayout()
        Me.objStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'objMenuStrip
        '
        Me.objMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuFile, Me.objMenuTools, Me.HelpMenu})
        Me.objMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.objMenuStrip.Name = "objMenuStrip"
        Me.objMenuStrip.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.objMenuStrip.Size = New System.Drawing.Size(1021, 24)
        Me.objMenuStrip.TabIndex = 5
        Me.objMenuStrip.Text = "MenuStrip"
        '
        'objMenuFile
        '
        Me.objMenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuFileDeskTop, Me.ToolStripSeparator5, Me.objMenuFileClose})
        Me.objMenuFile.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.objMenuFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.objMenuFile.Name = "objMenuFile"
        Me.objMenuFile.Size = New System.Drawing.Size(66, 20)
        Me.objMenuFile.Text = "ファイル(&F)"
        '
        'objMenuFileDeskTop
        '
        Me.objMenuFileDeskTop.Name = "objMenuFileDeskTop"
        Me.objMenuFileDeskTop.Size = New System.Drawing.Size(221, 22)
        Me.objMenuFileDeskTop.Text = "デスクトップにショートカットを作成"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(218, 6)
        '
        'objMenuFileClose
        '
        Me.objMenuFileClose.Name = "objMenuFileClose"
        Me.objMenuFileClose.Size = New System.Drawing.Size(221, 22)
        Me.objMenuFileClose.Text = "アプリケーションの終了(&X)"
        '
        'objMenuTools
        '
        Me.objMenuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuToolsEditPhotoInfo, Me.objMenuToolsAddress, Me.objMenuToolsEditPhotoDustBox, Me.objMenuToolsHtml, Me.ToolStripMenuItem1, Me.objMenuToolsOutPut, Me.objMenuToolsTitle})
        Me.objMenuTools.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.objMenuTools.Name = "objMenuTools"
        Me.objMenuTools.Size = New System.Drawing.Size(61, 20)
        Me.objMenuTools.Text = "ツール(&T)"
        '
        'objMenuToolsEditPhotoInfo
        '
        Me.objMenuToolsEditPhotoInfo.Name = "objMenuToolsEditPhotoInfo"
        Me.objMenuToolsEditPhotoInfo.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsEditPhotoInfo.Text = "写真情報の一括編集"
        '
        'objMenuToolsAddress
        '
        Me.objMenuToolsAddress.Name = "objMenuToolsAddress"
        Me.objMenuToolsAddress.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsAddress.Text = "住所のメンテ"
        '
        'objMenuToolsEditPhotoDustBox
        '
        Me.objMenuToolsEditPhotoDustBox.Name = "objMenuToolsEditPhotoDustBox"
        Me.objMenuToolsEditPhotoDustBox.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsEditPhotoDustBox.Text = "ごみ箱の整理"
        '
        'objMenuToolsHtml
        '
        Me.objMenuToolsHtml.Name = "objMenuToolsHtml"
        Me.objMenuToolsHtml.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsHtml.Text = "HTMLアルバムの作成"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(173, 6)
        '
        'objMenuToolsOutPut
        '
        Me.objMenuToolsOutPut.Name = "objMenuToolsOutPut"
        Me.objMenuToolsOutPut.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsOutPut.Text = "文字の出力設定"
        '
        'objMenuToolsTitle
        '
        Me.objMenuToolsTitle.Name = "objMenuToolsTitle"
        Me.objMenuToolsTitle.Size = New System.Drawing.Size(176, 22)
        Me.objMenuToolsTitle.Text = "詳細タイトルの設定"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objHelpMenuHelp, Me.objHelpMenuGalratec, Me.ToolStripSeparator8, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(62, 20)
        Me.HelpMenu.Text = "ヘルプ(&H)"
        '
        'objHelpMenuHelp
        '
        Me.objHelpMenuHelp.Image = CType(resources.GetObject("objHelpMenuHelp.Image"), System.Drawing.Image)
        Me.objHelpMenuHelp.ImageTransparentColor = System.Drawing.Color.Black
        Me.objHelpMenuHelp.Name = "objHelpMenuHelp"
        Me.objHelpMenuHelp.Size = New System.Drawing.Size(188, 22)
        Me.objHelpMenuHelp.Text = "ヘルプ"
        '
        'objHelpMenuGalratec
        '
        Me.objHelpMenuGalratec.Image = CType(resources.GetObject("objHelpMenuGalratec.Image"), System.Drawing.Image)
        Me.objHelpMenuGalratec.ImageTransparentColor = System.Drawing.Color.Black
        Me.objHelpMenuGalratec.Name = "objHelpMenuGalratec"
        Me.objHelpMenuGalratec.Size = New System.Drawing.Size(188, 22)
        Me.objHelpMenuGalratec.Text = "PhotoDevのホームページへ"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(185, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AboutToolStripMenuItem.Text = "バージョン情報(&A)..."
        '
        'objToolStrip
        '
        Me.objToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objImport, Me.CmdPutJPG, Me.CmdWindow, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.TxtAddressName, Me.CmdToolConvert, Me.CmdIE, Me.ToolStripLabel2, Me.txtIdo, Me.ToolStripLabel3, Me.TxtKeido, Me.CmdOutPut, Me.objHelp})
        Me.objToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.objToolStrip.Name = "objToolStrip"
        Me.objToolStrip.Size = New System.Drawing.Size(1021, 25)
        Me.objToolStrip.TabIndex = 6
        Me.objToolStrip.Text = "ToolStrip"
        '
        'objImport
        '
        Me.objImport.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.objImport.Image = CType(resources.GetObject("objImport.Image"), System.Drawing.Image)
        Me.objImport.ImageTransparentColor = System.Drawing.Color.Black
        Me.objImport.Name = "objImport"
        Me.objImport.Size = New System.Drawing.Size(92, 22)
        Me.objImport.Text = "[写真取込み]"
        Me.objImport.ToolTipText = "写真の取り込みを行います"
        '
        'CmdPutJPG
        '
        Me.CmdPutJPG.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdPutJPG.Image = CType(resources.GetObject("CmdPutJPG.Image"), System.Drawing.Image)
        Me.CmdPutJPG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdPutJPG.Name = "CmdPutJPG"
        Me.CmdPutJPG.Size = New System.Drawing.Size(67, 22)
        Me.CmdPutJPG.Text = "[写真出力]"
        Me.CmdPutJPG.ToolTipText = "写真を文字つきで出力します"
        '
        'CmdWindow
        '
        Me.CmdWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdWindow.Image = CType(resources.GetObject("CmdWindow.Image"), System.Drawing.Image)
        Me.CmdWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdWindow.Name = "CmdWindow"
        Me.CmdWindow.Size = New System.Drawing.Size(23, 22)
        Me.CmdWindow.ToolTipText = "画面の整列"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripLabel1.Text = "住所名"
        '
        'TxtAddressName
        '
        Me.TxtAddressName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAddressName.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.TxtAddressName.Name = "TxtAddressName"
        Me.TxtAddressName.Size = New System.Drawing.Size(200, 25)
        Me.TxtAddressName.ToolTipText = "住所・施設・店名等を入力(検索)"
        '
        'CmdToolConvert
        '
        Me.CmdToolConvert.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdToolConvert.Image = CType(resources.GetObject("CmdToolConvert.Image"), System.Drawing.Image)
        Me.CmdToolConvert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdToolConvert.Name = "CmdToolConvert"
        Me.CmdToolConvert.Size = New System.Drawing.Size(59, 22)
        Me.CmdToolConvert.Text = "[検索]"
        Me.CmdToolConvert.ToolTipText = "住所名に一致した、緯度・経度の取得"
        '
        'CmdIE
        '
        Me.CmdIE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdIE.Image = CType(resources.GetObject("CmdIE.Image"), System.Drawing.Image)
        Me.CmdIE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdIE.Name = "CmdIE"
        Me.CmdIE.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel2.Text = "緯度"
        Me.ToolStripLabel2.Visible = False
        '
        'txtIdo
        '
        Me.txtIdo.BackColor = System.Drawing.SystemColors.Menu
        Me.txtIdo.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.txtIdo.Name = "txtIdo"
        Me.txtIdo.ReadOnly = True
        Me.txtIdo.Size = New System.Drawing.Size(80, 25)
        Me.txtIdo.Visible = False
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel3.Text = "経度"
        Me.ToolStripLabel3.Visible = False
        '
        'TxtKeido
        '
        Me.TxtKeido.BackColor = System.Drawing.SystemColors.Menu
        Me.TxtKeido.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.TxtKeido.Name = "TxtKeido"
        Me.TxtKeido.ReadOnly = True
        Me.TxtKeido.Size = New System.Drawing.Size(80, 25)
        Me.TxtKeido.Visible = False
        '
        'CmdOutPut
        '
        Me.CmdOutPut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CmdOutPut.Image = CType(resources.GetObject("CmdOutPut.Image"), System.Drawing.Image)
        Me.CmdOutPut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdOutPut.Name = "CmdOutPut"
        Me.CmdOutPut.Size = New System.Drawing.Size(46, 22)
        Me.CmdOutPut.Text = "[!文字]"
        Me.CmdOutPut.ToolTipText = "文字の出力設定"
        '
        'objHelp
        '
        Me.objHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.objHelp.Image = CType(resources.GetObject("objHelp.Image"), System.Drawing.Image)
        Me.objHelp.ImageTransparentColor = System.Drawing.Color.Black
        Me.objHelp.Name = "objHelp"
        Me.objHelp.Size = New System.Drawing.Size(23, 22)
        Me.objHelp.Text = "ヘルプ"
        '
        'objStatusStrip
        '
        Me.objStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objToolbarlblMessage, Me.objProgressBar, Me.lblFileUnMatch})
        Me.objStatusStrip.Location = New System.Drawing.Point(0, 431)
        Me.objStatusStrip.Name = "objStatusStrip"
        Me.objStatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.objStatusStrip.Size = New System.Drawing.Size(1021, 22)
        Me.objStatusStrip.TabIndex = 7
        Me.objStatusStrip.Text = "StatusStrip"
        '
        'objToolbarlblMessage
        '
        Me.objToolbarlblMessage.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.objToolbarlblMessage.Name = "objToolbarlblMessage"
        Me.objToolbarlblMessage.Size = New System.Drawing.Size(33, 17)
        Me.objToolbarlblMessage.Text = "状態"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblFileUnMatch
        '
        Me.lblFileUnMatch.BackColor = System.Drawing.Color.Red
        Me.lblFileUnMatch.ForeColor = System.Drawing.Color.White
        Me.lblFileUnMatch.Name = "lblFileUnMatch"
        Me.lblFileUnMatch.Size = New System.Drawing.Size(77, 17)
        Me.lblFileUnMatch.Text = "ファイル不整合"
        Me.lblFileUnMatch.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(206, 202)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 33)
        Me.lblMessage.TabIndex = 29
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkNextMessage
        '
        Me.ChkNextMessage.AutoSize = True
        Me.ChkNextMessage.BackColor = System.Drawing.Color.Red
        Me.ChkNextMessage.Location = New System.Drawing.Point(303, 84)
        Me.ChkNextMessage.Name = "ChkNextMessage"
        Me.ChkNextMessage.Size = New System.Drawing.Size(129, 17)
        Me.ChkNextMessage.TabIndex = 31
        Me.ChkNextMessage.Text = "次回から表示しない"
        Me.ChkNextMessage.UseVisualStyleBackColor = False
        Me.ChkNextMessage.Visible = False
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.ForeColor = System.Drawing.Color.White
        Me.CmdStop.Location = New System.Drawing.Point(206, 268)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(102, 28)
        Me.CmdStop.TabIndex = 33
        Me.CmdStop.Text = "中止"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'ChkShoutCut
        '
        Me.ChkShoutCut.AutoSize = True
        Me.ChkShoutCut.BackColor = System.Drawing.Color.Red
        Me.ChkShoutCut.Location = New System.Drawing.Point(303, 125)
        Me.ChkShoutCut.Name = "ChkShoutCut"
        Me.ChkShoutCut.Size = New System.Drawing.Size(126, 17)
        Me.ChkShoutCut.TabIndex = 35
        Me.ChkShoutCut.Text = "ショートカットを作成"
        Me.ChkShoutCut.UseVisualStyleBackColor = False
        Me.ChkShoutCut.Visible = False
        '
        'frmPhotoMDI
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1021, 453)
        Me.Controls.Add(Me.ChkShoutCut)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.ChkNextMessage)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objToolStrip)
        Me.Controls.Add(Me.objMenuStrip)
        Me.Controls.Add(Me.objStatusStrip)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.objMenuStrip
        Me.Name = "frmPhotoMDI"
        Me.Text = "frmMDI"
        Me.objMenuStrip.ResumeLayout(False)
        Me.objMenuStrip.PerformLayout()
        Me.objToolStrip.ResumeLayout(False)
        Me.objToolStrip.PerformLayout()
        Me.objStatusStrip.ResumeLayout(False)
        Me.objStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objHelpMenuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objHelpMenuGalratec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents objToolbarlblMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents objStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents objToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents objImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objMenuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objMenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents objMenuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblFileUnMatch As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ChkNextMessage As System.Windows.Forms.CheckBox
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TxtAddressName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdToolConvert As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtIdo As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TxtKeido As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdOutPut As System.Windows.Forms.ToolStripButton
    Friend WithEvents CmdIE As System.Windows.Forms.ToolStripButton
    Friend WithEvents objMenuToolsOutPut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdPutJPG As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objMenuToolsTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuToolsEditPhotoDustBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuToolsAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuToolsEditPhotoInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdWindow As System.Windows.Forms.ToolStripButton
    Friend WithEvents objMenuFileDeskTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChkShoutCut As System.Windows.Forms.CheckBox
    Friend WithEvents objMenuToolsHtml As System.Windows.Forms.ToolStripMenuItem
End Class

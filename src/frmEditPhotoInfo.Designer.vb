<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditPhotoInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditPhotoInfo))
        Me.CmbZoom = New System.Windows.Forms.ComboBox()
        Me.objPic = New System.Windows.Forms.PictureBox()
        Me.CmdSerch = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.ChkMap = New System.Windows.Forms.CheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ChkPhoto = New System.Windows.Forms.CheckBox()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LstTenpo = New System.Windows.Forms.ListBox()
        Me.LstBunrui = New System.Windows.Forms.ListBox()
        Me.LstAlbum = New System.Windows.Forms.ListBox()
        Me.ChkList = New System.Windows.Forms.CheckBox()
        Me.LstTenpoSave = New System.Windows.Forms.ListBox()
        Me.LstBunruiSave = New System.Windows.Forms.ListBox()
        Me.LstAlbumSave = New System.Windows.Forms.ListBox()
        Me.PanList = New System.Windows.Forms.Panel()
        Me.lblTile = New System.Windows.Forms.Label()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanList.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmbZoom
        '
        Me.CmbZoom.BackColor = System.Drawing.SystemColors.Window
        Me.CmbZoom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CmbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbZoom.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbZoom.FormattingEnabled = True
        Me.CmbZoom.Location = New System.Drawing.Point(148, 7)
        Me.CmbZoom.Name = "CmbZoom"
        Me.CmbZoom.Size = New System.Drawing.Size(48, 20)
        Me.CmbZoom.TabIndex = 85
        Me.CmbZoom.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmbZoom, "画像の大きさ")
        '
        'objPic
        '
        Me.objPic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.objPic.Enabled = False
        Me.objPic.Location = New System.Drawing.Point(258, 167)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(98, 83)
        Me.objPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPic.TabIndex = 84
        Me.objPic.TabStop = False
        '
        'CmdSerch
        '
        Me.CmdSerch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSerch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSerch.Location = New System.Drawing.Point(1, 2)
        Me.CmdSerch.Name = "CmdSerch"
        Me.CmdSerch.Size = New System.Drawing.Size(141, 28)
        Me.CmdSerch.TabIndex = 75
        Me.CmdSerch.TabStop = False
        Me.CmdSerch.Text = "写真一覧からの取込み"
        Me.objToolTip.SetToolTip(Me.CmdSerch, "写真一覧からの取込み表示する")
        Me.CmdSerch.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(703, 2)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(57, 28)
        Me.CmdSave.TabIndex = 74
        Me.CmdSave.TabStop = False
        Me.CmdSave.Tag = "変更内容の保存"
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(766, 2)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(57, 28)
        Me.CmdClose.TabIndex = 73
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(1, 33)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(822, 425)
        Me.objGrid.TabIndex = 76
        Me.objGrid.TabStop = False
        '
        'ChkMap
        '
        Me.ChkMap.AutoSize = True
        Me.ChkMap.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkMap.Location = New System.Drawing.Point(275, 9)
        Me.ChkMap.Name = "ChkMap"
        Me.ChkMap.Size = New System.Drawing.Size(48, 16)
        Me.ChkMap.TabIndex = 86
        Me.ChkMap.TabStop = False
        Me.ChkMap.Text = "地図"
        Me.objToolTip.SetToolTip(Me.ChkMap, "✔により地図を表示")
        Me.ChkMap.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(253, 219)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 33)
        Me.lblMessage.TabIndex = 89
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.ForeColor = System.Drawing.Color.White
        Me.CmdStop.Location = New System.Drawing.Point(253, 265)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(129, 28)
        Me.CmdStop.TabIndex = 90
        Me.CmdStop.Text = "中止"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'ChkPhoto
        '
        Me.ChkPhoto.AutoSize = True
        Me.ChkPhoto.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkPhoto.Location = New System.Drawing.Point(202, 9)
        Me.ChkPhoto.Name = "ChkPhoto"
        Me.ChkPhoto.Size = New System.Drawing.Size(72, 16)
        Me.ChkPhoto.TabIndex = 91
        Me.ChkPhoto.TabStop = False
        Me.ChkPhoto.Text = "写真情報"
        Me.objToolTip.SetToolTip(Me.ChkPhoto, "✔により、写真情報も表示")
        Me.ChkPhoto.UseVisualStyleBackColor = True
        '
        'LstTenpo
        '
        Me.LstTenpo.FormattingEnabled = True
        Me.LstTenpo.Location = New System.Drawing.Point(8, 91)
        Me.LstTenpo.Name = "LstTenpo"
        Me.LstTenpo.Size = New System.Drawing.Size(128, 56)
        Me.LstTenpo.TabIndex = 7
        Me.objToolTip.SetToolTip(Me.LstTenpo, "ダブルクリックで、値を選択")
        '
        'LstBunrui
        '
        Me.LstBunrui.FormattingEnabled = True
        Me.LstBunrui.Location = New System.Drawing.Point(8, 153)
        Me.LstBunrui.Name = "LstBunrui"
        Me.LstBunrui.Size = New System.Drawing.Size(128, 56)
        Me.LstBunrui.TabIndex = 6
        Me.objToolTip.SetToolTip(Me.LstBunrui, "ダブルクリックで、値を選択")
        '
        'LstAlbum
        '
        Me.LstAlbum.FormattingEnabled = True
        Me.LstAlbum.Location = New System.Drawing.Point(8, 29)
        Me.LstAlbum.Name = "LstAlbum"
        Me.LstAlbum.Size = New System.Drawing.Size(128, 56)
        Me.LstAlbum.TabIndex = 5
        Me.objToolTip.SetToolTip(Me.LstAlbum, "ダブルクリックで、値を選択")
        '
        'ChkList
        '
        Me.ChkList.AutoSize = True
        Me.ChkList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkList.Location = New System.Drawing.Point(327, 9)
        Me.ChkList.Name = "ChkList"
        Me.ChkList.Size = New System.Drawing.Size(72, 16)
        Me.ChkList.TabIndex = 250
        Me.ChkList.TabStop = False
        Me.ChkList.Text = "一覧表示"
        Me.objToolTip.SetToolTip(Me.ChkList, "✔により一覧を表示します")
        Me.ChkList.UseVisualStyleBackColor = True
        '
        'LstTenpoSave
        '
        Me.LstTenpoSave.BackColor = System.Drawing.Color.Red
        Me.LstTenpoSave.FormattingEnabled = True
        Me.LstTenpoSave.Location = New System.Drawing.Point(645, 117)
        Me.LstTenpoSave.Name = "LstTenpoSave"
        Me.LstTenpoSave.Size = New System.Drawing.Size(128, 56)
        Me.LstTenpoSave.TabIndex = 253
        Me.objToolTip.SetToolTip(Me.LstTenpoSave, "ダブルクリックで、値を選択")
        Me.LstTenpoSave.Visible = False
        '
        'LstBunruiSave
        '
        Me.LstBunruiSave.BackColor = System.Drawing.Color.Red
        Me.LstBunruiSave.FormattingEnabled = True
        Me.LstBunruiSave.Location = New System.Drawing.Point(645, 179)
        Me.LstBunruiSave.Name = "LstBunruiSave"
        Me.LstBunruiSave.Size = New System.Drawing.Size(128, 56)
        Me.LstBunruiSave.TabIndex = 252
        Me.objToolTip.SetToolTip(Me.LstBunruiSave, "ダブルクリックで、値を選択")
        Me.LstBunruiSave.Visible = False
        '
        'LstAlbumSave
        '
        Me.LstAlbumSave.BackColor = System.Drawing.Color.Red
        Me.LstAlbumSave.FormattingEnabled = True
        Me.LstAlbumSave.Location = New System.Drawing.Point(645, 55)
        Me.LstAlbumSave.Name = "LstAlbumSave"
        Me.LstAlbumSave.Size = New System.Drawing.Size(128, 56)
        Me.LstAlbumSave.TabIndex = 251
        Me.objToolTip.SetToolTip(Me.LstAlbumSave, "ダブルクリックで、値を選択")
        Me.LstAlbumSave.Visible = False
        '
        'PanList
        '
        Me.PanList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanList.Controls.Add(Me.LstTenpo)
        Me.PanList.Controls.Add(Me.LstBunrui)
        Me.PanList.Controls.Add(Me.LstAlbum)
        Me.PanList.Controls.Add(Me.lblTile)
        Me.PanList.Location = New System.Drawing.Point(1, 36)
        Me.PanList.Name = "PanList"
        Me.PanList.Size = New System.Drawing.Size(141, 378)
        Me.PanList.TabIndex = 249
        '
        'lblTile
        '
        Me.lblTile.BackColor = System.Drawing.Color.Navy
        Me.lblTile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTile.ForeColor = System.Drawing.Color.White
        Me.lblTile.Location = New System.Drawing.Point(5, 7)
        Me.lblTile.Name = "lblTile"
        Me.lblTile.Size = New System.Drawing.Size(131, 18)
        Me.lblTile.TabIndex = 4
        Me.lblTile.Text = "Title"
        Me.lblTile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmEditPhotoInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(831, 470)
        Me.Controls.Add(Me.LstTenpoSave)
        Me.Controls.Add(Me.LstBunruiSave)
        Me.Controls.Add(Me.LstAlbumSave)
        Me.Controls.Add(Me.ChkList)
        Me.Controls.Add(Me.PanList)
        Me.Controls.Add(Me.ChkPhoto)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.ChkMap)
        Me.Controls.Add(Me.CmbZoom)
        Me.Controls.Add(Me.objPic)
        Me.Controls.Add(Me.CmdSerch)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.objGrid)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditPhotoInfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "写真情報の一括編集"
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmbZoom As ComboBox
    Friend WithEvents objPic As PictureBox
    Friend WithEvents CmdSerch As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdClose As Button
    Friend WithEvents objGrid As DataGridView
    Friend WithEvents ChkMap As CheckBox
    Friend WithEvents lblMessage As Label
    Friend WithEvents CmdStop As Button
    Friend WithEvents ChkPhoto As CheckBox
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents PanList As Panel
    Friend WithEvents LstTenpo As ListBox
    Friend WithEvents LstBunrui As ListBox
    Friend WithEvents LstAlbum As ListBox
    Friend WithEvents lblTile As Label
    Friend WithEvents ChkList As CheckBox
    Friend WithEvents LstTenpoSave As ListBox
    Friend WithEvents LstBunruiSave As ListBox
    Friend WithEvents LstAlbumSave As ListBox
End Class

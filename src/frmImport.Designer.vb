<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.LstFolder = New System.Windows.Forms.CheckedListBox()
        Me.objMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuUnSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdSerch = New System.Windows.Forms.Button()
        Me.CmdFolderAdd = New System.Windows.Forms.Button()
        Me.CmdFolderDel = New System.Windows.Forms.Button()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lblPrevDate = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lblPrevTime = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdExplorer = New System.Windows.Forms.Button()
        Me.LstLog = New System.Windows.Forms.ListBox()
        Me.CmdLog = New System.Windows.Forms.Button()
        Me.CmdSeletAll = New System.Windows.Forms.Button()
        Me.CmdUnSelectAll = New System.Windows.Forms.Button()
        Me.CmdAddFolder = New System.Windows.Forms.Button()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objToolPBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.objStatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblFileCount = New System.Windows.Forms.Label()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.lblFileAdd = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblFolderCount = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPhotoNum = New System.Windows.Forms.Label()
        Me.CmdChkJPGFile = New System.Windows.Forms.Button()
        Me.objMenu.SuspendLayout()
        Me.objStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(545, 3)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(92, 28)
        Me.CmdClose.TabIndex = 59
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'LstFolder
        '
        Me.LstFolder.ContextMenuStrip = Me.objMenu
        Me.LstFolder.FormattingEnabled = True
        Me.LstFolder.Location = New System.Drawing.Point(102, 67)
        Me.LstFolder.Name = "LstFolder"
        Me.LstFolder.Size = New System.Drawing.Size(535, 199)
        Me.LstFolder.TabIndex = 60
        '
        'objMenu
        '
        Me.objMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuSelectAll, Me.objMenuUnSelectAll, Me.ToolStripMenuItem1, Me.objMenuDel, Me.objMenuAll})
        Me.objMenu.Name = "objMenu"
        Me.objMenu.Size = New System.Drawing.Size(144, 98)
        '
        'objMenuSelectAll
        '
        Me.objMenuSelectAll.Name = "objMenuSelectAll"
        Me.objMenuSelectAll.Size = New System.Drawing.Size(143, 22)
        Me.objMenuSelectAll.Text = "全て選択"
        '
        'objMenuUnSelectAll
        '
        Me.objMenuUnSelectAll.Name = "objMenuUnSelectAll"
        Me.objMenuUnSelectAll.Size = New System.Drawing.Size(143, 22)
        Me.objMenuUnSelectAll.Text = "全て選択解除"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(140, 6)
        '
        'objMenuDel
        '
        Me.objMenuDel.Name = "objMenuDel"
        Me.objMenuDel.Size = New System.Drawing.Size(143, 22)
        Me.objMenuDel.Text = "選択削除"
        '
        'objMenuAll
        '
        Me.objMenuAll.Name = "objMenuAll"
        Me.objMenuAll.Size = New System.Drawing.Size(143, 22)
        Me.objMenuAll.Text = "全て削除"
        '
        'CmdSerch
        '
        Me.CmdSerch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSerch.Location = New System.Drawing.Point(4, 36)
        Me.CmdSerch.Name = "CmdSerch"
        Me.CmdSerch.Size = New System.Drawing.Size(92, 28)
        Me.CmdSerch.TabIndex = 61
        Me.CmdSerch.TabStop = False
        Me.CmdSerch.Text = "取込み開始"
        Me.objToolTip.SetToolTip(Me.CmdSerch, "取込み開始を開始します")
        Me.CmdSerch.UseVisualStyleBackColor = False
        '
        'CmdFolderAdd
        '
        Me.CmdFolderAdd.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFolderAdd.Location = New System.Drawing.Point(4, 127)
        Me.CmdFolderAdd.Name = "CmdFolderAdd"
        Me.CmdFolderAdd.Size = New System.Drawing.Size(92, 22)
        Me.CmdFolderAdd.TabIndex = 62
        Me.CmdFolderAdd.TabStop = False
        Me.CmdFolderAdd.Text = "フォルダ追加"
        Me.objToolTip.SetToolTip(Me.CmdFolderAdd, "フォルダ追加します")
        Me.CmdFolderAdd.UseVisualStyleBackColor = False
        '
        'CmdFolderDel
        '
        Me.CmdFolderDel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdFolderDel.Location = New System.Drawing.Point(4, 155)
        Me.CmdFolderDel.Name = "CmdFolderDel"
        Me.CmdFolderDel.Size = New System.Drawing.Size(92, 24)
        Me.CmdFolderDel.TabIndex = 63
        Me.CmdFolderDel.TabStop = False
        Me.CmdFolderDel.Text = "フォルダ削除"
        Me.objToolTip.SetToolTip(Me.CmdFolderDel, "選択したフォルダを削除します")
        Me.CmdFolderDel.UseVisualStyleBackColor = False
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(104, 277)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(72, 13)
        Me.lbl1.TabIndex = 64
        Me.lbl1.Text = "前回調査日"
        '
        'lblPrevDate
        '
        Me.lblPrevDate.BackColor = System.Drawing.Color.Navy
        Me.lblPrevDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrevDate.ForeColor = System.Drawing.Color.White
        Me.lblPrevDate.Location = New System.Drawing.Point(182, 273)
        Me.lblPrevDate.Name = "lblPrevDate"
        Me.lblPrevDate.Size = New System.Drawing.Size(154, 21)
        Me.lblPrevDate.TabIndex = 65
        Me.lblPrevDate.Text = "yyyy/MM/dd HH:mm:ss"
        Me.lblPrevDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(342, 277)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(85, 13)
        Me.lbl2.TabIndex = 66
        Me.lbl2.Text = "前回調査時間"
        '
        'lblPrevTime
        '
        Me.lblPrevTime.BackColor = System.Drawing.Color.Navy
        Me.lblPrevTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrevTime.ForeColor = System.Drawing.Color.White
        Me.lblPrevTime.Location = New System.Drawing.Point(433, 273)
        Me.lblPrevTime.Name = "lblPrevTime"
        Me.lblPrevTime.Size = New System.Drawing.Size(71, 21)
        Me.lblPrevTime.TabIndex = 67
        Me.lblPrevTime.Text = "nnn"
        Me.lblPrevTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(508, 277)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "分"
        '
        'CmdExplorer
        '
        Me.CmdExplorer.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExplorer.Image = CType(resources.GetObject("CmdExplorer.Image"), System.Drawing.Image)
        Me.CmdExplorer.Location = New System.Drawing.Point(4, 239)
        Me.CmdExplorer.Name = "CmdExplorer"
        Me.CmdExplorer.Size = New System.Drawing.Size(92, 27)
        Me.CmdExplorer.TabIndex = 78
        Me.CmdExplorer.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdExplorer, "Explorerを起動")
        Me.CmdExplorer.UseVisualStyleBackColor = False
        '
        'LstLog
        '
        Me.LstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstLog.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstLog.FormattingEnabled = True
        Me.LstLog.ItemHeight = 12
        Me.LstLog.Location = New System.Drawing.Point(341, 82)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(296, 184)
        Me.LstLog.TabIndex = 79
        Me.objToolTip.SetToolTip(Me.LstLog, "処理ログ一覧")
        '
        'CmdLog
        '
        Me.CmdLog.BackColor = System.Drawing.SystemColors.Control
        Me.CmdLog.Location = New System.Drawing.Point(545, 273)
        Me.CmdLog.Name = "CmdLog"
        Me.CmdLog.Size = New System.Drawing.Size(92, 21)
        Me.CmdLog.TabIndex = 80
        Me.CmdLog.TabStop = False
        Me.CmdLog.Text = "取込み履歴"
        Me.objToolTip.SetToolTip(Me.CmdLog, "取込み履歴を表示します.")
        Me.CmdLog.UseVisualStyleBackColor = False
        '
        'CmdSeletAll
        '
        Me.CmdSeletAll.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSeletAll.Location = New System.Drawing.Point(4, 71)
        Me.CmdSeletAll.Name = "CmdSeletAll"
        Me.CmdSeletAll.Size = New System.Drawing.Size(92, 22)
        Me.CmdSeletAll.TabIndex = 81
        Me.CmdSeletAll.TabStop = False
        Me.CmdSeletAll.Text = "全選択"
        Me.objToolTip.SetToolTip(Me.CmdSeletAll, "全てを選択状態にします")
        Me.CmdSeletAll.UseVisualStyleBackColor = False
        '
        'CmdUnSelectAll
        '
        Me.CmdUnSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.CmdUnSelectAll.Location = New System.Drawing.Point(4, 99)
        Me.CmdUnSelectAll.Name = "CmdUnSelectAll"
        Me.CmdUnSelectAll.Size = New System.Drawing.Size(92, 22)
        Me.CmdUnSelectAll.TabIndex = 82
        Me.CmdUnSelectAll.TabStop = False
        Me.CmdUnSelectAll.Text = "選択解除"
        Me.objToolTip.SetToolTip(Me.CmdUnSelectAll, "全てを選択解除します")
        Me.CmdUnSelectAll.UseVisualStyleBackColor = False
        '
        'CmdAddFolder
        '
        Me.CmdAddFolder.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAddFolder.Location = New System.Drawing.Point(4, 211)
        Me.CmdAddFolder.Name = "CmdAddFolder"
        Me.CmdAddFolder.Size = New System.Drawing.Size(92, 24)
        Me.CmdAddFolder.TabIndex = 198
        Me.CmdAddFolder.TabStop = False
        Me.CmdAddFolder.Text = "フォルダ追加"
        Me.objToolTip.SetToolTip(Me.CmdAddFolder, "フォルダを選択します。")
        Me.CmdAddFolder.UseVisualStyleBackColor = False
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objToolPBar, Me.objStatusMessage})
        Me.objStatus.Location = New System.Drawing.Point(0, 319)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(642, 22)
        Me.objStatus.TabIndex = 71
        Me.objStatus.Text = "StatusStrip1"
        '
        'objToolPBar
        '
        Me.objToolPBar.Name = "objToolPBar"
        Me.objToolPBar.Size = New System.Drawing.Size(100, 16)
        '
        'objStatusMessage
        '
        Me.objStatusMessage.Name = "objStatusMessage"
        Me.objStatusMessage.Size = New System.Drawing.Size(0, 17)
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(159, 113)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(372, 28)
        Me.lblMessage.TabIndex = 72
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileCount
        '
        Me.lblFileCount.BackColor = System.Drawing.Color.Navy
        Me.lblFileCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileCount.ForeColor = System.Drawing.Color.White
        Me.lblFileCount.Location = New System.Drawing.Point(182, 294)
        Me.lblFileCount.Name = "lblFileCount"
        Me.lblFileCount.Size = New System.Drawing.Size(71, 21)
        Me.lblFileCount.TabIndex = 73
        Me.lblFileCount.Text = "#,##0"
        Me.lblFileCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(104, 298)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(57, 13)
        Me.lbl3.TabIndex = 74
        Me.lbl3.Text = "ファイル数"
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.Location = New System.Drawing.Point(298, 144)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(92, 28)
        Me.CmdStop.TabIndex = 75
        Me.CmdStop.TabStop = False
        Me.CmdStop.Text = "中止"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'lbl4
        '
        Me.lbl4.AutoSize = True
        Me.lbl4.Location = New System.Drawing.Point(342, 298)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(72, 13)
        Me.lbl4.TabIndex = 76
        Me.lbl4.Text = "追加画像数"
        '
        'lblFileAdd
        '
        Me.lblFileAdd.BackColor = System.Drawing.Color.Navy
        Me.lblFileAdd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileAdd.ForeColor = System.Drawing.Color.White
        Me.lblFileAdd.Location = New System.Drawing.Point(433, 295)
        Me.lblFileAdd.Name = "lblFileAdd"
        Me.lblFileAdd.Size = New System.Drawing.Size(71, 21)
        Me.lblFileAdd.TabIndex = 77
        Me.lblFileAdd.Text = "#,##0"
        Me.lblFileAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(104, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "フォルダ数"
        '
        'lblFolderCount
        '
        Me.lblFolderCount.BackColor = System.Drawing.Color.Navy
        Me.lblFolderCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolderCount.ForeColor = System.Drawing.Color.White
        Me.lblFolderCount.Location = New System.Drawing.Point(168, 40)
        Me.lblFolderCount.Name = "lblFolderCount"
        Me.lblFolderCount.Size = New System.Drawing.Size(71, 21)
        Me.lblFolderCount.TabIndex = 83
        Me.lblFolderCount.Text = "#,##0"
        Me.lblFolderCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Green
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(4, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(172, 22)
        Me.Label7.TabIndex = 195
        Me.Label7.Text = "写真の取り込みをします"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(318, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 13)
        Me.Label8.TabIndex = 196
        Me.Label8.Text = "取込み済み写真数"
        '
        'lblPhotoNum
        '
        Me.lblPhotoNum.BackColor = System.Drawing.Color.Navy
        Me.lblPhotoNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPhotoNum.ForeColor = System.Drawing.Color.White
        Me.lblPhotoNum.Location = New System.Drawing.Point(433, 40)
        Me.lblPhotoNum.Name = "lblPhotoNum"
        Me.lblPhotoNum.Size = New System.Drawing.Size(71, 21)
        Me.lblPhotoNum.TabIndex = 197
        Me.lblPhotoNum.Text = "#,##0"
        Me.lblPhotoNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdChkJPGFile
        '
        Me.CmdChkJPGFile.BackColor = System.Drawing.SystemColors.Control
        Me.CmdChkJPGFile.Location = New System.Drawing.Point(545, 37)
        Me.CmdChkJPGFile.Name = "CmdChkJPGFile"
        Me.CmdChkJPGFile.Size = New System.Drawing.Size(92, 27)
        Me.CmdChkJPGFile.TabIndex = 199
        Me.CmdChkJPGFile.TabStop = False
        Me.CmdChkJPGFile.Text = "チェック"
        Me.objToolTip.SetToolTip(Me.CmdChkJPGFile, "ファイルのチェック")
        Me.CmdChkJPGFile.UseVisualStyleBackColor = False
        '
        'frmImport
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(642, 341)
        Me.Controls.Add(Me.CmdChkJPGFile)
        Me.Controls.Add(Me.CmdAddFolder)
        Me.Controls.Add(Me.lblPhotoNum)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblFolderCount)
        Me.Controls.Add(Me.CmdUnSelectAll)
        Me.Controls.Add(Me.CmdSeletAll)
        Me.Controls.Add(Me.CmdLog)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.LstLog)
        Me.Controls.Add(Me.CmdExplorer)
        Me.Controls.Add(Me.lblFileAdd)
        Me.Controls.Add(Me.lbl4)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lblFileCount)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblPrevTime)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lblPrevDate)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.CmdFolderDel)
        Me.Controls.Add(Me.CmdFolderAdd)
        Me.Controls.Add(Me.CmdSerch)
        Me.Controls.Add(Me.LstFolder)
        Me.Controls.Add(Me.CmdClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "写真の取り込み"
        Me.objMenu.ResumeLayout(False)
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents LstFolder As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmdSerch As System.Windows.Forms.Button
    Friend WithEvents CmdFolderAdd As System.Windows.Forms.Button
    Friend WithEvents CmdFolderDel As System.Windows.Forms.Button
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblPrevDate As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lblPrevTime As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents objMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents objToolPBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents objStatusMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFileCount As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lblFileAdd As System.Windows.Forms.Label
    Friend WithEvents CmdExplorer As System.Windows.Forms.Button
    Friend WithEvents objMenuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuUnSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LstLog As System.Windows.Forms.ListBox
    Friend WithEvents CmdLog As System.Windows.Forms.Button
    Friend WithEvents CmdSeletAll As System.Windows.Forms.Button
    Friend WithEvents CmdUnSelectAll As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblFolderCount As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPhotoNum As System.Windows.Forms.Label
    Friend WithEvents CmdAddFolder As System.Windows.Forms.Button
    Friend WithEvents CmdChkJPGFile As System.Windows.Forms.Button
End Class

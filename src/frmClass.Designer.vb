<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClass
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmClass))
        Me.CmdClassChange = New System.Windows.Forms.Button()
        Me.lblClassName = New System.Windows.Forms.Label()
        Me.objTree = New System.Windows.Forms.TreeView()
        Me.TxtNode = New System.Windows.Forms.TextBox()
        Me.TxtClick = New System.Windows.Forms.TextBox()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuWhereDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuWhereDateAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuWhereAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea500m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1000m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1500m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea2000m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuWhereAddressYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea500mYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1000mYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1500mYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea2000mYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuUnSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuAddPutJPG = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPic = New System.Windows.Forms.PictureBox()
        Me.CmdRefresh = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdRefreshFileList = New System.Windows.Forms.Button()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdPrev = New System.Windows.Forms.Button()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdNodeNext = New System.Windows.Forms.Button()
        Me.CmdNodePrev = New System.Windows.Forms.Button()
        Me.CmdEditAll = New System.Windows.Forms.Button()
        Me.CmbDateWhere = New System.Windows.Forms.ComboBox()
        Me.cmdDustBox = New System.Windows.Forms.Button()
        Me.ChkCharacter = New System.Windows.Forms.CheckBox()
        Me.TxtNodeSelect = New System.Windows.Forms.TextBox()
        Me.TxtNodeTop = New System.Windows.Forms.TextBox()
        Me.objMenuPopUp.SuspendLayout()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdClassChange
        '
        Me.CmdClassChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdClassChange.Location = New System.Drawing.Point(3, 5)
        Me.CmdClassChange.Name = "CmdClassChange"
        Me.CmdClassChange.Size = New System.Drawing.Size(45, 23)
        Me.CmdClassChange.TabIndex = 0
        Me.CmdClassChange.TabStop = False
        Me.CmdClassChange.Text = "切替"
        Me.objToolTip.SetToolTip(Me.CmdClassChange, "表示の切替")
        Me.CmdClassChange.UseVisualStyleBackColor = False
        '
        'lblClassName
        '
        Me.lblClassName.BackColor = System.Drawing.Color.Navy
        Me.lblClassName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblClassName.ForeColor = System.Drawing.Color.White
        Me.lblClassName.Location = New System.Drawing.Point(76, 5)
        Me.lblClassName.Name = "lblClassName"
        Me.lblClassName.Size = New System.Drawing.Size(98, 23)
        Me.lblClassName.TabIndex = 1
        Me.lblClassName.Text = "年月日"
        Me.lblClassName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblClassName, "写真分類")
        '
        'objTree
        '
        Me.objTree.Location = New System.Drawing.Point(3, 51)
        Me.objTree.Name = "objTree"
        Me.objTree.Size = New System.Drawing.Size(171, 194)
        Me.objTree.TabIndex = 2
        Me.objTree.TabStop = False
        '
        'TxtNode
        '
        Me.TxtNode.BackColor = System.Drawing.Color.Navy
        Me.TxtNode.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtNode.ForeColor = System.Drawing.Color.White
        Me.TxtNode.Location = New System.Drawing.Point(3, 31)
        Me.TxtNode.Name = "TxtNode"
        Me.TxtNode.Size = New System.Drawing.Size(115, 20)
        Me.TxtNode.TabIndex = 4
        '
        'TxtClick
        '
        Me.TxtClick.BackColor = System.Drawing.Color.Red
        Me.TxtClick.Location = New System.Drawing.Point(87, 93)
        Me.TxtClick.Name = "TxtClick"
        Me.TxtClick.Size = New System.Drawing.Size(87, 20)
        Me.TxtClick.TabIndex = 5
        '
        'lblNum
        '
        Me.lblNum.BackColor = System.Drawing.Color.Navy
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNum.ForeColor = System.Drawing.Color.White
        Me.lblNum.Location = New System.Drawing.Point(115, 248)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(59, 18)
        Me.lblNum.TabIndex = 6
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LstFile
        '
        Me.LstFile.ContextMenuStrip = Me.objMenuPopUp
        Me.LstFile.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.Location = New System.Drawing.Point(3, 278)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LstFile.Size = New System.Drawing.Size(171, 264)
        Me.LstFile.TabIndex = 7
        Me.LstFile.TabStop = False
        '
        'objMenuPopUp
        '
        Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuSep1, Me.objMenuWhereDate, Me.objMenuWhereDateAll, Me.objMenuWhereAddress, Me.objMenuWhereAddressYear, Me.objMenuSep2, Me.objMenuSelectAll, Me.objMenuUnSelectAll, Me.objMenuSep3, Me.objMenuAddPutJPG})
        Me.objMenuPopUp.Name = "objMenuPopUp"
        Me.objMenuPopUp.Size = New System.Drawing.Size(186, 176)
        '
        'objMenuSep1
        '
        Me.objMenuSep1.Name = "objMenuSep1"
        Me.objMenuSep1.Size = New System.Drawing.Size(182, 6)
        '
        'objMenuWhereDate
        '
        Me.objMenuWhereDate.Name = "objMenuWhereDate"
        Me.objMenuWhereDate.Size = New System.Drawing.Size(185, 22)
        Me.objMenuWhereDate.Text = MSG_TITLE_日付
        '
        'objMenuWhereDateAll
        '
        Me.objMenuWhereDateAll.Name = "objMenuWhereDateAll"
        Me.objMenuWhereDateAll.Size = New System.Drawing.Size(185, 22)
        Me.objMenuWhereDateAll.Text = "同一日付の写真(全て)"
        '
        'objMenuWhereAddress
        '
        Me.objMenuWhereAddress.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objArea500m, Me.objArea1000m, Me.objArea1500m, Me.objArea2000m})
        Me.objMenuWhereAddress.Name = "objMenuWhereAddress"
        Me.objMenuWhereAddress.Size = New System.Drawing.Size(185, 22)
        Me.objMenuWhereAddress.Text = "同一住所の写真"
        '
        'objArea500m
        '
        Me.objArea500m.Name = "objArea500m"
        Me.objArea500m.Size = New System.Drawing.Size(129, 22)
        Me.objArea500m.Text = "0.5km範囲"
        '
        'objArea1000m
        '
        Me.objArea1000m.Name = "objArea1000m"
        Me.objArea1000m.Size = New System.Drawing.Size(129, 22)
        Me.objArea1000m.Text = "1.0km範囲"
        '
        'objArea1500m
        '
        Me.objArea1500m.Name = "objArea1500m"
        Me.objArea1500m.Size = New System.Drawing.Size(129, 22)
        Me.objArea1500m.Text = "1.5km範囲"
        '
        'objArea2000m
        '
        Me.objArea2000m.Name = "objArea2000m"
        Me.objArea2000m.Size = New System.Drawing.Size(129, 22)
        Me.objArea2000m.Text = "2.0km範囲"
        '
        'objMenuWhereAddressYear
        '
        Me.objMenuWhereAddressYear.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objArea500mYear, Me.objArea1000mYear, Me.objArea1500mYear, Me.objArea2000mYear})
        Me.objMenuWhereAddressYear.Name = "objMenuWhereAddressYear"
        Me.objMenuWhereAddressYear.Size = New System.Drawing.Size(185, 22)
        Me.objMenuWhereAddressYear.Text = "同一年・住所の写真"
        '
        'objArea500mYear
        '
        Me.objArea500mYear.Name = "objArea500mYear"
        Me.objArea500mYear.Size = New System.Drawing.Size(129, 22)
        Me.objArea500mYear.Text = "0.5km範囲"
        '
        'objArea1000mYear
        '
        Me.objArea1000mYear.Name = "objArea1000mYear"
        Me.objArea1000mYear.Size = New System.Drawing.Size(129, 22)
        Me.objArea1000mYear.Text = "1.0km範囲"
        '
        'objArea1500mYear
        '
        Me.objArea1500mYear.Name = "objArea1500mYear"
        Me.objArea1500mYear.Size = New System.Drawing.Size(129, 22)
        Me.objArea1500mYear.Text = "1.5km範囲"
        '
        'objArea2000mYear
        '
        Me.objArea2000mYear.Name = "objArea2000mYear"
        Me.objArea2000mYear.Size = New System.Drawing.Size(129, 22)
        Me.objArea2000mYear.Text = "2.0km範囲"
        '
        'objMenuSep2
        '
        Me.objMenuSep2.Name = "objMenuSep2"
        Me.objMenuSep2.Size = New System.Drawing.Size(182, 6)
        '
        'objMenuSelectAll
        '
        Me.objMenuSelectAll.Name = "objMenuSelectAll"
        Me.objMenuSelectAll.Size = New System.Drawing.Size(185, 22)
        Me.objMenuSelectAll.Text = "全て選択"
        '
        'objMenuUnSelectAll
        '
        Me.objMenuUnSelectAll.Name = "objMenuUnSelectAll"
        Me.objMenuUnSelectAll.Size = New System.Drawing.Size(185, 22)
        Me.objMenuUnSelectAll.Text = "全て解除"
        '
        'objMenuSep3
        '
        Me.objMenuSep3.Name = "objMenuSep3"
        Me.objMenuSep3.Size = New System.Drawing.Size(182, 6)
        '
        'objMenuAddPutJPG
        '
        Me.objMenuAddPutJPG.Enabled = False
        Me.objMenuAddPutJPG.Name = "objMenuAddPutJPG"
        Me.objMenuAddPutJPG.Size = New System.Drawing.Size(185, 22)
        Me.objMenuAddPutJPG.Text = "画像出力へ追加"
        '
        'objPic
        '
        Me.objPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.objPic.Location = New System.Drawing.Point(115, 299)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(50, 50)
        Me.objPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPic.TabIndex = 8
        Me.objPic.TabStop = False
        '
        'CmdRefresh
        '
        Me.CmdRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdRefresh.Image = CType(resources.GetObject("CmdRefresh.Image"), System.Drawing.Image)
        Me.CmdRefresh.Location = New System.Drawing.Point(48, 5)
        Me.CmdRefresh.Name = "CmdRefresh"
        Me.CmdRefresh.Size = New System.Drawing.Size(26, 23)
        Me.CmdRefresh.TabIndex = 10
        Me.CmdRefresh.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdRefresh, "分類の再読み込み")
        Me.CmdRefresh.UseVisualStyleBackColor = False
        '
        'CmdRefreshFileList
        '
        Me.CmdRefreshFileList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdRefreshFileList.Image = CType(resources.GetObject("CmdRefreshFileList.Image"), System.Drawing.Image)
        Me.CmdRefreshFileList.Location = New System.Drawing.Point(3, 247)
        Me.CmdRefreshFileList.Name = "CmdRefreshFileList"
        Me.CmdRefreshFileList.Size = New System.Drawing.Size(23, 23)
        Me.CmdRefreshFileList.TabIndex = 12
        Me.CmdRefreshFileList.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdRefreshFileList, "写真一覧の再読み込み")
        Me.CmdRefreshFileList.UseVisualStyleBackColor = False
        '
        'CmdNext
        '
        Me.CmdNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdNext.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdNext.Location = New System.Drawing.Point(65, 247)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(23, 23)
        Me.CmdNext.TabIndex = 241
        Me.CmdNext.TabStop = False
        Me.CmdNext.Text = ">"
        Me.objToolTip.SetToolTip(Me.CmdNext, "次の写真")
        Me.CmdNext.UseVisualStyleBackColor = False
        '
        'CmdPrev
        '
        Me.CmdPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPrev.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdPrev.Location = New System.Drawing.Point(35, 247)
        Me.CmdPrev.Name = "CmdPrev"
        Me.CmdPrev.Size = New System.Drawing.Size(23, 23)
        Me.CmdPrev.TabIndex = 240
        Me.CmdPrev.TabStop = False
        Me.CmdPrev.Text = "<"
        Me.objToolTip.SetToolTip(Me.CmdPrev, "前の写真")
        Me.CmdPrev.UseVisualStyleBackColor = False
        '
        'CmdAdd
        '
        Me.CmdAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdAdd.Location = New System.Drawing.Point(85, 274)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(89, 20)
        Me.CmdAdd.TabIndex = 242
        Me.CmdAdd.Text = "画像出力へ"
        Me.objToolTip.SetToolTip(Me.CmdAdd, "画像出力へ追加")
        Me.CmdAdd.UseVisualStyleBackColor = True
        '
        'CmdNodeNext
        '
        Me.CmdNodeNext.BackColor = System.Drawing.SystemColors.Control
        Me.CmdNodeNext.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdNodeNext.Location = New System.Drawing.Point(150, 51)
        Me.CmdNodeNext.Name = "CmdNodeNext"
        Me.CmdNodeNext.Size = New System.Drawing.Size(24, 21)
        Me.CmdNodeNext.TabIndex = 244
        Me.CmdNodeNext.TabStop = False
        Me.CmdNodeNext.Text = ">"
        Me.objToolTip.SetToolTip(Me.CmdNodeNext, "次の写真")
        Me.CmdNodeNext.UseVisualStyleBackColor = False
        Me.CmdNodeNext.Visible = False
        '
        'CmdNodePrev
        '
        Me.CmdNodePrev.BackColor = System.Drawing.SystemColors.Control
        Me.CmdNodePrev.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdNodePrev.Location = New System.Drawing.Point(120, 51)
        Me.CmdNodePrev.Name = "CmdNodePrev"
        Me.CmdNodePrev.Size = New System.Drawing.Size(24, 21)
        Me.CmdNodePrev.TabIndex = 243
        Me.CmdNodePrev.TabStop = False
        Me.CmdNodePrev.Text = "<"
        Me.objToolTip.SetToolTip(Me.CmdNodePrev, "前の写真")
        Me.CmdNodePrev.UseVisualStyleBackColor = False
        Me.CmdNodePrev.Visible = False
        '
        'CmdEditAll
        '
        Me.CmdEditAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdEditAll.Location = New System.Drawing.Point(133, 548)
        Me.CmdEditAll.Name = "CmdEditAll"
        Me.CmdEditAll.Size = New System.Drawing.Size(41, 20)
        Me.CmdEditAll.TabIndex = 245
        Me.CmdEditAll.Text = "一括"
        Me.objToolTip.SetToolTip(Me.CmdEditAll, "一括編集画面を表示する")
        Me.CmdEditAll.UseVisualStyleBackColor = True
        '
        'CmbDateWhere
        '
        Me.CmbDateWhere.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDateWhere.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbDateWhere.FormattingEnabled = True
        Me.CmbDateWhere.Location = New System.Drawing.Point(120, 31)
        Me.CmbDateWhere.Name = "CmbDateWhere"
        Me.CmbDateWhere.Size = New System.Drawing.Size(54, 20)
        Me.CmbDateWhere.TabIndex = 246
        Me.objToolTip.SetToolTip(Me.CmbDateWhere, "写真取込み日付条件")
        '
        'cmdDustBox
        '
        Me.cmdDustBox.BackColor = System.Drawing.Color.Silver
        Me.cmdDustBox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdDustBox.Image = My.Resources.Resources.imageres_49
        Me.cmdDustBox.Location = New System.Drawing.Point(90, 247)
        Me.cmdDustBox.Name = "cmdDustBox"
        Me.cmdDustBox.Size = New System.Drawing.Size(23, 23)
        Me.cmdDustBox.TabIndex = 249
        Me.cmdDustBox.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmdDustBox, "ごみ箱")
        Me.cmdDustBox.UseVisualStyleBackColor = False
        '
        'ChkCharacter
        '
        Me.ChkCharacter.AutoSize = True
        Me.ChkCharacter.Location = New System.Drawing.Point(12, 551)
        Me.ChkCharacter.Name = "ChkCharacter"
        Me.ChkCharacter.Size = New System.Drawing.Size(115, 17)
        Me.ChkCharacter.TabIndex = 11
        Me.ChkCharacter.TabStop = False
        Me.ChkCharacter.Text = "文字で一覧表示"
        Me.ChkCharacter.UseVisualStyleBackColor = True
        '
        'TxtNodeSelect
        '
        Me.TxtNodeSelect.BackColor = System.Drawing.Color.Red
        Me.TxtNodeSelect.Location = New System.Drawing.Point(87, 119)
        Me.TxtNodeSelect.Name = "TxtNodeSelect"
        Me.TxtNodeSelect.Size = New System.Drawing.Size(87, 20)
        Me.TxtNodeSelect.TabIndex = 247
        '
        'TxtNodeTop
        '
        Me.TxtNodeTop.BackColor = System.Drawing.Color.Red
        Me.TxtNodeTop.Location = New System.Drawing.Point(87, 145)
        Me.TxtNodeTop.Name = "TxtNodeTop"
        Me.TxtNodeTop.Size = New System.Drawing.Size(87, 20)
        Me.TxtNodeTop.TabIndex = 248
        '
        'frmClass
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(177, 571)
        Me.Controls.Add(Me.cmdDustBox)
        Me.Controls.Add(Me.TxtNodeTop)
        Me.Controls.Add(Me.TxtNodeSelect)
        Me.Controls.Add(Me.CmbDateWhere)
        Me.Controls.Add(Me.CmdEditAll)
        Me.Controls.Add(Me.CmdNodeNext)
        Me.Controls.Add(Me.CmdNodePrev)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.CmdPrev)
        Me.Controls.Add(Me.CmdRefreshFileList)
        Me.Controls.Add(Me.ChkCharacter)
        Me.Controls.Add(Me.CmdRefresh)
        Me.Controls.Add(Me.objPic)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.lblNum)
        Me.Controls.Add(Me.TxtClick)
        Me.Controls.Add(Me.TxtNode)
        Me.Controls.Add(Me.objTree)
        Me.Controls.Add(Me.lblClassName)
        Me.Controls.Add(Me.CmdClassChange)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmClass"
        Me.Text = "frmClass"
        Me.objMenuPopUp.ResumeLayout(False)
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdClassChange As System.Windows.Forms.Button
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents objTree As System.Windows.Forms.TreeView
    Friend WithEvents TxtNode As System.Windows.Forms.TextBox
    Friend WithEvents TxtClick As System.Windows.Forms.TextBox
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents LstFile As System.Windows.Forms.ListBox
    Friend WithEvents objPic As System.Windows.Forms.PictureBox
    Friend WithEvents CmdRefresh As System.Windows.Forms.Button
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ChkCharacter As System.Windows.Forms.CheckBox
    Friend WithEvents objMenuPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuWhereDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuWhereAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuUnSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdRefreshFileList As System.Windows.Forms.Button
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents CmdPrev As System.Windows.Forms.Button
    Friend WithEvents objMenuSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objMenuAddPutJPG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents objArea500m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1000m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1500m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea2000m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuWhereAddressYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea500mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1000mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1500mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea2000mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdNodeNext As System.Windows.Forms.Button
    Friend WithEvents CmdNodePrev As System.Windows.Forms.Button
    Friend WithEvents objMenuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmdEditAll As System.Windows.Forms.Button
    Friend WithEvents objMenuWhereDateAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmbDateWhere As System.Windows.Forms.ComboBox
    Friend WithEvents TxtNodeSelect As System.Windows.Forms.TextBox
    Friend WithEvents TxtNodeTop As System.Windows.Forms.TextBox
    Friend WithEvents cmdDustBox As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPutJPG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPutJPG))
        Me.CmdPathCreate = New System.Windows.Forms.Button()
        Me.ChkGood = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbInterval = New System.Windows.Forms.ComboBox()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CmbSeido = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ChkPutMap = New System.Windows.Forms.CheckBox()
        Me.CmdDeleteFile = New System.Windows.Forms.Button()
        Me.CmdExploer = New System.Windows.Forms.Button()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.TxtPath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbRule = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuWhereDate = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuPopUpDel1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuPopUpDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCurr = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.CmdFileDel = New System.Windows.Forms.Button()
        Me.CmdPut = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdFind = New System.Windows.Forms.Button()
        Me.CmdAddNew = New System.Windows.Forms.Button()
        Me.CmdNext = New System.Windows.Forms.Button()
        Me.CmdPrev = New System.Windows.Forms.Button()
        Me.CmdGetFilesSelect = New System.Windows.Forms.Button()
        Me.CmdGetFilesAll = New System.Windows.Forms.Button()
        Me.CmdPathCreateDeskTop = New System.Windows.Forms.Button()
        Me.CmdFileSelectDel = New System.Windows.Forms.Button()
        Me.CmdSelectAll = New System.Windows.Forms.Button()
        Me.CmdUnSelect = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.PanFind = New System.Windows.Forms.Panel()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.CmdClosePanFind = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LstFind = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChkOutPut = New System.Windows.Forms.CheckBox()
        Me.PanCurtailment = New System.Windows.Forms.Panel()
        Me.rad600 = New System.Windows.Forms.RadioButton()
        Me.rad400 = New System.Windows.Forms.RadioButton()
        Me.rad200 = New System.Windows.Forms.RadioButton()
        Me.ChkCurtailment = New System.Windows.Forms.CheckBox()
        Me.objMenuPopUp.SuspendLayout()
        Me.PanFind.SuspendLayout()
        Me.PanCurtailment.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdPathCreate
        '
        Me.CmdPathCreate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdPathCreate.Location = New System.Drawing.Point(324, 80)
        Me.CmdPathCreate.Name = "CmdPathCreate"
        Me.CmdPathCreate.Size = New System.Drawing.Size(106, 23)
        Me.CmdPathCreate.TabIndex = 189
        Me.CmdPathCreate.TabStop = False
        Me.CmdPathCreate.Text = "↑のフォルダを作成"
        Me.objToolTip.SetToolTip(Me.CmdPathCreate, "↑出力先フォルダを作成する")
        Me.CmdPathCreate.UseVisualStyleBackColor = True
        '
        'ChkGood
        '
        Me.ChkGood.AutoSize = True
        Me.ChkGood.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkGood.Location = New System.Drawing.Point(315, 189)
        Me.ChkGood.Name = "ChkGood"
        Me.ChkGood.Size = New System.Drawing.Size(100, 16)
        Me.ChkGood.TabIndex = 188
        Me.ChkGood.TabStop = False
        Me.ChkGood.Text = "いいねのみ出力"
        Me.ChkGood.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(126, 134)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(108, 13)
        Me.Label11.TabIndex = 187
        Me.Label11.Text = "地図取得待ち間隔"
        '
        'CmbInterval
        '
        Me.CmbInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbInterval.FormattingEnabled = True
        Me.CmbInterval.Location = New System.Drawing.Point(240, 131)
        Me.CmbInterval.Name = "CmbInterval"
        Me.CmbInterval.Size = New System.Drawing.Size(62, 21)
        Me.CmbInterval.TabIndex = 186
        Me.CmbInterval.TabStop = False
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdStop.ForeColor = System.Drawing.Color.Yellow
        Me.CmdStop.Location = New System.Drawing.Point(21, 413)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(281, 32)
        Me.CmdStop.TabIndex = 169
        Me.CmdStop.Text = "処理中。。。中止はこのボタン"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Green
        Me.Label10.Location = New System.Drawing.Point(261, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(245, 13)
        Me.Label10.TabIndex = 185
        Me.Label10.Text = "※細かいを設定すると地図が多く出力されます"
        '
        'CmbSeido
        '
        Me.CmbSeido.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSeido.FormattingEnabled = True
        Me.CmbSeido.Location = New System.Drawing.Point(193, 108)
        Me.CmbSeido.Name = "CmbSeido"
        Me.CmbSeido.Size = New System.Drawing.Size(62, 21)
        Me.CmbSeido.TabIndex = 184
        Me.CmbSeido.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(48, 111)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 13)
        Me.Label9.TabIndex = 181
        Me.Label9.Text = "地図の出力"
        '
        'ChkPutMap
        '
        Me.ChkPutMap.AutoSize = True
        Me.ChkPutMap.Location = New System.Drawing.Point(120, 110)
        Me.ChkPutMap.Name = "ChkPutMap"
        Me.ChkPutMap.Size = New System.Drawing.Size(73, 17)
        Me.ChkPutMap.TabIndex = 180
        Me.ChkPutMap.TabStop = False
        Me.ChkPutMap.Text = "出力する"
        Me.ChkPutMap.UseVisualStyleBackColor = True
        '
        'CmdDeleteFile
        '
        Me.CmdDeleteFile.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDeleteFile.Location = New System.Drawing.Point(433, 80)
        Me.CmdDeleteFile.Name = "CmdDeleteFile"
        Me.CmdDeleteFile.Size = New System.Drawing.Size(85, 23)
        Me.CmdDeleteFile.TabIndex = 178
        Me.CmdDeleteFile.TabStop = False
        Me.CmdDeleteFile.Text = "ファイル削除"
        Me.objToolTip.SetToolTip(Me.CmdDeleteFile, "出力先フォルダのファイルを削除する")
        Me.CmdDeleteFile.UseVisualStyleBackColor = True
        '
        'CmdExploer
        '
        Me.CmdExploer.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdExploer.Location = New System.Drawing.Point(273, 80)
        Me.CmdExploer.Name = "CmdExploer"
        Me.CmdExploer.Size = New System.Drawing.Size(48, 23)
        Me.CmdExploer.TabIndex = 177
        Me.CmdExploer.TabStop = False
        Me.CmdExploer.Text = "開く"
        Me.objToolTip.SetToolTip(Me.CmdExploer, "出力先フォルダを開く")
        Me.CmdExploer.UseVisualStyleBackColor = True
        '
        'CmdRef
        '
        Me.CmdRef.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRef.Location = New System.Drawing.Point(470, 56)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(48, 23)
        Me.CmdRef.TabIndex = 165
        Me.CmdRef.TabStop = False
        Me.CmdRef.Text = "参照"
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'TxtPath
        '
        Me.TxtPath.BackColor = System.Drawing.Color.Navy
        Me.TxtPath.ForeColor = System.Drawing.Color.White
        Me.TxtPath.Location = New System.Drawing.Point(120, 58)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.ReadOnly = True
        Me.TxtPath.Size = New System.Drawing.Size(346, 20)
        Me.TxtPath.TabIndex = 164
        Me.TxtPath.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(47, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 163
        Me.Label3.Text = "出力フォルダ"
        '
        'CmbRule
        '
        Me.CmbRule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRule.FormattingEnabled = True
        Me.CmbRule.Location = New System.Drawing.Point(120, 32)
        Me.CmbRule.Name = "CmbRule"
        Me.CmbRule.Size = New System.Drawing.Size(215, 21)
        Me.CmbRule.TabIndex = 162
        Me.CmbRule.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(2, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 161
        Me.Label2.Text = "ファイル名作成ルール"
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(472, 7)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(48, 23)
        Me.CmdClose.TabIndex = 157
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'LstFile
        '
        Me.LstFile.ContextMenuStrip = Me.objMenuPopUp
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.IntegralHeight = False
        Me.LstFile.Location = New System.Drawing.Point(120, 186)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.Size = New System.Drawing.Size(184, 290)
        Me.LstFile.Sorted = True
        Me.LstFile.TabIndex = 156
        Me.LstFile.TabStop = False
        '
        'objMenuPopUp
        '
        Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuWhereDate, Me.objMenuWhereAddress, Me.objMenuWhereAddressYear, Me.ToolStripMenuItem1, Me.objMenuPopUpDel1, Me.objMenuPopUpDelAll})
        Me.objMenuPopUp.Name = "objMenuPopUp"
        Me.objMenuPopUp.Size = New System.Drawing.Size(175, 120)
        '
        'objMenuWhereDate
        '
        Me.objMenuWhereDate.Name = "objMenuWhereDate"
        Me.objMenuWhereDate.Size = New System.Drawing.Size(174, 22)
        Me.objMenuWhereDate.Text = "同一日付の写真"
        '
        'objMenuWhereAddress
        '
        Me.objMenuWhereAddress.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objArea500m, Me.objArea1000m, Me.objArea1500m, Me.objArea2000m})
        Me.objMenuWhereAddress.Name = "objMenuWhereAddress"
        Me.objMenuWhereAddress.Size = New System.Drawing.Size(174, 22)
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
        Me.objMenuWhereAddressYear.Size = New System.Drawing.Size(174, 22)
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
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 6)
        '
        'objMenuPopUpDel1
        '
        Me.objMenuPopUpDel1.Name = "objMenuPopUpDel1"
        Me.objMenuPopUpDel1.Size = New System.Drawing.Size(174, 22)
        Me.objMenuPopUpDel1.Text = "選択削除"
        '
        'objMenuPopUpDelAll
        '
        Me.objMenuPopUpDelAll.Name = "objMenuPopUpDelAll"
        Me.objMenuPopUpDelAll.Size = New System.Drawing.Size(174, 22)
        Me.objMenuPopUpDelAll.Text = "全て削除"
        '
        'lblCurr
        '
        Me.lblCurr.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCurr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurr.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCurr.Location = New System.Drawing.Point(60, 187)
        Me.lblCurr.Name = "lblCurr"
        Me.lblCurr.Size = New System.Drawing.Size(54, 18)
        Me.lblCurr.TabIndex = 155
        Me.lblCurr.Text = "999,999"
        Me.lblCurr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblCurr, "処理件数")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(45, 165)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 152
        Me.Label7.Text = "作成リスト名"
        '
        'lblNum
        '
        Me.lblNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNum.Location = New System.Drawing.Point(60, 208)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(54, 18)
        Me.lblNum.TabIndex = 148
        Me.lblNum.Text = "999,999"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblNum, "ファイル数")
        '
        'CmdFileDel
        '
        Me.CmdFileDel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdFileDel.Location = New System.Drawing.Point(315, 343)
        Me.CmdFileDel.Name = "CmdFileDel"
        Me.CmdFileDel.Size = New System.Drawing.Size(89, 23)
        Me.CmdFileDel.TabIndex = 147
        Me.CmdFileDel.TabStop = False
        Me.CmdFileDel.Text = "全て削除"
        Me.CmdFileDel.UseVisualStyleBackColor = True
        '
        'CmdPut
        '
        Me.CmdPut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPut.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdPut.Location = New System.Drawing.Point(341, 7)
        Me.CmdPut.Name = "CmdPut"
        Me.CmdPut.Size = New System.Drawing.Size(125, 46)
        Me.CmdPut.TabIndex = 144
        Me.CmdPut.TabStop = False
        Me.CmdPut.Text = "文字入り写真の出力"
        Me.CmdPut.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(310, 161)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(54, 22)
        Me.CmdSave.TabIndex = 244
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.objToolTip.SetToolTip(Me.CmdSave, "作成リストの保存")
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdFind
        '
        Me.CmdFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdFind.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdFind.Location = New System.Drawing.Point(369, 161)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(55, 22)
        Me.CmdFind.TabIndex = 246
        Me.CmdFind.TabStop = False
        Me.CmdFind.Text = "検索"
        Me.objToolTip.SetToolTip(Me.CmdFind, "作成リスト名の検索")
        Me.CmdFind.UseVisualStyleBackColor = False
        '
        'CmdAddNew
        '
        Me.CmdAddNew.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAddNew.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdAddNew.Location = New System.Drawing.Point(430, 161)
        Me.CmdAddNew.Name = "CmdAddNew"
        Me.CmdAddNew.Size = New System.Drawing.Size(55, 22)
        Me.CmdAddNew.TabIndex = 248
        Me.CmdAddNew.TabStop = False
        Me.CmdAddNew.Text = "新規"
        Me.objToolTip.SetToolTip(Me.CmdAddNew, "新規でファイルリストを作る")
        Me.CmdAddNew.UseVisualStyleBackColor = False
        '
        'CmdNext
        '
        Me.CmdNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdNext.Location = New System.Drawing.Point(340, 229)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(24, 21)
        Me.CmdNext.TabIndex = 252
        Me.CmdNext.TabStop = False
        Me.CmdNext.Text = ">"
        Me.objToolTip.SetToolTip(Me.CmdNext, "次の写真")
        Me.CmdNext.UseVisualStyleBackColor = False
        '
        'CmdPrev
        '
        Me.CmdPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPrev.Location = New System.Drawing.Point(315, 229)
        Me.CmdPrev.Name = "CmdPrev"
        Me.CmdPrev.Size = New System.Drawing.Size(24, 21)
        Me.CmdPrev.TabIndex = 251
        Me.CmdPrev.TabStop = False
        Me.CmdPrev.Text = "<"
        Me.objToolTip.SetToolTip(Me.CmdPrev, "前の写真")
        Me.CmdPrev.UseVisualStyleBackColor = False
        '
        'CmdGetFilesSelect
        '
        Me.CmdGetFilesSelect.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdGetFilesSelect.Location = New System.Drawing.Point(36, 285)
        Me.CmdGetFilesSelect.Name = "CmdGetFilesSelect"
        Me.CmdGetFilesSelect.Size = New System.Drawing.Size(78, 23)
        Me.CmdGetFilesSelect.TabIndex = 253
        Me.CmdGetFilesSelect.TabStop = False
        Me.CmdGetFilesSelect.Text = "選択取込"
        Me.objToolTip.SetToolTip(Me.CmdGetFilesSelect, "選択された画像一覧")
        Me.CmdGetFilesSelect.UseVisualStyleBackColor = True
        '
        'CmdGetFilesAll
        '
        Me.CmdGetFilesAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdGetFilesAll.Location = New System.Drawing.Point(36, 314)
        Me.CmdGetFilesAll.Name = "CmdGetFilesAll"
        Me.CmdGetFilesAll.Size = New System.Drawing.Size(78, 23)
        Me.CmdGetFilesAll.TabIndex = 254
        Me.CmdGetFilesAll.TabStop = False
        Me.CmdGetFilesAll.Text = "全て取込"
        Me.objToolTip.SetToolTip(Me.CmdGetFilesAll, "全ての画像一覧")
        Me.CmdGetFilesAll.UseVisualStyleBackColor = True
        '
        'CmdPathCreateDeskTop
        '
        Me.CmdPathCreateDeskTop.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdPathCreateDeskTop.Location = New System.Drawing.Point(119, 80)
        Me.CmdPathCreateDeskTop.Name = "CmdPathCreateDeskTop"
        Me.CmdPathCreateDeskTop.Size = New System.Drawing.Size(152, 23)
        Me.CmdPathCreateDeskTop.TabIndex = 256
        Me.CmdPathCreateDeskTop.TabStop = False
        Me.CmdPathCreateDeskTop.Text = "デスクトップにフォルダを作成"
        Me.objToolTip.SetToolTip(Me.CmdPathCreateDeskTop, "デスクトップに出力先フォルダを作成する")
        Me.CmdPathCreateDeskTop.UseVisualStyleBackColor = True
        '
        'CmdFileSelectDel
        '
        Me.CmdFileSelectDel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdFileSelectDel.Location = New System.Drawing.Point(315, 314)
        Me.CmdFileSelectDel.Name = "CmdFileSelectDel"
        Me.CmdFileSelectDel.Size = New System.Drawing.Size(89, 23)
        Me.CmdFileSelectDel.TabIndex = 190
        Me.CmdFileSelectDel.TabStop = False
        Me.CmdFileSelectDel.Text = "選択削除"
        Me.CmdFileSelectDel.UseVisualStyleBackColor = True
        '
        'CmdSelectAll
        '
        Me.CmdSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSelectAll.Location = New System.Drawing.Point(315, 256)
        Me.CmdSelectAll.Name = "CmdSelectAll"
        Me.CmdSelectAll.Size = New System.Drawing.Size(89, 23)
        Me.CmdSelectAll.TabIndex = 191
        Me.CmdSelectAll.TabStop = False
        Me.CmdSelectAll.Text = "全選択"
        Me.CmdSelectAll.UseVisualStyleBackColor = True
        '
        'CmdUnSelect
        '
        Me.CmdUnSelect.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdUnSelect.Location = New System.Drawing.Point(315, 285)
        Me.CmdUnSelect.Name = "CmdUnSelect"
        Me.CmdUnSelect.Size = New System.Drawing.Size(89, 23)
        Me.CmdUnSelect.TabIndex = 192
        Me.CmdUnSelect.TabStop = False
        Me.CmdUnSelect.Text = "選択解除"
        Me.CmdUnSelect.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Green
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 22)
        Me.Label1.TabIndex = 193
        Me.Label1.Text = "文字入りの写真を作成します"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtName
        '
        Me.TxtName.Location = New System.Drawing.Point(120, 162)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(184, 20)
        Me.TxtName.TabIndex = 194
        '
        'PanFind
        '
        Me.PanFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanFind.Controls.Add(Me.CmdDelete)
        Me.PanFind.Controls.Add(Me.CmdClosePanFind)
        Me.PanFind.Controls.Add(Me.Label4)
        Me.PanFind.Controls.Add(Me.LstFind)
        Me.PanFind.Location = New System.Drawing.Point(21, 451)
        Me.PanFind.Name = "PanFind"
        Me.PanFind.Size = New System.Drawing.Size(200, 173)
        Me.PanFind.TabIndex = 247
        '
        'CmdDelete
        '
        Me.CmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(110, 3)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(37, 24)
        Me.CmdDelete.TabIndex = 190
        Me.CmdDelete.TabStop = False
        Me.CmdDelete.Text = "削除"
        Me.CmdDelete.UseVisualStyleBackColor = False
        '
        'CmdClosePanFind
        '
        Me.CmdClosePanFind.BackColor = System.Drawing.Color.Silver
        Me.CmdClosePanFind.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClosePanFind.Location = New System.Drawing.Point(148, 3)
        Me.CmdClosePanFind.Name = "CmdClosePanFind"
        Me.CmdClosePanFind.Size = New System.Drawing.Size(48, 24)
        Me.CmdClosePanFind.TabIndex = 189
        Me.CmdClosePanFind.TabStop = False
        Me.CmdClosePanFind.Text = "閉じる"
        Me.CmdClosePanFind.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 188
        Me.Label4.Text = "登録済みリスト名"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LstFind
        '
        Me.LstFind.FormattingEnabled = True
        Me.LstFind.Location = New System.Drawing.Point(3, 31)
        Me.LstFind.Name = "LstFind"
        Me.LstFind.Size = New System.Drawing.Size(193, 251)
        Me.LstFind.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 260)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 255
        Me.Label5.Text = "画像一覧から"
        '
        'ChkOutPut
        '
        Me.ChkOutPut.AutoSize = True
        Me.ChkOutPut.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkOutPut.Location = New System.Drawing.Point(315, 208)
        Me.ChkOutPut.Name = "ChkOutPut"
        Me.ChkOutPut.Size = New System.Drawing.Size(72, 16)
        Me.ChkOutPut.TabIndex = 257
        Me.ChkOutPut.TabStop = False
        Me.ChkOutPut.Text = "文字出力"
        Me.ChkOutPut.UseVisualStyleBackColor = True
        '
        'PanCurtailment
        '
        Me.PanCurtailment.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanCurtailment.Controls.Add(Me.rad600)
        Me.PanCurtailment.Controls.Add(Me.rad400)
        Me.PanCurtailment.Controls.Add(Me.rad200)
        Me.PanCurtailment.Location = New System.Drawing.Point(340, 393)
        Me.PanCurtailment.Name = "PanCurtailment"
        Me.PanCurtailment.Size = New System.Drawing.Size(121, 75)
        Me.PanCurtailment.TabIndex = 258
        '
        'rad600
        '
        Me.rad600.AutoSize = True
        Me.rad600.Location = New System.Drawing.Point(16, 49)
        Me.rad600.Name = "rad600"
        Me.rad600.Size = New System.Drawing.Size(87, 17)
        Me.rad600.TabIndex = 262
        Me.rad600.Text = "600ピクセル"
        Me.rad600.UseVisualStyleBackColor = True
        '
        'rad400
        '
        Me.rad400.AutoSize = True
        Me.rad400.Checked = True
        Me.rad400.Location = New System.Drawing.Point(16, 26)
        Me.rad400.Name = "rad400"
        Me.rad400.Size = New System.Drawing.Size(87, 17)
        Me.rad400.TabIndex = 261
        Me.rad400.TabStop = True
        Me.rad400.Text = "400ピクセル"
        Me.rad400.UseVisualStyleBackColor = True
        '
        'rad200
        '
        Me.rad200.AutoSize = True
        Me.rad200.Location = New System.Drawing.Point(16, 5)
        Me.rad200.Name = "rad200"
        Me.rad200.Size = New System.Drawing.Size(87, 17)
        Me.rad200.TabIndex = 260
        Me.rad200.Text = "200ピクセル"
        Me.rad200.UseVisualStyleBackColor = True
        '
        'ChkCurtailment
        '
        Me.ChkCurtailment.AutoSize = True
        Me.ChkCurtailment.Location = New System.Drawing.Point(315, 372)
        Me.ChkCurtailment.Name = "ChkCurtailment"
        Me.ChkCurtailment.Size = New System.Drawing.Size(109, 17)
        Me.ChkCurtailment.TabIndex = 259
        Me.ChkCurtailment.TabStop = False
        Me.ChkCurtailment.Text = "写真を縮小する"
        Me.ChkCurtailment.UseVisualStyleBackColor = False
        '
        'frmPutJPG
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(534, 480)
        Me.Controls.Add(Me.PanCurtailment)
        Me.Controls.Add(Me.ChkOutPut)
        Me.Controls.Add(Me.ChkCurtailment)
        Me.Controls.Add(Me.CmdPathCreateDeskTop)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdGetFilesAll)
        Me.Controls.Add(Me.CmdGetFilesSelect)
        Me.Controls.Add(Me.CmdNext)
        Me.Controls.Add(Me.CmdPrev)
        Me.Controls.Add(Me.CmdAddNew)
        Me.Controls.Add(Me.PanFind)
        Me.Controls.Add(Me.CmdFind)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.CmdUnSelect)
        Me.Controls.Add(Me.CmdSelectAll)
        Me.Controls.Add(Me.CmdFileSelectDel)
        Me.Controls.Add(Me.CmdPathCreate)
        Me.Controls.Add(Me.ChkGood)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CmbInterval)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CmbSeido)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.ChkPutMap)
        Me.Controls.Add(Me.CmdDeleteFile)
        Me.Controls.Add(Me.CmdExploer)
        Me.Controls.Add(Me.CmdRef)
        Me.Controls.Add(Me.TxtPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbRule)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.lblCurr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblNum)
        Me.Controls.Add(Me.CmdFileDel)
        Me.Controls.Add(Me.CmdPut)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPutJPG"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "写真の出力"
        Me.objMenuPopUp.ResumeLayout(False)
        Me.PanFind.ResumeLayout(False)
        Me.PanFind.PerformLayout()
        Me.PanCurtailment.ResumeLayout(False)
        Me.PanCurtailment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdPathCreate As System.Windows.Forms.Button
    Friend WithEvents ChkGood As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmbInterval As System.Windows.Forms.ComboBox
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CmbSeido As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ChkPutMap As System.Windows.Forms.CheckBox
    Friend WithEvents CmdDeleteFile As System.Windows.Forms.Button
    Friend WithEvents CmdExploer As System.Windows.Forms.Button
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbRule As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents LstFile As System.Windows.Forms.ListBox
    Friend WithEvents lblCurr As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents CmdFileDel As System.Windows.Forms.Button
    Friend WithEvents CmdPut As System.Windows.Forms.Button
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CmdFileSelectDel As System.Windows.Forms.Button
    Friend WithEvents CmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents CmdUnSelect As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents objMenuPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuPopUpDel1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuPopUpDelAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents PanFind As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LstFind As System.Windows.Forms.ListBox
    Friend WithEvents CmdClosePanFind As System.Windows.Forms.Button
    Friend WithEvents CmdAddNew As System.Windows.Forms.Button
    Friend WithEvents CmdNext As System.Windows.Forms.Button
    Friend WithEvents CmdPrev As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objMenuWhereDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuWhereAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea500m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1000m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1500m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea2000m As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuWhereAddressYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea500mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1000mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea1500mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objArea2000mYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdGetFilesSelect As System.Windows.Forms.Button
    Friend WithEvents CmdGetFilesAll As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmdPathCreateDeskTop As System.Windows.Forms.Button
    Friend WithEvents ChkOutPut As System.Windows.Forms.CheckBox
    Friend WithEvents PanCurtailment As System.Windows.Forms.Panel
    Friend WithEvents ChkCurtailment As System.Windows.Forms.CheckBox
    Friend WithEvents rad200 As System.Windows.Forms.RadioButton
    Friend WithEvents rad600 As System.Windows.Forms.RadioButton
    Friend WithEvents rad400 As System.Windows.Forms.RadioButton
End Class

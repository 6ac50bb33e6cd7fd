<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEditAddress
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditAddress))
        Me.CmdSetAddrName = New System.Windows.Forms.Button()
        Me.CmdDelPos = New System.Windows.Forms.Button()
        Me.TxtAddressName = New System.Windows.Forms.TextBox()
        Me.CmdSerch = New System.Windows.Forms.Button()
        Me.TxtPrif = New System.Windows.Forms.TextBox()
        Me.lblAddrList = New System.Windows.Forms.Label()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LstPrif = New System.Windows.Forms.ListBox()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuWhereAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea500m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1000m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea1500m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objArea2000m = New System.Windows.Forms.ToolStripMenuItem()
        Me.objGetAddrName = New System.Windows.Forms.ToolStripMenuItem()
        Me.objDeleteSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.CmdDeleteKeyWord = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.CmdUpdateTJPGINFO = New System.Windows.Forms.Button()
        Me.ChkMap = New System.Windows.Forms.CheckBox()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.objMenuPopUp.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdSetAddrName
        '
        Me.CmdSetAddrName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSetAddrName.Location = New System.Drawing.Point(215, 32)
        Me.CmdSetAddrName.Name = "CmdSetAddrName"
        Me.CmdSetAddrName.Size = New System.Drawing.Size(215, 21)
        Me.CmdSetAddrName.TabIndex = 72
        Me.CmdSetAddrName.Text = "空白住所名のGoogleから取得とセット"
        Me.CmdSetAddrName.UseVisualStyleBackColor = True
        '
        'CmdDelPos
        '
        Me.CmdDelPos.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDelPos.Location = New System.Drawing.Point(73, 32)
        Me.CmdDelPos.Name = "CmdDelPos"
        Me.CmdDelPos.Size = New System.Drawing.Size(133, 21)
        Me.CmdDelPos.TabIndex = 71
        Me.CmdDelPos.Text = "郵便番号文字の削除"
        Me.CmdDelPos.UseVisualStyleBackColor = True
        '
        'TxtAddressName
        '
        Me.TxtAddressName.Location = New System.Drawing.Point(290, 9)
        Me.TxtAddressName.Name = "TxtAddressName"
        Me.TxtAddressName.Size = New System.Drawing.Size(140, 20)
        Me.TxtAddressName.TabIndex = 70
        Me.objToolTip.SetToolTip(Me.TxtAddressName, "入力した住所名を含む検索")
        '
        'CmdSerch
        '
        Me.CmdSerch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSerch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSerch.Location = New System.Drawing.Point(3, 8)
        Me.CmdSerch.Name = "CmdSerch"
        Me.CmdSerch.Size = New System.Drawing.Size(54, 22)
        Me.CmdSerch.TabIndex = 69
        Me.CmdSerch.Text = "検索"
        Me.CmdSerch.UseVisualStyleBackColor = False
        '
        'TxtPrif
        '
        Me.TxtPrif.Location = New System.Drawing.Point(125, 9)
        Me.TxtPrif.Name = "TxtPrif"
        Me.TxtPrif.Size = New System.Drawing.Size(81, 20)
        Me.TxtPrif.TabIndex = 68
        '
        'lblAddrList
        '
        Me.lblAddrList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAddrList.Location = New System.Drawing.Point(61, 9)
        Me.lblAddrList.Name = "lblAddrList"
        Me.lblAddrList.Size = New System.Drawing.Size(67, 20)
        Me.lblAddrList.TabIndex = 67
        Me.lblAddrList.Text = "都道府県"
        Me.lblAddrList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblAddrList, "ダブルクリックで、都道府県一覧表示")
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(599, 5)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(54, 26)
        Me.CmdSave.TabIndex = 66
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(212, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "検索住所名"
        '
        'LstPrif
        '
        Me.LstPrif.FormattingEnabled = True
        Me.LstPrif.Location = New System.Drawing.Point(56, 57)
        Me.LstPrif.Name = "LstPrif"
        Me.LstPrif.Size = New System.Drawing.Size(93, 394)
        Me.LstPrif.TabIndex = 64
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(659, 5)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(49, 26)
        Me.CmdClose.TabIndex = 63
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.ContextMenuStrip = Me.objMenuPopUp
        Me.objGrid.Location = New System.Drawing.Point(3, 58)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(705, 397)
        Me.objGrid.TabIndex = 62
        Me.objGrid.TabStop = False
        '
        'objMenuPopUp
        '
        Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuWhereAddress, Me.objGetAddrName, Me.objDeleteSelect})
        Me.objMenuPopUp.Name = "objMenuPopUp"
        Me.objMenuPopUp.Size = New System.Drawing.Size(157, 70)
        '
        'objMenuWhereAddress
        '
        Me.objMenuWhereAddress.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objArea500m, Me.objArea1000m, Me.objArea1500m, Me.objArea2000m})
        Me.objMenuWhereAddress.Name = "objMenuWhereAddress"
        Me.objMenuWhereAddress.Size = New System.Drawing.Size(156, 22)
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
        'objGetAddrName
        '
        Me.objGetAddrName.Name = "objGetAddrName"
        Me.objGetAddrName.Size = New System.Drawing.Size(156, 22)
        Me.objGetAddrName.Text = "住所名取得"
        '
        'objDeleteSelect
        '
        Me.objDeleteSelect.Name = "objDeleteSelect"
        Me.objDeleteSelect.Size = New System.Drawing.Size(156, 22)
        Me.objDeleteSelect.Text = "選択削除"
        '
        'CmdClear
        '
        Me.CmdClear.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClear.Location = New System.Drawing.Point(3, 32)
        Me.CmdClear.Name = "CmdClear"
        Me.CmdClear.Size = New System.Drawing.Size(54, 21)
        Me.CmdClear.TabIndex = 88
        Me.CmdClear.Text = "クリア"
        Me.objToolTip.SetToolTip(Me.CmdClear, "都道府県名をクリア")
        Me.CmdClear.UseVisualStyleBackColor = True
        '
        'CmdDeleteKeyWord
        '
        Me.CmdDeleteKeyWord.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDeleteKeyWord.Location = New System.Drawing.Point(611, 32)
        Me.CmdDeleteKeyWord.Name = "CmdDeleteKeyWord"
        Me.CmdDeleteKeyWord.Size = New System.Drawing.Size(22, 21)
        Me.CmdDeleteKeyWord.TabIndex = 92
        Me.CmdDeleteKeyWord.Text = "!"
        Me.objToolTip.SetToolTip(Me.CmdDeleteKeyWord, "住所名から国道??号線、県道??号線を取り除く")
        Me.CmdDeleteKeyWord.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(197, 214)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 33)
        Me.lblMessage.TabIndex = 73
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.ForeColor = System.Drawing.Color.White
        Me.CmdStop.Location = New System.Drawing.Point(197, 250)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(129, 28)
        Me.CmdStop.TabIndex = 89
        Me.CmdStop.Text = "中止"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'CmdUpdateTJPGINFO
        '
        Me.CmdUpdateTJPGINFO.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdUpdateTJPGINFO.Location = New System.Drawing.Point(436, 32)
        Me.CmdUpdateTJPGINFO.Name = "CmdUpdateTJPGINFO"
        Me.CmdUpdateTJPGINFO.Size = New System.Drawing.Size(169, 21)
        Me.CmdUpdateTJPGINFO.TabIndex = 90
        Me.CmdUpdateTJPGINFO.Text = "緯度・経度の不整合チェック"
        Me.CmdUpdateTJPGINFO.UseVisualStyleBackColor = True
        '
        'ChkMap
        '
        Me.ChkMap.AutoSize = True
        Me.ChkMap.Location = New System.Drawing.Point(436, 10)
        Me.ChkMap.Name = "ChkMap"
        Me.ChkMap.Size = New System.Drawing.Size(89, 17)
        Me.ChkMap.TabIndex = 91
        Me.ChkMap.Text = "地図の表示"
        Me.ChkMap.UseVisualStyleBackColor = True
        '
        'frmEditAddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 460)
        Me.Controls.Add(Me.CmdDeleteKeyWord)
        Me.Controls.Add(Me.ChkMap)
        Me.Controls.Add(Me.CmdUpdateTJPGINFO)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.CmdClear)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.CmdSetAddrName)
        Me.Controls.Add(Me.CmdDelPos)
        Me.Controls.Add(Me.TxtAddressName)
        Me.Controls.Add(Me.CmdSerch)
        Me.Controls.Add(Me.TxtPrif)
        Me.Controls.Add(Me.lblAddrList)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LstPrif)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.objGrid)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmEditAddress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "住所のメンテ"
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.objMenuPopUp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSetAddrName As Button
    Friend WithEvents CmdDelPos As Button
    Friend WithEvents TxtAddressName As TextBox
    Friend WithEvents CmdSerch As Button
    Friend WithEvents TxtPrif As TextBox
    Friend WithEvents lblAddrList As Label
    Friend WithEvents CmdSave As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents LstPrif As ListBox
    Friend WithEvents CmdClose As Button
    Friend WithEvents objGrid As DataGridView
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents objMenuPopUp As ContextMenuStrip
    Friend WithEvents objGetAddrName As ToolStripMenuItem
    Friend WithEvents lblMessage As Label
    Friend WithEvents CmdClear As Button
    Friend WithEvents CmdStop As Button
    Friend WithEvents CmdUpdateTJPGINFO As Button
    Friend WithEvents ChkMap As CheckBox
    Friend WithEvents objMenuWhereAddress As ToolStripMenuItem
    Friend WithEvents objArea500m As ToolStripMenuItem
    Friend WithEvents objArea1000m As ToolStripMenuItem
    Friend WithEvents objArea1500m As ToolStripMenuItem
    Friend WithEvents objArea2000m As ToolStripMenuItem
    Friend WithEvents objDeleteSelect As ToolStripMenuItem
    Friend WithEvents CmdDeleteKeyWord As Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBookMark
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBookMark))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtIdo = New System.Windows.Forms.TextBox()
        Me.TxtKeido = New System.Windows.Forms.TextBox()
        Me.TxtAddressName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtBookMark = New System.Windows.Forms.TextBox()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.lstBookMark = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtPrif = New System.Windows.Forms.TextBox()
        Me.TxtKeidoPrev = New System.Windows.Forms.TextBox()
        Me.TxtIdoPrev = New System.Windows.Forms.TextBox()
        Me.lblKeidoPrev = New System.Windows.Forms.Label()
        Me.lblIdoPrev = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(48, 282)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(278, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "※良く使う住所を登録して、簡単に地図表示します。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(-1, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "住所名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(25, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "登録緯度"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(196, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "経度"
        '
        'TxtIdo
        '
        Me.TxtIdo.BackColor = System.Drawing.Color.Navy
        Me.TxtIdo.ForeColor = System.Drawing.Color.White
        Me.TxtIdo.Location = New System.Drawing.Point(90, 37)
        Me.TxtIdo.Name = "TxtIdo"
        Me.TxtIdo.ReadOnly = True
        Me.TxtIdo.Size = New System.Drawing.Size(100, 20)
        Me.TxtIdo.TabIndex = 4
        Me.TxtIdo.TabStop = False
        '
        'TxtKeido
        '
        Me.TxtKeido.BackColor = System.Drawing.Color.Navy
        Me.TxtKeido.ForeColor = System.Drawing.Color.White
        Me.TxtKeido.Location = New System.Drawing.Point(235, 37)
        Me.TxtKeido.Name = "TxtKeido"
        Me.TxtKeido.ReadOnly = True
        Me.TxtKeido.Size = New System.Drawing.Size(100, 20)
        Me.TxtKeido.TabIndex = 5
        Me.TxtKeido.TabStop = False
        '
        'TxtAddressName
        '
        Me.TxtAddressName.BackColor = System.Drawing.Color.Navy
        Me.TxtAddressName.ForeColor = System.Drawing.Color.White
        Me.TxtAddressName.Location = New System.Drawing.Point(51, 94)
        Me.TxtAddressName.Name = "TxtAddressName"
        Me.TxtAddressName.ReadOnly = True
        Me.TxtAddressName.Size = New System.Drawing.Size(387, 20)
        Me.TxtAddressName.TabIndex = 6
        Me.TxtAddressName.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(-1, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "登録名"
        '
        'TxtBookMark
        '
        Me.TxtBookMark.Location = New System.Drawing.Point(51, 125)
        Me.TxtBookMark.MaxLength = 20
        Me.TxtBookMark.Name = "TxtBookMark"
        Me.TxtBookMark.Size = New System.Drawing.Size(147, 20)
        Me.TxtBookMark.TabIndex = 8
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(406, 9)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(60, 25)
        Me.CmdClose.TabIndex = 9
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Location = New System.Drawing.Point(339, 9)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(61, 25)
        Me.CmdSave.TabIndex = 244
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'lstBookMark
        '
        Me.lstBookMark.ColumnWidth = 110
        Me.lstBookMark.FormattingEnabled = True
        Me.lstBookMark.Location = New System.Drawing.Point(51, 168)
        Me.lstBookMark.MultiColumn = True
        Me.lstBookMark.Name = "lstBookMark"
        Me.lstBookMark.Size = New System.Drawing.Size(387, 108)
        Me.lstBookMark.TabIndex = 245
        Me.lstBookMark.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(-1, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(336, 13)
        Me.Label6.TabIndex = 246
        Me.Label6.Text = "登録済住所の一覧(新規のときは、下記以外を登録してください)"
        '
        'TxtPrif
        '
        Me.TxtPrif.BackColor = System.Drawing.Color.Red
        Me.TxtPrif.Location = New System.Drawing.Point(276, 125)
        Me.TxtPrif.MaxLength = 20
        Me.TxtPrif.Name = "TxtPrif"
        Me.TxtPrif.Size = New System.Drawing.Size(147, 20)
        Me.TxtPrif.TabIndex = 247
        Me.TxtPrif.TabStop = False
        Me.TxtPrif.Visible = False
        '
        'TxtKeidoPrev
        '
        Me.TxtKeidoPrev.BackColor = System.Drawing.Color.Navy
        Me.TxtKeidoPrev.ForeColor = System.Drawing.Color.White
        Me.TxtKeidoPrev.Location = New System.Drawing.Point(235, 62)
        Me.TxtKeidoPrev.Name = "TxtKeidoPrev"
        Me.TxtKeidoPrev.ReadOnly = True
        Me.TxtKeidoPrev.Size = New System.Drawing.Size(100, 20)
        Me.TxtKeidoPrev.TabIndex = 252
        Me.TxtKeidoPrev.TabStop = False
        '
        'TxtIdoPrev
        '
        Me.TxtIdoPrev.BackColor = System.Drawing.Color.Navy
        Me.TxtIdoPrev.ForeColor = System.Drawing.Color.White
        Me.TxtIdoPrev.Location = New System.Drawing.Point(90, 62)
        Me.TxtIdoPrev.Name = "TxtIdoPrev"
        Me.TxtIdoPrev.ReadOnly = True
        Me.TxtIdoPrev.Size = New System.Drawing.Size(100, 20)
        Me.TxtIdoPrev.TabIndex = 251
        Me.TxtIdoPrev.TabStop = False
        '
        'lblKeidoPrev
        '
        Me.lblKeidoPrev.AutoSize = True
        Me.lblKeidoPrev.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblKeidoPrev.Location = New System.Drawing.Point(196, 65)
        Me.lblKeidoPrev.Name = "lblKeidoPrev"
        Me.lblKeidoPrev.Size = New System.Drawing.Size(33, 13)
        Me.lblKeidoPrev.TabIndex = 250
        Me.lblKeidoPrev.Text = "経度"
        '
        'lblIdoPrev
        '
        Me.lblIdoPrev.AutoSize = True
        Me.lblIdoPrev.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblIdoPrev.Location = New System.Drawing.Point(12, 65)
        Me.lblIdoPrev.Name = "lblIdoPrev"
        Me.lblIdoPrev.Size = New System.Drawing.Size(72, 13)
        Me.lblIdoPrev.TabIndex = 249
        Me.lblIdoPrev.Text = "修正前緯度"
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.Green
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(13, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(71, 23)
        Me.lblMode.TabIndex = 253
        Me.lblMode.Text = "新規"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmBookMark
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(478, 303)
        Me.Controls.Add(Me.lblMode)
        Me.Controls.Add(Me.TxtKeidoPrev)
        Me.Controls.Add(Me.TxtIdoPrev)
        Me.Controls.Add(Me.lblKeidoPrev)
        Me.Controls.Add(Me.lblIdoPrev)
        Me.Controls.Add(Me.TxtPrif)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lstBookMark)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.TxtBookMark)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtAddressName)
        Me.Controls.Add(Me.TxtKeido)
        Me.Controls.Add(Me.TxtIdo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBookMark"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登録住所"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtIdo As System.Windows.Forms.TextBox
    Friend WithEvents TxtKeido As System.Windows.Forms.TextBox
    Friend WithEvents TxtAddressName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtBookMark As System.Windows.Forms.TextBox
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents lstBookMark As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtPrif As System.Windows.Forms.TextBox
    Friend WithEvents TxtKeidoPrev As System.Windows.Forms.TextBox
    Friend WithEvents TxtIdoPrev As System.Windows.Forms.TextBox
    Friend WithEvents lblKeidoPrev As System.Windows.Forms.Label
    Friend WithEvents lblIdoPrev As System.Windows.Forms.Label
    Friend WithEvents lblMode As System.Windows.Forms.Label
End Class

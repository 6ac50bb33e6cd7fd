<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutPut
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
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmbFontSize = New System.Windows.Forms.ComboBox()
        Me.ChkStar = New System.Windows.Forms.CheckBox()
        Me.ChkComment = New System.Windows.Forms.CheckBox()
        Me.ChkTenpo = New System.Windows.Forms.CheckBox()
        Me.ChkBunrui = New System.Windows.Forms.CheckBox()
        Me.ChkAddress = New System.Windows.Forms.CheckBox()
        Me.ChkPhotoDateTime = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmdColor = New System.Windows.Forms.Button()
        Me.lblFontFolor = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChkPhotoDate = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(321, 8)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(60, 23)
        Me.CmdClose.TabIndex = 10
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmbFontSize
        '
        Me.CmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontSize.FormattingEnabled = True
        Me.CmbFontSize.Location = New System.Drawing.Point(119, 73)
        Me.CmbFontSize.Name = "CmbFontSize"
        Me.CmbFontSize.Size = New System.Drawing.Size(40, 21)
        Me.CmbFontSize.TabIndex = 145
        Me.CmbFontSize.TabStop = False
        '
        'ChkStar
        '
        Me.ChkStar.AutoSize = True
        Me.ChkStar.BackColor = System.Drawing.SystemColors.Control
        Me.ChkStar.Location = New System.Drawing.Point(234, 134)
        Me.ChkStar.Name = "ChkStar"
        Me.ChkStar.Size = New System.Drawing.Size(93, 17)
        Me.ChkStar.TabIndex = 144
        Me.ChkStar.TabStop = False
        Me.ChkStar.Text = "ほし(☆☆☆)"
        Me.ChkStar.UseVisualStyleBackColor = False
        '
        'ChkComment
        '
        Me.ChkComment.AutoSize = True
        Me.ChkComment.BackColor = System.Drawing.SystemColors.Control
        Me.ChkComment.Location = New System.Drawing.Point(68, 200)
        Me.ChkComment.Name = "ChkComment"
        Me.ChkComment.Size = New System.Drawing.Size(63, 17)
        Me.ChkComment.TabIndex = 143
        Me.ChkComment.TabStop = False
        Me.ChkComment.Text = "コメント"
        Me.ChkComment.UseVisualStyleBackColor = False
        '
        'ChkTenpo
        '
        Me.ChkTenpo.AutoSize = True
        Me.ChkTenpo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTenpo.Location = New System.Drawing.Point(234, 178)
        Me.ChkTenpo.Name = "ChkTenpo"
        Me.ChkTenpo.Size = New System.Drawing.Size(85, 17)
        Me.ChkTenpo.TabIndex = 142
        Me.ChkTenpo.TabStop = False
        Me.ChkTenpo.Text = "店舗・地域"
        Me.ChkTenpo.UseVisualStyleBackColor = False
        '
        'ChkBunrui
        '
        Me.ChkBunrui.AutoSize = True
        Me.ChkBunrui.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBunrui.Location = New System.Drawing.Point(68, 178)
        Me.ChkBunrui.Name = "ChkBunrui"
        Me.ChkBunrui.Size = New System.Drawing.Size(52, 17)
        Me.ChkBunrui.TabIndex = 141
        Me.ChkBunrui.TabStop = False
        Me.ChkBunrui.Text = "分類"
        Me.ChkBunrui.UseVisualStyleBackColor = False
        '
        'ChkAddress
        '
        Me.ChkAddress.AutoSize = True
        Me.ChkAddress.BackColor = System.Drawing.SystemColors.Control
        Me.ChkAddress.Location = New System.Drawing.Point(68, 156)
        Me.ChkAddress.Name = "ChkAddress"
        Me.ChkAddress.Size = New System.Drawing.Size(52, 17)
        Me.ChkAddress.TabIndex = 140
        Me.ChkAddress.TabStop = False
        Me.ChkAddress.Text = "住所"
        Me.ChkAddress.UseVisualStyleBackColor = False
        '
        'ChkPhotoDateTime
        '
        Me.ChkPhotoDateTime.AutoSize = True
        Me.ChkPhotoDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPhotoDateTime.Location = New System.Drawing.Point(68, 134)
        Me.ChkPhotoDateTime.Name = "ChkPhotoDateTime"
        Me.ChkPhotoDateTime.Size = New System.Drawing.Size(78, 17)
        Me.ChkPhotoDateTime.TabIndex = 139
        Me.ChkPhotoDateTime.TabStop = False
        Me.ChkPhotoDateTime.Text = "撮影日時"
        Me.ChkPhotoDateTime.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 138
        Me.Label5.Text = "写真に出力する情報"
        '
        'CmdColor
        '
        Me.CmdColor.Location = New System.Drawing.Point(184, 41)
        Me.CmdColor.Name = "CmdColor"
        Me.CmdColor.Size = New System.Drawing.Size(80, 23)
        Me.CmdColor.TabIndex = 137
        Me.CmdColor.TabStop = False
        Me.CmdColor.Text = "文字色変更"
        Me.CmdColor.UseVisualStyleBackColor = True
        '
        'lblFontFolor
        '
        Me.lblFontFolor.BackColor = System.Drawing.Color.Gray
        Me.lblFontFolor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFontFolor.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFontFolor.Location = New System.Drawing.Point(118, 41)
        Me.lblFontFolor.Name = "lblFontFolor"
        Me.lblFontFolor.Size = New System.Drawing.Size(60, 23)
        Me.lblFontFolor.TabIndex = 136
        Me.lblFontFolor.Text = "文字"
        Me.lblFontFolor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 135
        Me.Label1.Text = "フォントの色"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Green
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(10, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 22)
        Me.Label2.TabIndex = 194
        Me.Label2.Text = "文字の設定"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkPhotoDate
        '
        Me.ChkPhotoDate.AutoSize = True
        Me.ChkPhotoDate.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPhotoDate.Location = New System.Drawing.Point(165, 134)
        Me.ChkPhotoDate.Name = "ChkPhotoDate"
        Me.ChkPhotoDate.Size = New System.Drawing.Size(65, 17)
        Me.ChkPhotoDate.TabIndex = 196
        Me.ChkPhotoDate.TabStop = False
        Me.ChkPhotoDate.Text = "撮影日"
        Me.ChkPhotoDate.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 197
        Me.Label4.Text = "フォントサイズ"
        '
        'frmOutPut
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(393, 238)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ChkPhotoDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbFontSize)
        Me.Controls.Add(Me.ChkStar)
        Me.Controls.Add(Me.ChkComment)
        Me.Controls.Add(Me.ChkTenpo)
        Me.Controls.Add(Me.ChkBunrui)
        Me.Controls.Add(Me.ChkAddress)
        Me.Controls.Add(Me.ChkPhotoDateTime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdColor)
        Me.Controls.Add(Me.lblFontFolor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutPut"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "文字の出力設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdClose As Button
    Friend WithEvents CmbFontSize As ComboBox
    Friend WithEvents ChkStar As CheckBox
    Friend WithEvents ChkComment As CheckBox
    Friend WithEvents ChkTenpo As CheckBox
    Friend WithEvents ChkBunrui As CheckBox
    Friend WithEvents ChkAddress As CheckBox
    Friend WithEvents ChkPhotoDateTime As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CmdColor As Button
    Friend WithEvents lblFontFolor As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ChkPhotoDate As CheckBox
    Friend WithEvents Label4 As Label
End Class

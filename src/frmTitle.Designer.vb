<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTitle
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
        Me.lblKey = New System.Windows.Forms.Label
        Me.CmbAtai = New System.Windows.Forms.ComboBox
        Me.lblTitleCurrent = New System.Windows.Forms.Label
        Me.CmdDel = New System.Windows.Forms.Button
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.TxtAtai = New System.Windows.Forms.TextBox
        Me.LstAtai = New System.Windows.Forms.ListBox
        Me.LblTitleSet07 = New System.Windows.Forms.Label
        Me.LblTitleSet06 = New System.Windows.Forms.Label
        Me.LblTitleSet05 = New System.Windows.Forms.Label
        Me.LblTitleSet04 = New System.Windows.Forms.Label
        Me.LblTitleSet03 = New System.Windows.Forms.Label
        Me.LblTitleSet01 = New System.Windows.Forms.Label
        Me.CmdGetDefault = New System.Windows.Forms.Button
        Me.CmdClose = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtTitle08 = New System.Windows.Forms.TextBox
        Me.TxtTitle07 = New System.Windows.Forms.TextBox
        Me.TxtTitle06 = New System.Windows.Forms.TextBox
        Me.TxtTitle05 = New System.Windows.Forms.TextBox
        Me.TxtTitle04 = New System.Windows.Forms.TextBox
        Me.TxtTitle03 = New System.Windows.Forms.TextBox
        Me.TxtTitle02 = New System.Windows.Forms.TextBox
        Me.TxtTitle01 = New System.Windows.Forms.TextBox
        Me.LblTitle08 = New System.Windows.Forms.Label
        Me.LblTitle07 = New System.Windows.Forms.Label
        Me.LblTitle06 = New System.Windows.Forms.Label
        Me.LblTitle05 = New System.Windows.Forms.Label
        Me.LblTitle04 = New System.Windows.Forms.Label
        Me.LblTitle03 = New System.Windows.Forms.Label
        Me.LblTitle02 = New System.Windows.Forms.Label
        Me.LblTitle01 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblKey
        '
        Me.lblKey.BackColor = System.Drawing.Color.Red
        Me.lblKey.ForeColor = System.Drawing.Color.White
        Me.lblKey.Location = New System.Drawing.Point(193, 15)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(100, 12)
        Me.lblKey.TabIndex = 147
        Me.lblKey.Visible = False
        '
        'CmbAtai
        '
        Me.CmbAtai.BackColor = System.Drawing.Color.Red
        Me.CmbAtai.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CmbAtai.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbAtai.FormattingEnabled = True
        Me.CmbAtai.Location = New System.Drawing.Point(449, 154)
        Me.CmbAtai.Name = "CmbAtai"
        Me.CmbAtai.Size = New System.Drawing.Size(51, 20)
        Me.CmbAtai.TabIndex = 146
        Me.CmbAtai.Visible = False
        '
        'lblTitleCurrent
        '
        Me.lblTitleCurrent.AutoSize = True
        Me.lblTitleCurrent.BackColor = System.Drawing.Color.Navy
        Me.lblTitleCurrent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitleCurrent.ForeColor = System.Drawing.Color.White
        Me.lblTitleCurrent.Location = New System.Drawing.Point(315, 45)
        Me.lblTitleCurrent.Name = "lblTitleCurrent"
        Me.lblTitleCurrent.Size = New System.Drawing.Size(66, 15)
        Me.lblTitleCurrent.TabIndex = 145
        Me.lblTitleCurrent.Text = "おすすめ度"
        Me.lblTitleCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdDel
        '
        Me.CmdDel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDel.Location = New System.Drawing.Point(449, 94)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(51, 49)
        Me.CmdDel.TabIndex = 144
        Me.CmdDel.TabStop = False
        Me.CmdDel.Text = "選択行削除"
        Me.CmdDel.UseVisualStyleBackColor = False
        '
        'CmdAdd
        '
        Me.CmdAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdAdd.Location = New System.Drawing.Point(449, 65)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(51, 26)
        Me.CmdAdd.TabIndex = 143
        Me.CmdAdd.TabStop = False
        Me.CmdAdd.Text = "追加"
        Me.CmdAdd.UseVisualStyleBackColor = False
        '
        'TxtAtai
        '
        Me.TxtAtai.Location = New System.Drawing.Point(315, 67)
        Me.TxtAtai.Name = "TxtAtai"
        Me.TxtAtai.Size = New System.Drawing.Size(128, 20)
        Me.TxtAtai.TabIndex = 142
        Me.TxtAtai.TabStop = False
        '
        'LstAtai
        '
        Me.LstAtai.FormattingEnabled = True
        Me.LstAtai.Location = New System.Drawing.Point(315, 90)
        Me.LstAtai.Name = "LstAtai"
        Me.LstAtai.Size = New System.Drawing.Size(128, 147)
        Me.LstAtai.Sorted = True
        Me.LstAtai.TabIndex = 141
        Me.LstAtai.TabStop = False
        '
        'LblTitleSet07
        '
        Me.LblTitleSet07.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet07.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet07.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet07.Location = New System.Drawing.Point(243, 195)
        Me.LblTitleSet07.Name = "LblTitleSet07"
        Me.LblTitleSet07.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet07.TabIndex = 140
        Me.LblTitleSet07.Text = "値編集"
        Me.LblTitleSet07.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTitleSet06
        '
        Me.LblTitleSet06.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet06.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet06.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet06.Location = New System.Drawing.Point(243, 174)
        Me.LblTitleSet06.Name = "LblTitleSet06"
        Me.LblTitleSet06.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet06.TabIndex = 139
        Me.LblTitleSet06.Text = "値編集"
        Me.LblTitleSet06.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTitleSet05
        '
        Me.LblTitleSet05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet05.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet05.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet05.Location = New System.Drawing.Point(243, 153)
        Me.LblTitleSet05.Name = "LblTitleSet05"
        Me.LblTitleSet05.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet05.TabIndex = 138
        Me.LblTitleSet05.Text = "値編集"
        Me.LblTitleSet05.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTitleSet04
        '
        Me.LblTitleSet04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet04.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet04.Location = New System.Drawing.Point(243, 132)
        Me.LblTitleSet04.Name = "LblTitleSet04"
        Me.LblTitleSet04.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet04.TabIndex = 137
        Me.LblTitleSet04.Text = "値編集"
        Me.LblTitleSet04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTitleSet03
        '
        Me.LblTitleSet03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet03.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet03.Location = New System.Drawing.Point(243, 111)
        Me.LblTitleSet03.Name = "LblTitleSet03"
        Me.LblTitleSet03.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet03.TabIndex = 136
        Me.LblTitleSet03.Text = "値編集"
        Me.LblTitleSet03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTitleSet01
        '
        Me.LblTitleSet01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTitleSet01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblTitleSet01.ForeColor = System.Drawing.SystemColors.InfoText
        Me.LblTitleSet01.Location = New System.Drawing.Point(243, 69)
        Me.LblTitleSet01.Name = "LblTitleSet01"
        Me.LblTitleSet01.Size = New System.Drawing.Size(50, 17)
        Me.LblTitleSet01.TabIndex = 135
        Me.LblTitleSet01.Text = "値編集"
        Me.LblTitleSet01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdGetDefault
        '
        Me.CmdGetDefault.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGetDefault.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdGetDefault.Location = New System.Drawing.Point(186, 39)
        Me.CmdGetDefault.Name = "CmdGetDefault"
        Me.CmdGetDefault.Size = New System.Drawing.Size(51, 26)
        Me.CmdGetDefault.TabIndex = 134
        Me.CmdGetDefault.TabStop = False
        Me.CmdGetDefault.Text = "初期値"
        Me.CmdGetDefault.UseVisualStyleBackColor = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(451, 9)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(49, 26)
        Me.CmdClose.TabIndex = 133
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(242, 39)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(51, 26)
        Me.CmdSave.TabIndex = 132
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(118, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 131
        Me.Label2.Text = "変更後"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 130
        Me.Label1.Text = "変更前"
        '
        'TxtTitle08
        '
        Me.TxtTitle08.Location = New System.Drawing.Point(120, 215)
        Me.TxtTitle08.Name = "TxtTitle08"
        Me.TxtTitle08.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle08.TabIndex = 129
        '
        'TxtTitle07
        '
        Me.TxtTitle07.Location = New System.Drawing.Point(120, 194)
        Me.TxtTitle07.Name = "TxtTitle07"
        Me.TxtTitle07.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle07.TabIndex = 128
        '
        'TxtTitle06
        '
        Me.TxtTitle06.Location = New System.Drawing.Point(120, 173)
        Me.TxtTitle06.Name = "TxtTitle06"
        Me.TxtTitle06.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle06.TabIndex = 127
        '
        'TxtTitle05
        '
        Me.TxtTitle05.Location = New System.Drawing.Point(120, 152)
        Me.TxtTitle05.Name = "TxtTitle05"
        Me.TxtTitle05.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle05.TabIndex = 126
        '
        'TxtTitle04
        '
        Me.TxtTitle04.Location = New System.Drawing.Point(120, 131)
        Me.TxtTitle04.Name = "TxtTitle04"
        Me.TxtTitle04.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle04.TabIndex = 125
        '
        'TxtTitle03
        '
        Me.TxtTitle03.Location = New System.Drawing.Point(120, 110)
        Me.TxtTitle03.Name = "TxtTitle03"
        Me.TxtTitle03.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle03.TabIndex = 124
        '
        'TxtTitle02
        '
        Me.TxtTitle02.Location = New System.Drawing.Point(120, 89)
        Me.TxtTitle02.Name = "TxtTitle02"
        Me.TxtTitle02.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle02.TabIndex = 123
        '
        'TxtTitle01
        '
        Me.TxtTitle01.Location = New System.Drawing.Point(120, 68)
        Me.TxtTitle01.Name = "TxtTitle01"
        Me.TxtTitle01.Size = New System.Drawing.Size(117, 20)
        Me.TxtTitle01.TabIndex = 122
        '
        'LblTitle08
        '
        Me.LblTitle08.AutoSize = True
        Me.LblTitle08.ForeColor = System.Drawing.Color.Green
        Me.LblTitle08.Location = New System.Drawing.Point(12, 217)
        Me.LblTitle08.Name = "LblTitle08"
        Me.LblTitle08.Size = New System.Drawing.Size(33, 13)
        Me.LblTitle08.TabIndex = 121
        Me.LblTitle08.Text = "一言"
        '
        'LblTitle07
        '
        Me.LblTitle07.AutoSize = True
        Me.LblTitle07.ForeColor = System.Drawing.Color.Green
        Me.LblTitle07.Location = New System.Drawing.Point(12, 194)
        Me.LblTitle07.Name = "LblTitle07"
        Me.LblTitle07.Size = New System.Drawing.Size(29, 13)
        Me.LblTitle07.TabIndex = 120
        Me.LblTitle07.Text = "辛さ"
        '
        'LblTitle06
        '
        Me.LblTitle06.AutoSize = True
        Me.LblTitle06.ForeColor = System.Drawing.Color.Green
        Me.LblTitle06.Location = New System.Drawing.Point(12, 175)
        Me.LblTitle06.Name = "LblTitle06"
        Me.LblTitle06.Size = New System.Drawing.Size(29, 13)
        Me.LblTitle06.TabIndex = 119
        Me.LblTitle06.Text = "めん"
        '
        'LblTitle05
        '
        Me.LblTitle05.AutoSize = True
        Me.LblTitle05.ForeColor = System.Drawing.Color.Green
        Me.LblTitle05.Location = New System.Drawing.Point(11, 154)
        Me.LblTitle05.Name = "LblTitle05"
        Me.LblTitle05.Size = New System.Drawing.Size(91, 13)
        Me.LblTitle05.TabIndex = 118
        Me.LblTitle05.Text = "あっさりこってり度"
        '
        'LblTitle04
        '
        Me.LblTitle04.AutoSize = True
        Me.LblTitle04.ForeColor = System.Drawing.Color.Green
        Me.LblTitle04.Location = New System.Drawing.Point(12, 133)
        Me.LblTitle04.Name = "LblTitle04"
        Me.LblTitle04.Size = New System.Drawing.Size(26, 13)
        Me.LblTitle04.TabIndex = 117
        Me.LblTitle04.Text = "だし"
        '
        'LblTitle03
        '
        Me.LblTitle03.AutoSize = True
        Me.LblTitle03.ForeColor = System.Drawing.Color.Green
        Me.LblTitle03.Location = New System.Drawing.Point(12, 112)
        Me.LblTitle03.Name = "LblTitle03"
        Me.LblTitle03.Size = New System.Drawing.Size(59, 13)
        Me.LblTitle03.TabIndex = 116
        Me.LblTitle03.Text = "味(スープ)"
        '
        'LblTitle02
        '
        Me.LblTitle02.AutoSize = True
        Me.LblTitle02.ForeColor = System.Drawing.Color.Green
        Me.LblTitle02.Location = New System.Drawing.Point(11, 91)
        Me.LblTitle02.Name = "LblTitle02"
        Me.LblTitle02.Size = New System.Drawing.Size(62, 13)
        Me.LblTitle02.TabIndex = 115
        Me.LblTitle02.Text = "食べたもの"
        '
        'LblTitle01
        '
        Me.LblTitle01.AutoSize = True
        Me.LblTitle01.ForeColor = System.Drawing.Color.Green
        Me.LblTitle01.Location = New System.Drawing.Point(12, 70)
        Me.LblTitle01.Name = "LblTitle01"
        Me.LblTitle01.Size = New System.Drawing.Size(64, 13)
        Me.LblTitle01.TabIndex = 114
        Me.LblTitle01.Text = "おすすめ度"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Green
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(11, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 24)
        Me.Label3.TabIndex = 148
        Me.Label3.Text = "タイトル名の変更"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Green
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(315, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 24)
        Me.Label4.TabIndex = 149
        Me.Label4.Text = "値一覧の変更"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTitle
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(507, 243)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.CmbAtai)
        Me.Controls.Add(Me.lblTitleCurrent)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.TxtAtai)
        Me.Controls.Add(Me.LstAtai)
        Me.Controls.Add(Me.LblTitleSet07)
        Me.Controls.Add(Me.LblTitleSet06)
        Me.Controls.Add(Me.LblTitleSet05)
        Me.Controls.Add(Me.LblTitleSet04)
        Me.Controls.Add(Me.LblTitleSet03)
        Me.Controls.Add(Me.LblTitleSet01)
        Me.Controls.Add(Me.CmdGetDefault)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtTitle08)
        Me.Controls.Add(Me.TxtTitle07)
        Me.Controls.Add(Me.TxtTitle06)
        Me.Controls.Add(Me.TxtTitle05)
        Me.Controls.Add(Me.TxtTitle04)
        Me.Controls.Add(Me.TxtTitle03)
        Me.Controls.Add(Me.TxtTitle02)
        Me.Controls.Add(Me.TxtTitle01)
        Me.Controls.Add(Me.LblTitle08)
        Me.Controls.Add(Me.LblTitle07)
        Me.Controls.Add(Me.LblTitle06)
        Me.Controls.Add(Me.LblTitle05)
        Me.Controls.Add(Me.LblTitle04)
        Me.Controls.Add(Me.LblTitle03)
        Me.Controls.Add(Me.LblTitle02)
        Me.Controls.Add(Me.LblTitle01)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmTitle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タイトル名および値一覧の変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents CmbAtai As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitleCurrent As System.Windows.Forms.Label
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents TxtAtai As System.Windows.Forms.TextBox
    Friend WithEvents LstAtai As System.Windows.Forms.ListBox
    Friend WithEvents LblTitleSet07 As System.Windows.Forms.Label
    Friend WithEvents LblTitleSet06 As System.Windows.Forms.Label
    Friend WithEvents LblTitleSet05 As System.Windows.Forms.Label
    Friend WithEvents LblTitleSet04 As System.Windows.Forms.Label
    Friend WithEvents LblTitleSet03 As System.Windows.Forms.Label
    Friend WithEvents LblTitleSet01 As System.Windows.Forms.Label
    Friend WithEvents CmdGetDefault As System.Windows.Forms.Button
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTitle08 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle07 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle06 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle05 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle04 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle03 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle02 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTitle01 As System.Windows.Forms.TextBox
    Friend WithEvents LblTitle08 As System.Windows.Forms.Label
    Friend WithEvents LblTitle07 As System.Windows.Forms.Label
    Friend WithEvents LblTitle06 As System.Windows.Forms.Label
    Friend WithEvents LblTitle05 As System.Windows.Forms.Label
    Friend WithEvents LblTitle04 As System.Windows.Forms.Label
    Friend WithEvents LblTitle03 As System.Windows.Forms.Label
    Friend WithEvents LblTitle02 As System.Windows.Forms.Label
    Friend WithEvents LblTitle01 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class

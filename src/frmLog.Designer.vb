<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLog))
        Me.LstLog = New System.Windows.Forms.ListBox()
        Me.CmdLogFolder = New System.Windows.Forms.Button()
        Me.CmdBody = New System.Windows.Forms.Button()
        Me.CmdSubject = New System.Windows.Forms.Button()
        Me.CmdSendMail = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdSerch = New System.Windows.Forms.Button()
        Me.TxtMemo = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LstLog
        '
        Me.LstLog.FormattingEnabled = True
        Me.LstLog.Location = New System.Drawing.Point(4, 37)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(587, 238)
        Me.LstLog.TabIndex = 0
        '
        'CmdLogFolder
        '
        Me.CmdLogFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdLogFolder.Location = New System.Drawing.Point(4, 2)
        Me.CmdLogFolder.Name = "CmdLogFolder"
        Me.CmdLogFolder.Size = New System.Drawing.Size(92, 28)
        Me.CmdLogFolder.TabIndex = 62
        Me.CmdLogFolder.TabStop = False
        Me.CmdLogFolder.Text = "ログフォルダ"
        Me.CmdLogFolder.UseVisualStyleBackColor = True
        '
        'CmdBody
        '
        Me.CmdBody.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdBody.Location = New System.Drawing.Point(302, 2)
        Me.CmdBody.Name = "CmdBody"
        Me.CmdBody.Size = New System.Drawing.Size(92, 28)
        Me.CmdBody.TabIndex = 61
        Me.CmdBody.TabStop = False
        Me.CmdBody.Text = "Copy本文"
        Me.CmdBody.UseVisualStyleBackColor = True
        Me.CmdBody.Visible = False
        '
        'CmdSubject
        '
        Me.CmdSubject.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSubject.Location = New System.Drawing.Point(203, 2)
        Me.CmdSubject.Name = "CmdSubject"
        Me.CmdSubject.Size = New System.Drawing.Size(92, 28)
        Me.CmdSubject.TabIndex = 60
        Me.CmdSubject.TabStop = False
        Me.CmdSubject.Text = "Copy件名"
        Me.CmdSubject.UseVisualStyleBackColor = True
        Me.CmdSubject.Visible = False
        '
        'CmdSendMail
        '
        Me.CmdSendMail.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSendMail.Location = New System.Drawing.Point(103, 2)
        Me.CmdSendMail.Name = "CmdSendMail"
        Me.CmdSendMail.Size = New System.Drawing.Size(92, 28)
        Me.CmdSendMail.TabIndex = 59
        Me.CmdSendMail.TabStop = False
        Me.CmdSendMail.Text = "メール送信"
        Me.CmdSendMail.UseVisualStyleBackColor = True
        Me.CmdSendMail.Visible = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(499, 2)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(92, 28)
        Me.CmdClose.TabIndex = 58
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmdSerch
        '
        Me.CmdSerch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSerch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSerch.Location = New System.Drawing.Point(401, 2)
        Me.CmdSerch.Name = "CmdSerch"
        Me.CmdSerch.Size = New System.Drawing.Size(92, 28)
        Me.CmdSerch.TabIndex = 57
        Me.CmdSerch.TabStop = False
        Me.CmdSerch.Text = "検索"
        Me.CmdSerch.UseVisualStyleBackColor = False
        Me.CmdSerch.Visible = False
        '
        'TxtMemo
        '
        Me.TxtMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtMemo.Location = New System.Drawing.Point(272, 37)
        Me.TxtMemo.Multiline = True
        Me.TxtMemo.Name = "TxtMemo"
        Me.TxtMemo.Size = New System.Drawing.Size(319, 151)
        Me.TxtMemo.TabIndex = 63
        Me.TxtMemo.TabStop = False
        Me.TxtMemo.Text = "不具合の報告は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "① [メール送信]ボタンを押す。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　メールツールが起動します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "② [Copy件名]ボタンを押し、件" &
    "名に貼り付けする" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "③ [Copy本文]ボタンを押し、本文に貼り付けする"
        Me.TxtMemo.Visible = False
        '
        'frmLog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(596, 278)
        Me.Controls.Add(Me.TxtMemo)
        Me.Controls.Add(Me.CmdLogFolder)
        Me.Controls.Add(Me.CmdBody)
        Me.Controls.Add(Me.CmdSubject)
        Me.Controls.Add(Me.CmdSendMail)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmdSerch)
        Me.Controls.Add(Me.LstLog)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLog"
        Me.Text = "frmLog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LstLog As System.Windows.Forms.ListBox
    Friend WithEvents CmdLogFolder As System.Windows.Forms.Button
    Friend WithEvents CmdBody As System.Windows.Forms.Button
    Friend WithEvents CmdSubject As System.Windows.Forms.Button
    Friend WithEvents CmdSendMail As System.Windows.Forms.Button
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdSerch As System.Windows.Forms.Button
    Friend WithEvents TxtMemo As TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHtml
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHtml))
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmbBunrui = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdPutHtml = New System.Windows.Forms.Button()
        Me.LstFind = New System.Windows.Forms.CheckedListBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(407, 9)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(70, 25)
        Me.CmdClose.TabIndex = 195
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmbBunrui
        '
        Me.CmbBunrui.FormattingEnabled = True
        Me.CmbBunrui.Location = New System.Drawing.Point(53, 42)
        Me.CmbBunrui.Name = "CmbBunrui"
        Me.CmbBunrui.Size = New System.Drawing.Size(140, 21)
        Me.CmbBunrui.TabIndex = 196
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 197
        Me.Label1.Text = "分類"
        '
        'CmdPutHtml
        '
        Me.CmdPutHtml.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPutHtml.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdPutHtml.Location = New System.Drawing.Point(315, 9)
        Me.CmdPutHtml.Name = "CmdPutHtml"
        Me.CmdPutHtml.Size = New System.Drawing.Size(86, 46)
        Me.CmdPutHtml.TabIndex = 199
        Me.CmdPutHtml.TabStop = False
        Me.CmdPutHtml.Text = "Htmlの出力"
        Me.CmdPutHtml.UseVisualStyleBackColor = False
        '
        'LstFind
        '
        Me.LstFind.FormattingEnabled = True
        Me.LstFind.Location = New System.Drawing.Point(53, 69)
        Me.LstFind.Name = "LstFind"
        Me.LstFind.Size = New System.Drawing.Size(140, 94)
        Me.LstFind.TabIndex = 200
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(80, 190)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 33)
        Me.lblMessage.TabIndex = 201
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmHtml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 413)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.LstFind)
        Me.Controls.Add(Me.CmdPutHtml)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbBunrui)
        Me.Controls.Add(Me.CmdClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHtml"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HTMLアルバムの作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmbBunrui As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdPutHtml As System.Windows.Forms.Button
    Friend WithEvents LstFind As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhotoDate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhotoDate))
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDatePhoto = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtDateYY = New System.Windows.Forms.TextBox()
        Me.TxtTimeHH = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtDateMM = New System.Windows.Forms.TextBox()
        Me.TxtDateDD = New System.Windows.Forms.TextBox()
        Me.TxtTimeMM = New System.Windows.Forms.TextBox()
        Me.TxtTimeSS = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Location = New System.Drawing.Point(250, 7)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(61, 23)
        Me.CmdSave.TabIndex = 246
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(317, 7)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(60, 23)
        Me.CmdClose.TabIndex = 245
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(3, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 13)
        Me.Label3.TabIndex = 247
        Me.Label3.Text = "写真撮影日(オリジナル)"
        '
        'lblDatePhoto
        '
        Me.lblDatePhoto.BackColor = System.Drawing.Color.Navy
        Me.lblDatePhoto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDatePhoto.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDatePhoto.ForeColor = System.Drawing.Color.White
        Me.lblDatePhoto.Location = New System.Drawing.Point(150, 38)
        Me.lblDatePhoto.Name = "lblDatePhoto"
        Me.lblDatePhoto.Size = New System.Drawing.Size(147, 22)
        Me.lblDatePhoto.TabIndex = 249
        Me.lblDatePhoto.Text = "yyyy/MM/dd HH:mm:ss"
        Me.lblDatePhoto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 250
        Me.Label1.Text = "写真撮影日(変更)"
        '
        'TxtDateYY
        '
        Me.TxtDateYY.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtDateYY.Location = New System.Drawing.Point(150, 85)
        Me.TxtDateYY.MaxLength = 4
        Me.TxtDateYY.Name = "TxtDateYY"
        Me.TxtDateYY.Size = New System.Drawing.Size(55, 20)
        Me.TxtDateYY.TabIndex = 1
        '
        'TxtTimeHH
        '
        Me.TxtTimeHH.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtTimeHH.Location = New System.Drawing.Point(165, 111)
        Me.TxtTimeHH.MaxLength = 2
        Me.TxtTimeHH.Name = "TxtTimeHH"
        Me.TxtTimeHH.Size = New System.Drawing.Size(40, 20)
        Me.TxtTimeHH.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(111, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 253
        Me.Label2.Text = "日付"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(111, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 254
        Me.Label4.Text = "時間"
        '
        'TxtDateMM
        '
        Me.TxtDateMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtDateMM.Location = New System.Drawing.Point(211, 85)
        Me.TxtDateMM.MaxLength = 2
        Me.TxtDateMM.Name = "TxtDateMM"
        Me.TxtDateMM.Size = New System.Drawing.Size(40, 20)
        Me.TxtDateMM.TabIndex = 2
        '
        'TxtDateDD
        '
        Me.TxtDateDD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtDateDD.Location = New System.Drawing.Point(257, 85)
        Me.TxtDateDD.MaxLength = 2
        Me.TxtDateDD.Name = "TxtDateDD"
        Me.TxtDateDD.Size = New System.Drawing.Size(40, 20)
        Me.TxtDateDD.TabIndex = 3
        '
        'TxtTimeMM
        '
        Me.TxtTimeMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtTimeMM.Location = New System.Drawing.Point(211, 111)
        Me.TxtTimeMM.MaxLength = 2
        Me.TxtTimeMM.Name = "TxtTimeMM"
        Me.TxtTimeMM.Size = New System.Drawing.Size(40, 20)
        Me.TxtTimeMM.TabIndex = 5
        '
        'TxtTimeSS
        '
        Me.TxtTimeSS.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtTimeSS.Location = New System.Drawing.Point(257, 111)
        Me.TxtTimeSS.MaxLength = 2
        Me.TxtTimeSS.Name = "TxtTimeSS"
        Me.TxtTimeSS.Size = New System.Drawing.Size(40, 20)
        Me.TxtTimeSS.TabIndex = 6
        '
        'frmPhotoDate
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(381, 144)
        Me.Controls.Add(Me.TxtTimeSS)
        Me.Controls.Add(Me.TxtTimeMM)
        Me.Controls.Add(Me.TxtDateDD)
        Me.Controls.Add(Me.TxtDateMM)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtTimeHH)
        Me.Controls.Add(Me.TxtDateYY)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDatePhoto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPhotoDate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "写真日付の変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSave As Windows.Forms.Button
    Friend WithEvents CmdClose As Windows.Forms.Button
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents lblDatePhoto As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents TxtDateYY As Windows.Forms.TextBox
    Friend WithEvents TxtTimeHH As Windows.Forms.TextBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents TxtDateMM As Windows.Forms.TextBox
    Friend WithEvents TxtDateDD As Windows.Forms.TextBox
    Friend WithEvents TxtTimeMM As Windows.Forms.TextBox
    Friend WithEvents TxtTimeSS As Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDustBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditDustBox))
        Me.objPic = New System.Windows.Forms.PictureBox()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.CmdDustBoxFind = New System.Windows.Forms.Button()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.ChkPhoto = New System.Windows.Forms.CheckBox()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objPic
        '
        Me.objPic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.objPic.Enabled = False
        Me.objPic.Location = New System.Drawing.Point(432, 32)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(133, 133)
        Me.objPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPic.TabIndex = 84
        Me.objPic.TabStop = False
        '
        'CmdDelete
        '
        Me.CmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(409, 3)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(132, 26)
        Me.CmdDelete.TabIndex = 83
        Me.CmdDelete.TabStop = False
        Me.CmdDelete.Text = "ごみ箱の完全削除"
        Me.CmdDelete.UseVisualStyleBackColor = False
        '
        'CmdDustBoxFind
        '
        Me.CmdDustBoxFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdDustBoxFind.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDustBoxFind.Location = New System.Drawing.Point(4, 3)
        Me.CmdDustBoxFind.Name = "CmdDustBoxFind"
        Me.CmdDustBoxFind.Size = New System.Drawing.Size(114, 26)
        Me.CmdDustBoxFind.TabIndex = 80
        Me.CmdDustBoxFind.Text = "ごみ箱の写真を検索"
        Me.CmdDustBoxFind.UseVisualStyleBackColor = False
        '
        'LstFile
        '
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.Location = New System.Drawing.Point(590, 35)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.Size = New System.Drawing.Size(119, 303)
        Me.LstFile.Sorted = True
        Me.LstFile.TabIndex = 77
        Me.LstFile.TabStop = False
        Me.LstFile.Visible = False
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(547, 3)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(107, 26)
        Me.CmdSave.TabIndex = 74
        Me.CmdSave.TabStop = False
        Me.CmdSave.Text = "保存"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(660, 3)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(49, 26)
        Me.CmdClose.TabIndex = 73
        Me.CmdClose.Text = "閉じる"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(4, 32)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(705, 400)
        Me.objGrid.TabIndex = 76
        Me.objGrid.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(195, 202)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(324, 33)
        Me.lblMessage.TabIndex = 88
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.Red
        Me.CmdStop.ForeColor = System.Drawing.Color.White
        Me.CmdStop.Location = New System.Drawing.Point(195, 238)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(129, 28)
        Me.CmdStop.TabIndex = 89
        Me.CmdStop.Text = "中止"
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'ChkPhoto
        '
        Me.ChkPhoto.AutoSize = True
        Me.ChkPhoto.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkPhoto.Location = New System.Drawing.Point(124, 9)
        Me.ChkPhoto.Name = "ChkPhoto"
        Me.ChkPhoto.Size = New System.Drawing.Size(72, 16)
        Me.ChkPhoto.TabIndex = 92
        Me.ChkPhoto.TabStop = False
        Me.ChkPhoto.Text = "写真情報"
        Me.ChkPhoto.UseVisualStyleBackColor = True
        '
        'frmEditDustBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(715, 437)
        Me.Controls.Add(Me.ChkPhoto)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objPic)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.CmdDustBoxFind)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.objGrid)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmEditDustBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "一括編集"
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objPic As System.Windows.Forms.PictureBox
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdDustBoxFind As System.Windows.Forms.Button
    Friend WithEvents LstFile As System.Windows.Forms.ListBox
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents objGrid As System.Windows.Forms.DataGridView
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents ChkPhoto As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewer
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
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.CmbZoom = New System.Windows.Forms.ComboBox()
        Me.objPic = New System.Windows.Forms.PictureBox()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(542, 24)
        Me.lblHeader.TabIndex = 0
        '
        'CmbZoom
        '
        Me.CmbZoom.Enabled = False
        Me.CmbZoom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbZoom.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmbZoom.FormattingEnabled = True
        Me.CmbZoom.Location = New System.Drawing.Point(2, 2)
        Me.CmbZoom.Name = "CmbZoom"
        Me.CmbZoom.Size = New System.Drawing.Size(45, 20)
        Me.CmbZoom.TabIndex = 1
        Me.CmbZoom.TabStop = False
        '
        'objPic
        '
        Me.objPic.Location = New System.Drawing.Point(0, 24)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(542, 406)
        Me.objPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.objPic.TabIndex = 2
        Me.objPic.TabStop = False
        '
        'frmViewer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(542, 430)
        Me.Controls.Add(Me.CmbZoom)
        Me.Controls.Add(Me.objPic)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmViewer"
        Me.ShowInTaskbar = False
        Me.Text = "拡大"
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents CmbZoom As System.Windows.Forms.ComboBox
    Friend WithEvents objPic As System.Windows.Forms.PictureBox
End Class

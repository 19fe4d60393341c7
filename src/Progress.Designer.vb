<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Progress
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
        Me.PGS = New System.Windows.Forms.ProgressBar
        Me.messageLabel = New System.Windows.Forms.Label
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.LBL_Text = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PGS
        '
        Me.PGS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PGS.Location = New System.Drawing.Point(3, 28)
        Me.PGS.Name = "PGS"
        Me.PGS.Size = New System.Drawing.Size(279, 21)
        Me.PGS.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PGS.TabIndex = 0
        '
        'messageLabel
        '
        Me.messageLabel.BackColor = System.Drawing.Color.Transparent
        Me.messageLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.messageLabel.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.messageLabel.Location = New System.Drawing.Point(3, 52)
        Me.messageLabel.Name = "messageLabel"
        Me.messageLabel.Size = New System.Drawing.Size(279, 18)
        Me.messageLabel.TabIndex = 2
        Me.messageLabel.Text = "2000/2000"
        Me.messageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnCancel
        '
        Me.BtnCancel.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(58, 73)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(167, 31)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'LBL_Text
        '
        Me.LBL_Text.BackColor = System.Drawing.Color.Wheat
        Me.LBL_Text.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LBL_Text.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_Text.Location = New System.Drawing.Point(3, 2)
        Me.LBL_Text.Name = "LBL_Text"
        Me.LBL_Text.Size = New System.Drawing.Size(279, 23)
        Me.LBL_Text.TabIndex = 4
        Me.LBL_Text.Text = "Label1"
        '
        'Progress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 105)
        Me.ControlBox = False
        Me.Controls.Add(Me.LBL_Text)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.messageLabel)
        Me.Controls.Add(Me.PGS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "Progress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PGS As System.Windows.Forms.ProgressBar
    Friend WithEvents messageLabel As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents LBL_Text As System.Windows.Forms.Label
End Class

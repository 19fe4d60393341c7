<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Setting))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtInitFolder = New System.Windows.Forms.TextBox
        Me.TxtLogFolder = New System.Windows.Forms.TextBox
        Me.BTNInitFolder = New System.Windows.Forms.Button
        Me.BTNLogFolder = New System.Windows.Forms.Button
        Me.BTNCancel = New System.Windows.Forms.Button
        Me.BTNSave = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 999
        Me.Label1.Text = "初期フォルダ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 18)
        Me.Label2.TabIndex = 999
        Me.Label2.Text = "ログ出力先"
        '
        'TxtInitFolder
        '
        Me.TxtInitFolder.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.TxtInitFolder.Location = New System.Drawing.Point(98, 6)
        Me.TxtInitFolder.Name = "TxtInitFolder"
        Me.TxtInitFolder.Size = New System.Drawing.Size(409, 25)
        Me.TxtInitFolder.TabIndex = 0
        '
        'TxtLogFolder
        '
        Me.TxtLogFolder.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.TxtLogFolder.Location = New System.Drawing.Point(98, 49)
        Me.TxtLogFolder.Name = "TxtLogFolder"
        Me.TxtLogFolder.Size = New System.Drawing.Size(409, 25)
        Me.TxtLogFolder.TabIndex = 2
        '
        'BTNInitFolder
        '
        Me.BTNInitFolder.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.BTNInitFolder.Location = New System.Drawing.Point(513, 4)
        Me.BTNInitFolder.Name = "BTNInitFolder"
        Me.BTNInitFolder.Size = New System.Drawing.Size(71, 29)
        Me.BTNInitFolder.TabIndex = 1
        Me.BTNInitFolder.Text = "参照..."
        Me.BTNInitFolder.UseVisualStyleBackColor = True
        '
        'BTNLogFolder
        '
        Me.BTNLogFolder.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.BTNLogFolder.Location = New System.Drawing.Point(513, 47)
        Me.BTNLogFolder.Name = "BTNLogFolder"
        Me.BTNLogFolder.Size = New System.Drawing.Size(71, 29)
        Me.BTNLogFolder.TabIndex = 3
        Me.BTNLogFolder.Text = "参照..."
        Me.BTNLogFolder.UseVisualStyleBackColor = True
        '
        'BTNCancel
        '
        Me.BTNCancel.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.BTNCancel.Location = New System.Drawing.Point(387, 91)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(120, 29)
        Me.BTNCancel.TabIndex = 5
        Me.BTNCancel.Text = "キャンセル"
        Me.BTNCancel.UseVisualStyleBackColor = True
        '
        'BTNSave
        '
        Me.BTNSave.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.BTNSave.Location = New System.Drawing.Point(98, 91)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(120, 29)
        Me.BTNSave.TabIndex = 4
        Me.BTNSave.Text = "設定保存"
        Me.BTNSave.UseVisualStyleBackColor = True
        '
        'Setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 126)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNLogFolder)
        Me.Controls.Add(Me.BTNInitFolder)
        Me.Controls.Add(Me.TxtLogFolder)
        Me.Controls.Add(Me.TxtInitFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setting"
        Me.Text = FORM_TITLE
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtInitFolder As System.Windows.Forms.TextBox
    Friend WithEvents TxtLogFolder As System.Windows.Forms.TextBox
    Friend WithEvents BTNInitFolder As System.Windows.Forms.Button
    Friend WithEvents BTNLogFolder As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents BTNSave As System.Windows.Forms.Button
End Class

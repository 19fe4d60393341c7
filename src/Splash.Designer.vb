<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Splash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Splash))
        Me.LBLTitle = New System.Windows.Forms.Label
        Me.LBLVersion = New System.Windows.Forms.Label
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLTitle
        '
        Me.LBLTitle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLTitle.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.LBLTitle.Location = New System.Drawing.Point(3, 0)
        Me.LBLTitle.Name = "LBLTitle"
        Me.LBLTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.LBLTitle.Size = New System.Drawing.Size(388, 33)
        Me.LBLTitle.TabIndex = 0
        Me.LBLTitle.Text = "LBLTitle"
        Me.LBLTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLVersion
        '
        Me.LBLVersion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLVersion.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.LBLVersion.Location = New System.Drawing.Point(3, 33)
        Me.LBLVersion.Name = "LBLVersion"
        Me.LBLVersion.Padding = New System.Windows.Forms.Padding(3)
        Me.LBLVersion.Size = New System.Drawing.Size(388, 78)
        Me.LBLVersion.TabIndex = 0
        Me.LBLVersion.Text = "LBLVersion"
        Me.LBLVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 1
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel.Controls.Add(Me.LBLVersion, 0, 1)
        Me.TableLayoutPanel.Controls.Add(Me.LBLTitle, 0, 0)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 2
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(394, 111)
        Me.TableLayoutPanel.TabIndex = 1
        '
        'Splash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 111)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Splash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBLTitle As System.Windows.Forms.Label
    Friend WithEvents LBLVersion As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ImageListForImage = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewForFolder = New System.Windows.Forms.TreeView()
        Me.ImageListForFolder = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewForImage = New System.Windows.Forms.ListView()
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.Menu_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_File_SelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_File_NonSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_File_ReNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_File_Check = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_File_End = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Setting_Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Help_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_Help_Splash = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MenuBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListForImage
        '
        Me.ImageListForImage.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageListForImage.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListForImage.TransparentColor = System.Drawing.Color.Transparent
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeViewForFolder)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListViewForImage)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 704)
        Me.SplitContainer1.SplitterDistance = 333
        Me.SplitContainer1.TabIndex = 8
        '
        'TreeViewForFolder
        '
        Me.TreeViewForFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewForFolder.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TreeViewForFolder.ImageIndex = 0
        Me.TreeViewForFolder.ImageList = Me.ImageListForFolder
        Me.TreeViewForFolder.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewForFolder.Name = "TreeViewForFolder"
        Me.TreeViewForFolder.SelectedImageIndex = 0
        Me.TreeViewForFolder.Size = New System.Drawing.Size(333, 704)
        Me.TreeViewForFolder.TabIndex = 0
        '
        'ImageListForFolder
        '
        Me.ImageListForFolder.ImageStream = CType(resources.GetObject("ImageListForFolder.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListForFolder.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListForFolder.Images.SetKeyName(0, "FloppyDrive.ico")
        Me.ImageListForFolder.Images.SetKeyName(1, "HardDiskDrive.ico")
        Me.ImageListForFolder.Images.SetKeyName(2, "NetworkDrive.ico")
        Me.ImageListForFolder.Images.SetKeyName(3, "CDDrive.ico")
        Me.ImageListForFolder.Images.SetKeyName(4, "Folder.ico")
        Me.ImageListForFolder.Images.SetKeyName(5, "MyDocument.ico")
        Me.ImageListForFolder.Images.SetKeyName(6, "DiskTop.ico")
        '
        'ListViewForImage
        '
        Me.ListViewForImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewForImage.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListViewForImage.GridLines = True
        Me.ListViewForImage.LargeImageList = Me.ImageListForImage
        Me.ListViewForImage.Location = New System.Drawing.Point(0, 0)
        Me.ListViewForImage.Margin = New System.Windows.Forms.Padding(0)
        Me.ListViewForImage.Name = "ListViewForImage"
        Me.ListViewForImage.Size = New System.Drawing.Size(671, 704)
        Me.ListViewForImage.TabIndex = 0
        Me.ListViewForImage.TileSize = New System.Drawing.Size(184, 40)
        Me.ListViewForImage.UseCompatibleStateImageBehavior = False
        '
        'MenuBar
        '
        Me.MenuBar.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_File, Me.Menu_Setting, Me.Menu_Help})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.Size = New System.Drawing.Size(1008, 26)
        Me.MenuBar.TabIndex = 9
        Me.MenuBar.Text = "MenuStrip1"
        '
        'Menu_File
        '
        Me.Menu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_File_SelectAll, Me.Menu_File_NonSelectAll, Me.ToolStripSeparator2, Me.Menu_File_ReNew, Me.ToolStripSeparator3, Me.Menu_File_Check, Me.ToolStripSeparator1, Me.Menu_File_End})
        Me.Menu_File.Name = "Menu_File"
        Me.Menu_File.ShortcutKeyDisplayString = ""
        Me.Menu_File.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.Menu_File.Size = New System.Drawing.Size(89, 22)
        Me.Menu_File.Text = "ファイル (&F)"
        '
        'Menu_File_SelectAll
        '
        Me.Menu_File_SelectAll.Name = "Menu_File_SelectAll"
        Me.Menu_File_SelectAll.ShortcutKeyDisplayString = ""
        Me.Menu_File_SelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.Menu_File_SelectAll.Size = New System.Drawing.Size(267, 22)
        Me.Menu_File_SelectAll.Text = "すべて選択 (&A)"
        '
        'Menu_File_NonSelectAll
        '
        Me.Menu_File_NonSelectAll.Name = "Menu_File_NonSelectAll"
        Me.Menu_File_NonSelectAll.Size = New System.Drawing.Size(267, 22)
        Me.Menu_File_NonSelectAll.Text = "すべて選択解除 (&S)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(264, 6)
        '
        'Menu_File_ReNew
        '
        Me.Menu_File_ReNew.Name = "Menu_File_ReNew"
        Me.Menu_File_ReNew.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.Menu_File_ReNew.Size = New System.Drawing.Size(267, 22)
        Me.Menu_File_ReNew.Text = "最新の情報に更新 (&R)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(264, 6)
        '
        'Menu_File_Check
        '
        Me.Menu_File_Check.Name = "Menu_File_Check"
        Me.Menu_File_Check.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.Menu_File_Check.Size = New System.Drawing.Size(267, 22)
        Me.Menu_File_Check.Text = "信憑性チェックの実行 (&G)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(264, 6)
        '
        'Menu_File_End
        '
        Me.Menu_File_End.Name = "Menu_File_End"
        Me.Menu_File_End.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.Menu_File_End.ShowShortcutKeys = False
        Me.Menu_File_End.Size = New System.Drawing.Size(267, 22)
        Me.Menu_File_End.Text = "終了 (&E)"
        '
        'Menu_Setting
        '
        Me.Menu_Setting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Setting_Setting})
        Me.Menu_Setting.Name = "Menu_Setting"
        Me.Menu_Setting.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.Menu_Setting.Size = New System.Drawing.Size(67, 22)
        Me.Menu_Setting.Text = "設定 (&O)"
        '
        'Menu_Setting_Setting
        '
        Me.Menu_Setting_Setting.Name = "Menu_Setting_Setting"
        Me.Menu_Setting_Setting.Size = New System.Drawing.Size(158, 22)
        Me.Menu_Setting_Setting.Text = "各種設定 (&C)..."
        '
        'Menu_Help
        '
        Me.Menu_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Help_Help, Me.ToolStripSeparator4, Me.Menu_Help_Splash})
        Me.Menu_Help.Name = "Menu_Help"
        Me.Menu_Help.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.Menu_Help.Size = New System.Drawing.Size(79, 22)
        Me.Menu_Help.Text = "ヘルプ (&H)"
        '
        'Menu_Help_Help
        '
        Me.Menu_Help_Help.Name = "Menu_Help_Help"
        Me.Menu_Help_Help.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.Menu_Help_Help.Size = New System.Drawing.Size(194, 22)
        Me.Menu_Help_Help.Text = "ヘルプ (&H)..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(191, 6)
        '
        'Menu_Help_Splash
        '
        Me.Menu_Help_Splash.Name = "Menu_Help_Splash"
        Me.Menu_Help_Splash.Size = New System.Drawing.Size(194, 22)
        Me.Menu_Help_Splash.Text = "バージョン情報 (&V)..."
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuBar
        Me.Name = "MainForm"
        Me.Text = FORM_TITLE
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MenuBar.ResumeLayout(False)
        Me.MenuBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageListForImage As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeViewForFolder As System.Windows.Forms.TreeView
    Friend WithEvents ListViewForImage As System.Windows.Forms.ListView
    Friend WithEvents ImageListForFolder As System.Windows.Forms.ImageList
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents Menu_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_File_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_File_NonSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Setting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_File_ReNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menu_File_Check As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Help_Splash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menu_File_End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Setting_Setting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

End Class

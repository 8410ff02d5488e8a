<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sitemapxml生成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.オンラインヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Counter = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Compression = New System.Windows.Forms.CheckBox()
        Me.SitemapIndex = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Exception = New System.Windows.Forms.TextBox()
        Me.pdf = New System.Windows.Forms.CheckBox()
        Me.htm = New System.Windows.Forms.CheckBox()
        Me.html = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.WEBAddress = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderNavi = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FolderPass = New System.Windows.Forms.TextBox()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sitemapxml生成ToolStripMenuItem})
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(69, 22)
        Me.設定ToolStripMenuItem.Text = "XML作成"
        '
        'Sitemapxml生成ToolStripMenuItem
        '
        Me.Sitemapxml生成ToolStripMenuItem.Name = "Sitemapxml生成ToolStripMenuItem"
        Me.Sitemapxml生成ToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.Sitemapxml生成ToolStripMenuItem.Text = "sitemap.xml生成"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.オンラインヘルプToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(56, 22)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'オンラインヘルプToolStripMenuItem
        '
        Me.オンラインヘルプToolStripMenuItem.Name = "オンラインヘルプToolStripMenuItem"
        Me.オンラインヘルプToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.オンラインヘルプToolStripMenuItem.Text = "ヘルプページ"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定ToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(505, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(505, 234)
        Me.Panel1.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Counter)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Compression)
        Me.GroupBox2.Controls.Add(Me.SitemapIndex)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 175)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(479, 50)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "オプション"
        '
        'Counter
        '
        Me.Counter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Counter.Location = New System.Drawing.Point(379, 15)
        Me.Counter.Name = "Counter"
        Me.Counter.Size = New System.Drawing.Size(49, 19)
        Me.Counter.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(283, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "カウント表示単位"
        '
        'Compression
        '
        Me.Compression.AutoSize = True
        Me.Compression.Location = New System.Drawing.Point(159, 18)
        Me.Compression.Name = "Compression"
        Me.Compression.Size = New System.Drawing.Size(91, 16)
        Me.Compression.TabIndex = 1
        Me.Compression.Text = "ファイルを圧縮"
        Me.Compression.UseVisualStyleBackColor = True
        '
        'SitemapIndex
        '
        Me.SitemapIndex.AutoSize = True
        Me.SitemapIndex.Location = New System.Drawing.Point(26, 20)
        Me.SitemapIndex.Name = "SitemapIndex"
        Me.SitemapIndex.Size = New System.Drawing.Size(109, 16)
        Me.SitemapIndex.TabIndex = 0
        Me.SitemapIndex.Text = "インデックスを作成"
        Me.SitemapIndex.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Exception)
        Me.GroupBox1.Controls.Add(Me.pdf)
        Me.GroupBox1.Controls.Add(Me.htm)
        Me.GroupBox1.Controls.Add(Me.html)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.WEBAddress)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.FolderNavi)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.FolderPass)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(479, 164)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "対象設定"
        '
        'Exception
        '
        Me.Exception.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Exception.Location = New System.Drawing.Point(111, 127)
        Me.Exception.Name = "Exception"
        Me.Exception.Size = New System.Drawing.Size(317, 19)
        Me.Exception.TabIndex = 10
        '
        'pdf
        '
        Me.pdf.AutoSize = True
        Me.pdf.Location = New System.Drawing.Point(181, 96)
        Me.pdf.Name = "pdf"
        Me.pdf.Size = New System.Drawing.Size(48, 16)
        Me.pdf.TabIndex = 9
        Me.pdf.Text = "*.pdf"
        Me.pdf.UseVisualStyleBackColor = True
        '
        'htm
        '
        Me.htm.AutoSize = True
        Me.htm.Enabled = False
        Me.htm.Location = New System.Drawing.Point(244, 96)
        Me.htm.Name = "htm"
        Me.htm.Size = New System.Drawing.Size(51, 16)
        Me.htm.TabIndex = 8
        Me.htm.Text = "*.htm"
        Me.htm.UseVisualStyleBackColor = True
        Me.htm.Visible = False
        '
        'html
        '
        Me.html.AutoSize = True
        Me.html.Checked = True
        Me.html.CheckState = System.Windows.Forms.CheckState.Checked
        Me.html.Enabled = False
        Me.html.Location = New System.Drawing.Point(111, 96)
        Me.html.Name = "html"
        Me.html.Size = New System.Drawing.Size(54, 16)
        Me.html.TabIndex = 7
        Me.html.Text = "*.html"
        Me.html.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "除外ファイル"
        '
        'WEBAddress
        '
        Me.WEBAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WEBAddress.Location = New System.Drawing.Point(111, 59)
        Me.WEBAddress.Name = "WEBAddress"
        Me.WEBAddress.Size = New System.Drawing.Size(317, 19)
        Me.WEBAddress.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "対象ファイル"
        '
        'FolderNavi
        '
        Me.FolderNavi.Location = New System.Drawing.Point(434, 25)
        Me.FolderNavi.Name = "FolderNavi"
        Me.FolderNavi.Size = New System.Drawing.Size(23, 23)
        Me.FolderNavi.TabIndex = 6
        Me.FolderNavi.Text = "... "
        Me.FolderNavi.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "フォルダパス"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "WEBアドレス"
        '
        'FolderPass
        '
        Me.FolderPass.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FolderPass.Location = New System.Drawing.Point(111, 27)
        Me.FolderPass.Name = "FolderPass"
        Me.FolderPass.Size = New System.Drawing.Size(317, 19)
        Me.FolderPass.TabIndex = 4
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 262)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(505, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 4
        Me.StatusBar.Text = "StatusStrip1"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 284)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "SitemapMaker -Local-"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents FolderPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Sitemapxml生成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オンラインヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WEBAddress As System.Windows.Forms.TextBox
    Friend WithEvents FolderNavi As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Exception As System.Windows.Forms.TextBox
    Friend WithEvents pdf As System.Windows.Forms.CheckBox
    Friend WithEvents htm As System.Windows.Forms.CheckBox
    Friend WithEvents html As System.Windows.Forms.CheckBox
    Friend WithEvents Compression As System.Windows.Forms.CheckBox
    Friend WithEvents SitemapIndex As System.Windows.Forms.CheckBox
    Friend WithEvents Counter As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtRootPath = New System.Windows.Forms.TextBox()
        Me.btnSearchFolder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnBuildSitemaps = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtRootPath
        '
        Me.txtRootPath.Location = New System.Drawing.Point(46, 47)
        Me.txtRootPath.Name = "txtRootPath"
        Me.txtRootPath.Size = New System.Drawing.Size(351, 20)
        Me.txtRootPath.TabIndex = 0
        '
        'btnSearchFolder
        '
        Me.btnSearchFolder.Location = New System.Drawing.Point(417, 47)
        Me.btnSearchFolder.Name = "btnSearchFolder"
        Me.btnSearchFolder.Size = New System.Drawing.Size(48, 20)
        Me.btnSearchFolder.TabIndex = 1
        Me.btnSearchFolder.Text = "..."
        Me.btnSearchFolder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(43, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Root directory:"
        '
        'btnBuildSitemaps
        '
        Me.btnBuildSitemaps.Location = New System.Drawing.Point(335, 173)
        Me.btnBuildSitemaps.Name = "btnBuildSitemaps"
        Me.btnBuildSitemaps.Size = New System.Drawing.Size(130, 45)
        Me.btnBuildSitemaps.TabIndex = 3
        Me.btnBuildSitemaps.Text = "Build sitemaps"
        Me.btnBuildSitemaps.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 256)
        Me.Controls.Add(Me.btnBuildSitemaps)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSearchFolder)
        Me.Controls.Add(Me.txtRootPath)
        Me.Name = "Form1"
        Me.Text = "Sitemap Maker"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtRootPath As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchFolder As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBuildSitemaps As System.Windows.Forms.Button

End Class

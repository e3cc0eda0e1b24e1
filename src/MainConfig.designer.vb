<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainConfig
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainConfig))
        Me.gBox_IP_FQDN = New System.Windows.Forms.GroupBox()
        Me.txt_IP_FQDN = New System.Windows.Forms.TextBox()
        Me.txt_localPath = New System.Windows.Forms.TextBox()
        Me.gBox_LocalPath = New System.Windows.Forms.GroupBox()
        Me.btn_localPath = New System.Windows.Forms.Button()
        Me.gBox_remotePath = New System.Windows.Forms.GroupBox()
        Me.btn_remotePath = New System.Windows.Forms.Button()
        Me.txt_remotePath = New System.Windows.Forms.TextBox()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog_local = New System.Windows.Forms.FolderBrowserDialog()
        Me.FolderBrowserDialog_remote = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gBox_IP_FQDN.SuspendLayout()
        Me.gBox_LocalPath.SuspendLayout()
        Me.gBox_remotePath.SuspendLayout()
        Me.SuspendLayout()
        '
        'gBox_IP_FQDN
        '
        Me.gBox_IP_FQDN.Controls.Add(Me.txt_IP_FQDN)
        Me.gBox_IP_FQDN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gBox_IP_FQDN.Location = New System.Drawing.Point(14, 21)
        Me.gBox_IP_FQDN.Name = "gBox_IP_FQDN"
        Me.gBox_IP_FQDN.Size = New System.Drawing.Size(404, 55)
        Me.gBox_IP_FQDN.TabIndex = 0
        Me.gBox_IP_FQDN.TabStop = False
        Me.gBox_IP_FQDN.Text = "IP/FQDN for Online Check:"
        '
        'txt_IP_FQDN
        '
        Me.txt_IP_FQDN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IP_FQDN.Location = New System.Drawing.Point(12, 19)
        Me.txt_IP_FQDN.Name = "txt_IP_FQDN"
        Me.txt_IP_FQDN.Size = New System.Drawing.Size(322, 20)
        Me.txt_IP_FQDN.TabIndex = 1
        Me.txt_IP_FQDN.Text = "127.0.0.1"
        Me.ToolTip1.SetToolTip(Me.txt_IP_FQDN, "Enter a IP or an FQDN that points to the Remote Path Server!")
        '
        'txt_localPath
        '
        Me.txt_localPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_localPath.Location = New System.Drawing.Point(12, 27)
        Me.txt_localPath.Name = "txt_localPath"
        Me.txt_localPath.Size = New System.Drawing.Size(322, 20)
        Me.txt_localPath.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txt_localPath, "Enter a Path like C:\MyFolder")
        '
        'gBox_LocalPath
        '
        Me.gBox_LocalPath.Controls.Add(Me.btn_localPath)
        Me.gBox_LocalPath.Controls.Add(Me.txt_localPath)
        Me.gBox_LocalPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gBox_LocalPath.Location = New System.Drawing.Point(14, 82)
        Me.gBox_LocalPath.Name = "gBox_LocalPath"
        Me.gBox_LocalPath.Size = New System.Drawing.Size(404, 66)
        Me.gBox_LocalPath.TabIndex = 4
        Me.gBox_LocalPath.TabStop = False
        Me.gBox_LocalPath.Text = "Local Path:"
        '
        'btn_localPath
        '
        Me.btn_localPath.BackgroundImage = My.Resources.Resources.AddFolder
        Me.btn_localPath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn_localPath.Location = New System.Drawing.Point(342, 14)
        Me.btn_localPath.Name = "btn_localPath"
        Me.btn_localPath.Size = New System.Drawing.Size(50, 45)
        Me.btn_localPath.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btn_localPath, "Browse to Local Path")
        Me.btn_localPath.UseVisualStyleBackColor = True
        '
        'gBox_remotePath
        '
        Me.gBox_remotePath.Controls.Add(Me.btn_remotePath)
        Me.gBox_remotePath.Controls.Add(Me.txt_remotePath)
        Me.gBox_remotePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gBox_remotePath.Location = New System.Drawing.Point(14, 154)
        Me.gBox_remotePath.Name = "gBox_remotePath"
        Me.gBox_remotePath.Size = New System.Drawing.Size(404, 64)
        Me.gBox_remotePath.TabIndex = 5
        Me.gBox_remotePath.TabStop = False
        Me.gBox_remotePath.Text = "Remote Path:"
        '
        'btn_remotePath
        '
        Me.btn_remotePath.BackgroundImage = My.Resources.Resources.AddFolder
        Me.btn_remotePath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn_remotePath.Location = New System.Drawing.Point(342, 13)
        Me.btn_remotePath.Name = "btn_remotePath"
        Me.btn_remotePath.Size = New System.Drawing.Size(50, 45)
        Me.btn_remotePath.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btn_remotePath, "Browse to Remote Path")
        Me.btn_remotePath.UseVisualStyleBackColor = True
        '
        'txt_remotePath
        '
        Me.txt_remotePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_remotePath.Location = New System.Drawing.Point(12, 26)
        Me.txt_remotePath.Name = "txt_remotePath"
        Me.txt_remotePath.Size = New System.Drawing.Size(322, 20)
        Me.txt_remotePath.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txt_remotePath, "Enter a Path like \\Server\Share\Folder or C:\MyFolder")
        '
        'btn_save
        '
        Me.btn_save.BackgroundImage = My.Resources.Resources.save
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn_save.Location = New System.Drawing.Point(12, 224)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(406, 40)
        Me.btn_save.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btn_save, "Save Settings!")
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog_local
        '
        Me.FolderBrowserDialog_local.RootFolder = System.Environment.SpecialFolder.CommonDocuments
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        '
        'MainConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 270)
        Me.Controls.Add(Me.btn_save)
        Me.Controls.Add(Me.gBox_remotePath)
        Me.Controls.Add(Me.gBox_LocalPath)
        Me.Controls.Add(Me.gBox_IP_FQDN)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainConfig"
        Me.Text = "config"
        Me.gBox_IP_FQDN.ResumeLayout(False)
        Me.gBox_IP_FQDN.PerformLayout()
        Me.gBox_LocalPath.ResumeLayout(False)
        Me.gBox_LocalPath.PerformLayout()
        Me.gBox_remotePath.ResumeLayout(False)
        Me.gBox_remotePath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gBox_IP_FQDN As System.Windows.Forms.GroupBox
    Friend WithEvents txt_IP_FQDN As System.Windows.Forms.TextBox
    Friend WithEvents txt_localPath As System.Windows.Forms.TextBox
    Friend WithEvents gBox_LocalPath As System.Windows.Forms.GroupBox
    Friend WithEvents btn_localPath As System.Windows.Forms.Button
    Friend WithEvents gBox_remotePath As System.Windows.Forms.GroupBox
    Friend WithEvents btn_remotePath As System.Windows.Forms.Button
    Friend WithEvents txt_remotePath As System.Windows.Forms.TextBox
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog_local As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialog_remote As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class

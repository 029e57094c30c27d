<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigureAutoUpdater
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigureAutoUpdater))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lbServerURIs = New System.Windows.Forms.ListBox()
        Me.ctxRightClickMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSetDefaultEntry = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabpgAppServers = New System.Windows.Forms.TabPage()
        Me.tabpgAutoUpdaterConfiguration = New System.Windows.Forms.TabPage()
        Me.grpConfiguration = New System.Windows.Forms.GroupBox()
        Me.lblProductBrandingEnabled = New System.Windows.Forms.Label()
        Me.chkProductBrandingEnabled = New System.Windows.Forms.CheckBox()
        Me.grpProductBranding = New System.Windows.Forms.GroupBox()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.lblImageDisplayTime = New System.Windows.Forms.Label()
        Me.numImageDisplayTime = New System.Windows.Forms.NumericUpDown()
        Me.lblProductBrandingURL = New System.Windows.Forms.Label()
        Me.txtProductBrandingURL = New System.Windows.Forms.TextBox()
        Me.grpDownloadPath = New System.Windows.Forms.GroupBox()
        Me.btnBrowseDownloadRoot = New System.Windows.Forms.Button()
        Me.lblDownloadRoot = New System.Windows.Forms.Label()
        Me.txtDownloadRootPath = New System.Windows.Forms.TextBox()
        Me.btnSaveDiagnostics = New System.Windows.Forms.Button()
        Me.grpEmailOptions = New System.Windows.Forms.GroupBox()
        Me.lblMailServer = New System.Windows.Forms.Label()
        Me.txtSMTPServer = New System.Windows.Forms.TextBox()
        Me.txtMailFrom = New System.Windows.Forms.TextBox()
        Me.lblMailFrom = New System.Windows.Forms.Label()
        Me.txtMailTo = New System.Windows.Forms.TextBox()
        Me.lblMailTo = New System.Windows.Forms.Label()
        Me.txtMailCC = New System.Windows.Forms.TextBox()
        Me.lblMailCC = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ctxRightClickMenu.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabpgAppServers.SuspendLayout()
        Me.tabpgAutoUpdaterConfiguration.SuspendLayout()
        Me.grpConfiguration.SuspendLayout()
        Me.grpProductBranding.SuspendLayout()
        CType(Me.numImageDisplayTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDownloadPath.SuspendLayout()
        Me.grpEmailOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSave.Location = New System.Drawing.Point(365, 379)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(56, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnEdit.Location = New System.Drawing.Point(241, 378)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 23)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnDelete.Location = New System.Drawing.Point(303, 379)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAdd.Location = New System.Drawing.Point(179, 378)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&New"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lbServerURIs
        '
        Me.lbServerURIs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbServerURIs.ContextMenuStrip = Me.ctxRightClickMenu
        Me.lbServerURIs.FormattingEnabled = True
        Me.lbServerURIs.Location = New System.Drawing.Point(6, 6)
        Me.lbServerURIs.Name = "lbServerURIs"
        Me.lbServerURIs.Size = New System.Drawing.Size(591, 368)
        Me.lbServerURIs.TabIndex = 0
        '
        'ctxRightClickMenu
        '
        Me.ctxRightClickMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetDefaultEntry})
        Me.ctxRightClickMenu.Name = "ContextMenuStrip1"
        Me.ctxRightClickMenu.Size = New System.Drawing.Size(181, 26)
        '
        'mnuSetDefaultEntry
        '
        Me.mnuSetDefaultEntry.Name = "mnuSetDefaultEntry"
        Me.mnuSetDefaultEntry.Size = New System.Drawing.Size(180, 22)
        Me.mnuSetDefaultEntry.Text = "Set as Default Server"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabpgAppServers)
        Me.tabMain.Controls.Add(Me.tabpgAutoUpdaterConfiguration)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(608, 433)
        Me.tabMain.TabIndex = 0
        '
        'tabpgAppServers
        '
        Me.tabpgAppServers.Controls.Add(Me.btnSave)
        Me.tabpgAppServers.Controls.Add(Me.lbServerURIs)
        Me.tabpgAppServers.Controls.Add(Me.btnEdit)
        Me.tabpgAppServers.Controls.Add(Me.btnAdd)
        Me.tabpgAppServers.Controls.Add(Me.btnDelete)
        Me.tabpgAppServers.Location = New System.Drawing.Point(4, 22)
        Me.tabpgAppServers.Name = "tabpgAppServers"
        Me.tabpgAppServers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgAppServers.Size = New System.Drawing.Size(600, 407)
        Me.tabpgAppServers.TabIndex = 0
        Me.tabpgAppServers.Text = "Application Servers"
        Me.tabpgAppServers.UseVisualStyleBackColor = True
        '
        'tabpgAutoUpdaterConfiguration
        '
        Me.tabpgAutoUpdaterConfiguration.Controls.Add(Me.grpConfiguration)
        Me.tabpgAutoUpdaterConfiguration.Location = New System.Drawing.Point(4, 22)
        Me.tabpgAutoUpdaterConfiguration.Name = "tabpgAutoUpdaterConfiguration"
        Me.tabpgAutoUpdaterConfiguration.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgAutoUpdaterConfiguration.Size = New System.Drawing.Size(600, 407)
        Me.tabpgAutoUpdaterConfiguration.TabIndex = 1
        Me.tabpgAutoUpdaterConfiguration.Text = "Automatic Updates Configuration"
        Me.tabpgAutoUpdaterConfiguration.UseVisualStyleBackColor = True
        '
        'grpConfiguration
        '
        Me.grpConfiguration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpConfiguration.Controls.Add(Me.lblProductBrandingEnabled)
        Me.grpConfiguration.Controls.Add(Me.chkProductBrandingEnabled)
        Me.grpConfiguration.Controls.Add(Me.grpProductBranding)
        Me.grpConfiguration.Controls.Add(Me.grpDownloadPath)
        Me.grpConfiguration.Controls.Add(Me.btnSaveDiagnostics)
        Me.grpConfiguration.Controls.Add(Me.grpEmailOptions)
        Me.grpConfiguration.Location = New System.Drawing.Point(8, 3)
        Me.grpConfiguration.Name = "grpConfiguration"
        Me.grpConfiguration.Size = New System.Drawing.Size(586, 396)
        Me.grpConfiguration.TabIndex = 0
        Me.grpConfiguration.TabStop = False
        '
        'lblProductBrandingEnabled
        '
        Me.lblProductBrandingEnabled.AutoSize = True
        Me.lblProductBrandingEnabled.Location = New System.Drawing.Point(16, 261)
        Me.lblProductBrandingEnabled.Name = "lblProductBrandingEnabled"
        Me.lblProductBrandingEnabled.Size = New System.Drawing.Size(49, 13)
        Me.lblProductBrandingEnabled.TabIndex = 18
        Me.lblProductBrandingEnabled.Text = "Enabled:"
        '
        'chkProductBrandingEnabled
        '
        Me.chkProductBrandingEnabled.AutoSize = True
        Me.chkProductBrandingEnabled.Location = New System.Drawing.Point(71, 261)
        Me.chkProductBrandingEnabled.Name = "chkProductBrandingEnabled"
        Me.chkProductBrandingEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkProductBrandingEnabled.TabIndex = 19
        Me.chkProductBrandingEnabled.UseVisualStyleBackColor = True
        '
        'grpProductBranding
        '
        Me.grpProductBranding.Controls.Add(Me.lblSeconds)
        Me.grpProductBranding.Controls.Add(Me.lblImageDisplayTime)
        Me.grpProductBranding.Controls.Add(Me.numImageDisplayTime)
        Me.grpProductBranding.Controls.Add(Me.lblProductBrandingURL)
        Me.grpProductBranding.Controls.Add(Me.txtProductBrandingURL)
        Me.grpProductBranding.Location = New System.Drawing.Point(19, 277)
        Me.grpProductBranding.Name = "grpProductBranding"
        Me.grpProductBranding.Size = New System.Drawing.Size(553, 82)
        Me.grpProductBranding.TabIndex = 16
        Me.grpProductBranding.TabStop = False
        Me.grpProductBranding.Text = "Product Branding"
        '
        'lblSeconds
        '
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Location = New System.Drawing.Point(176, 48)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(49, 13)
        Me.lblSeconds.TabIndex = 4
        Me.lblSeconds.Text = "Seconds"
        '
        'lblImageDisplayTime
        '
        Me.lblImageDisplayTime.AutoSize = True
        Me.lblImageDisplayTime.Location = New System.Drawing.Point(12, 48)
        Me.lblImageDisplayTime.Name = "lblImageDisplayTime"
        Me.lblImageDisplayTime.Size = New System.Drawing.Size(102, 13)
        Me.lblImageDisplayTime.TabIndex = 2
        Me.lblImageDisplayTime.Text = "Image Display Time:"
        '
        'numImageDisplayTime
        '
        Me.numImageDisplayTime.Location = New System.Drawing.Point(120, 45)
        Me.numImageDisplayTime.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numImageDisplayTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numImageDisplayTime.Name = "numImageDisplayTime"
        Me.numImageDisplayTime.Size = New System.Drawing.Size(50, 20)
        Me.numImageDisplayTime.TabIndex = 3
        Me.numImageDisplayTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numImageDisplayTime.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblProductBrandingURL
        '
        Me.lblProductBrandingURL.AutoSize = True
        Me.lblProductBrandingURL.Location = New System.Drawing.Point(82, 22)
        Me.lblProductBrandingURL.Name = "lblProductBrandingURL"
        Me.lblProductBrandingURL.Size = New System.Drawing.Size(32, 13)
        Me.lblProductBrandingURL.TabIndex = 0
        Me.lblProductBrandingURL.Text = "URL:"
        '
        'txtProductBrandingURL
        '
        Me.txtProductBrandingURL.Location = New System.Drawing.Point(120, 19)
        Me.txtProductBrandingURL.Name = "txtProductBrandingURL"
        Me.txtProductBrandingURL.Size = New System.Drawing.Size(398, 20)
        Me.txtProductBrandingURL.TabIndex = 1
        '
        'grpDownloadPath
        '
        Me.grpDownloadPath.Controls.Add(Me.btnBrowseDownloadRoot)
        Me.grpDownloadPath.Controls.Add(Me.lblDownloadRoot)
        Me.grpDownloadPath.Controls.Add(Me.txtDownloadRootPath)
        Me.grpDownloadPath.Location = New System.Drawing.Point(19, 178)
        Me.grpDownloadPath.Name = "grpDownloadPath"
        Me.grpDownloadPath.Size = New System.Drawing.Size(553, 56)
        Me.grpDownloadPath.TabIndex = 13
        Me.grpDownloadPath.TabStop = False
        Me.grpDownloadPath.Text = "Download Root"
        '
        'btnBrowseDownloadRoot
        '
        Me.btnBrowseDownloadRoot.Location = New System.Drawing.Point(521, 19)
        Me.btnBrowseDownloadRoot.Name = "btnBrowseDownloadRoot"
        Me.btnBrowseDownloadRoot.Size = New System.Drawing.Size(26, 21)
        Me.btnBrowseDownloadRoot.TabIndex = 2
        Me.btnBrowseDownloadRoot.Text = "..."
        Me.btnBrowseDownloadRoot.UseVisualStyleBackColor = True
        '
        'lblDownloadRoot
        '
        Me.lblDownloadRoot.AutoSize = True
        Me.lblDownloadRoot.Location = New System.Drawing.Point(82, 22)
        Me.lblDownloadRoot.Name = "lblDownloadRoot"
        Me.lblDownloadRoot.Size = New System.Drawing.Size(32, 13)
        Me.lblDownloadRoot.TabIndex = 0
        Me.lblDownloadRoot.Text = "Path:"
        '
        'txtDownloadRootPath
        '
        Me.txtDownloadRootPath.Location = New System.Drawing.Point(120, 20)
        Me.txtDownloadRootPath.Name = "txtDownloadRootPath"
        Me.txtDownloadRootPath.Size = New System.Drawing.Size(396, 20)
        Me.txtDownloadRootPath.TabIndex = 1
        '
        'btnSaveDiagnostics
        '
        Me.btnSaveDiagnostics.Location = New System.Drawing.Point(516, 365)
        Me.btnSaveDiagnostics.Name = "btnSaveDiagnostics"
        Me.btnSaveDiagnostics.Size = New System.Drawing.Size(56, 23)
        Me.btnSaveDiagnostics.TabIndex = 17
        Me.btnSaveDiagnostics.Text = "&Save"
        Me.btnSaveDiagnostics.UseVisualStyleBackColor = True
        '
        'grpEmailOptions
        '
        Me.grpEmailOptions.Controls.Add(Me.lblMailServer)
        Me.grpEmailOptions.Controls.Add(Me.txtSMTPServer)
        Me.grpEmailOptions.Controls.Add(Me.txtMailFrom)
        Me.grpEmailOptions.Controls.Add(Me.lblMailFrom)
        Me.grpEmailOptions.Controls.Add(Me.txtMailTo)
        Me.grpEmailOptions.Controls.Add(Me.lblMailTo)
        Me.grpEmailOptions.Controls.Add(Me.txtMailCC)
        Me.grpEmailOptions.Controls.Add(Me.lblMailCC)
        Me.grpEmailOptions.Location = New System.Drawing.Point(19, 19)
        Me.grpEmailOptions.Name = "grpEmailOptions"
        Me.grpEmailOptions.Size = New System.Drawing.Size(553, 141)
        Me.grpEmailOptions.TabIndex = 8
        Me.grpEmailOptions.TabStop = False
        Me.grpEmailOptions.Text = "Email Settings"
        '
        'lblMailServer
        '
        Me.lblMailServer.AutoSize = True
        Me.lblMailServer.Location = New System.Drawing.Point(43, 28)
        Me.lblMailServer.Name = "lblMailServer"
        Me.lblMailServer.Size = New System.Drawing.Size(74, 13)
        Me.lblMailServer.TabIndex = 0
        Me.lblMailServer.Text = "SMTP Server:"
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Location = New System.Drawing.Point(123, 28)
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(393, 20)
        Me.txtSMTPServer.TabIndex = 1
        '
        'txtMailFrom
        '
        Me.txtMailFrom.Location = New System.Drawing.Point(123, 54)
        Me.txtMailFrom.Name = "txtMailFrom"
        Me.txtMailFrom.Size = New System.Drawing.Size(393, 20)
        Me.txtMailFrom.TabIndex = 3
        '
        'lblMailFrom
        '
        Me.lblMailFrom.AutoSize = True
        Me.lblMailFrom.Location = New System.Drawing.Point(62, 54)
        Me.lblMailFrom.Name = "lblMailFrom"
        Me.lblMailFrom.Size = New System.Drawing.Size(55, 13)
        Me.lblMailFrom.TabIndex = 2
        Me.lblMailFrom.Text = "Mail From:"
        '
        'txtMailTo
        '
        Me.txtMailTo.Location = New System.Drawing.Point(123, 80)
        Me.txtMailTo.Name = "txtMailTo"
        Me.txtMailTo.Size = New System.Drawing.Size(393, 20)
        Me.txtMailTo.TabIndex = 5
        '
        'lblMailTo
        '
        Me.lblMailTo.AutoSize = True
        Me.lblMailTo.Location = New System.Drawing.Point(70, 80)
        Me.lblMailTo.Name = "lblMailTo"
        Me.lblMailTo.Size = New System.Drawing.Size(47, 13)
        Me.lblMailTo.TabIndex = 4
        Me.lblMailTo.Text = "Mail TO:"
        '
        'txtMailCC
        '
        Me.txtMailCC.Location = New System.Drawing.Point(123, 106)
        Me.txtMailCC.Name = "txtMailCC"
        Me.txtMailCC.Size = New System.Drawing.Size(393, 20)
        Me.txtMailCC.TabIndex = 7
        '
        'lblMailCC
        '
        Me.lblMailCC.AutoSize = True
        Me.lblMailCC.Location = New System.Drawing.Point(71, 106)
        Me.lblMailCC.Name = "lblMailCC"
        Me.lblMailCC.Size = New System.Drawing.Size(46, 13)
        Me.lblMailCC.TabIndex = 6
        Me.lblMailCC.Text = "Mail CC:"
        '
        'ConfigureAutoUpdater
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 433)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "ConfigureAutoUpdater"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure Milerel Automatic Updates"
        Me.ctxRightClickMenu.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabpgAppServers.ResumeLayout(False)
        Me.tabpgAutoUpdaterConfiguration.ResumeLayout(False)
        Me.grpConfiguration.ResumeLayout(False)
        Me.grpConfiguration.PerformLayout()
        Me.grpProductBranding.ResumeLayout(False)
        Me.grpProductBranding.PerformLayout()
        CType(Me.numImageDisplayTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDownloadPath.ResumeLayout(False)
        Me.grpDownloadPath.PerformLayout()
        Me.grpEmailOptions.ResumeLayout(False)
        Me.grpEmailOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lbServerURIs As System.Windows.Forms.ListBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents ctxRightClickMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSetDefaultEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabpgAppServers As System.Windows.Forms.TabPage
    Friend WithEvents tabpgAutoUpdaterConfiguration As System.Windows.Forms.TabPage
    Friend WithEvents grpConfiguration As System.Windows.Forms.GroupBox
    Friend WithEvents grpEmailOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblMailServer As System.Windows.Forms.Label
    Friend WithEvents txtSMTPServer As System.Windows.Forms.TextBox
    Friend WithEvents txtMailFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblMailFrom As System.Windows.Forms.Label
    Friend WithEvents txtMailTo As System.Windows.Forms.TextBox
    Friend WithEvents lblMailTo As System.Windows.Forms.Label
    Friend WithEvents txtMailCC As System.Windows.Forms.TextBox
    Friend WithEvents lblMailCC As System.Windows.Forms.Label
    Friend WithEvents btnSaveDiagnostics As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpDownloadPath As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseDownloadRoot As System.Windows.Forms.Button
    Friend WithEvents lblDownloadRoot As System.Windows.Forms.Label
    Friend WithEvents txtDownloadRootPath As System.Windows.Forms.TextBox
    Friend WithEvents grpProductBranding As System.Windows.Forms.GroupBox
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents lblImageDisplayTime As System.Windows.Forms.Label
    Friend WithEvents numImageDisplayTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblProductBrandingURL As System.Windows.Forms.Label
    Friend WithEvents txtProductBrandingURL As System.Windows.Forms.TextBox
    Friend WithEvents lblProductBrandingEnabled As System.Windows.Forms.Label
    Friend WithEvents chkProductBrandingEnabled As System.Windows.Forms.CheckBox
End Class

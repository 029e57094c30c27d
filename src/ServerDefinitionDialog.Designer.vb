<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServerDefinitionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServerDefinitionDialog))
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.numPortNumber = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblPortNumber = New System.Windows.Forms.Label()
        Me.lblProtocol = New System.Windows.Forms.Label()
        Me.rbTCP = New System.Windows.Forms.RadioButton()
        Me.rbHTTP = New System.Windows.Forms.RadioButton()
        Me.chkDefaultServer = New System.Windows.Forms.CheckBox()
        Me.txtAssociationName = New System.Windows.Forms.TextBox()
        Me.grpServerInfo = New System.Windows.Forms.GroupBox()
        Me.lblFriendlyName = New System.Windows.Forms.Label()
        Me.txtFriendlyName = New System.Windows.Forms.TextBox()
        Me.btnPingServer = New System.Windows.Forms.Button()
        Me.grpSeatInformation = New System.Windows.Forms.GroupBox()
        Me.lblApplicationType = New System.Windows.Forms.Label()
        Me.lblAssociationName = New System.Windows.Forms.Label()
        Me.txtApplicationType = New System.Windows.Forms.TextBox()
        CType(Me.numPortNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServerInfo.SuspendLayout()
        Me.grpSeatInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(107, 37)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(251, 20)
        Me.txtServerName.TabIndex = 4
        '
        'numPortNumber
        '
        Me.numPortNumber.Location = New System.Drawing.Point(107, 87)
        Me.numPortNumber.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPortNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPortNumber.Name = "numPortNumber"
        Me.numPortNumber.Size = New System.Drawing.Size(78, 20)
        Me.numPortNumber.TabIndex = 8
        Me.numPortNumber.Value = New Decimal(New Integer() {39081, 0, 0, 0})
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(107, 215)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(188, 215)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(29, 37)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(72, 13)
        Me.lblServerName.TabIndex = 3
        Me.lblServerName.Text = "Server Name:"
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Location = New System.Drawing.Point(62, 89)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(39, 13)
        Me.lblPortNumber.TabIndex = 7
        Me.lblPortNumber.Text = "Port #:"
        '
        'lblProtocol
        '
        Me.lblProtocol.AutoSize = True
        Me.lblProtocol.Location = New System.Drawing.Point(52, 16)
        Me.lblProtocol.Name = "lblProtocol"
        Me.lblProtocol.Size = New System.Drawing.Size(49, 13)
        Me.lblProtocol.TabIndex = 0
        Me.lblProtocol.Text = "Protocol:"
        '
        'rbTCP
        '
        Me.rbTCP.AutoSize = True
        Me.rbTCP.Checked = True
        Me.rbTCP.Location = New System.Drawing.Point(107, 14)
        Me.rbTCP.Name = "rbTCP"
        Me.rbTCP.Size = New System.Drawing.Size(46, 17)
        Me.rbTCP.TabIndex = 1
        Me.rbTCP.Text = "&TCP"
        Me.rbTCP.UseVisualStyleBackColor = True
        '
        'rbHTTP
        '
        Me.rbHTTP.AutoSize = True
        Me.rbHTTP.Location = New System.Drawing.Point(153, 14)
        Me.rbHTTP.Name = "rbHTTP"
        Me.rbHTTP.Size = New System.Drawing.Size(54, 17)
        Me.rbHTTP.TabIndex = 2
        Me.rbHTTP.TabStop = True
        Me.rbHTTP.Text = "&HTTP"
        Me.rbHTTP.UseVisualStyleBackColor = True
        Me.rbHTTP.Visible = False
        '
        'chkDefaultServer
        '
        Me.chkDefaultServer.AutoSize = True
        Me.chkDefaultServer.Location = New System.Drawing.Point(107, 113)
        Me.chkDefaultServer.Name = "chkDefaultServer"
        Me.chkDefaultServer.Size = New System.Drawing.Size(94, 17)
        Me.chkDefaultServer.TabIndex = 10
        Me.chkDefaultServer.Text = "Default Server"
        Me.chkDefaultServer.UseVisualStyleBackColor = True
        '
        'txtAssociationName
        '
        Me.txtAssociationName.Location = New System.Drawing.Point(113, 13)
        Me.txtAssociationName.Name = "txtAssociationName"
        Me.txtAssociationName.Size = New System.Drawing.Size(245, 20)
        Me.txtAssociationName.TabIndex = 1
        '
        'grpServerInfo
        '
        Me.grpServerInfo.Controls.Add(Me.lblFriendlyName)
        Me.grpServerInfo.Controls.Add(Me.txtFriendlyName)
        Me.grpServerInfo.Controls.Add(Me.btnPingServer)
        Me.grpServerInfo.Controls.Add(Me.lblProtocol)
        Me.grpServerInfo.Controls.Add(Me.txtServerName)
        Me.grpServerInfo.Controls.Add(Me.chkDefaultServer)
        Me.grpServerInfo.Controls.Add(Me.numPortNumber)
        Me.grpServerInfo.Controls.Add(Me.rbHTTP)
        Me.grpServerInfo.Controls.Add(Me.lblServerName)
        Me.grpServerInfo.Controls.Add(Me.rbTCP)
        Me.grpServerInfo.Controls.Add(Me.lblPortNumber)
        Me.grpServerInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpServerInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpServerInfo.Name = "grpServerInfo"
        Me.grpServerInfo.Size = New System.Drawing.Size(371, 136)
        Me.grpServerInfo.TabIndex = 0
        Me.grpServerInfo.TabStop = False
        Me.grpServerInfo.Text = "Application Server"
        '
        'lblFriendlyName
        '
        Me.lblFriendlyName.AutoSize = True
        Me.lblFriendlyName.Location = New System.Drawing.Point(24, 66)
        Me.lblFriendlyName.Name = "lblFriendlyName"
        Me.lblFriendlyName.Size = New System.Drawing.Size(77, 13)
        Me.lblFriendlyName.TabIndex = 5
        Me.lblFriendlyName.Text = "Friendly Name:"
        '
        'txtFriendlyName
        '
        Me.txtFriendlyName.Location = New System.Drawing.Point(107, 63)
        Me.txtFriendlyName.Name = "txtFriendlyName"
        Me.txtFriendlyName.Size = New System.Drawing.Size(251, 20)
        Me.txtFriendlyName.TabIndex = 6
        '
        'btnPingServer
        '
        Me.btnPingServer.Location = New System.Drawing.Point(234, 87)
        Me.btnPingServer.Name = "btnPingServer"
        Me.btnPingServer.Size = New System.Drawing.Size(125, 23)
        Me.btnPingServer.TabIndex = 9
        Me.btnPingServer.Text = "&Ping Server"
        Me.btnPingServer.UseVisualStyleBackColor = True
        '
        'grpSeatInformation
        '
        Me.grpSeatInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSeatInformation.Controls.Add(Me.lblApplicationType)
        Me.grpSeatInformation.Controls.Add(Me.lblAssociationName)
        Me.grpSeatInformation.Controls.Add(Me.txtApplicationType)
        Me.grpSeatInformation.Controls.Add(Me.txtAssociationName)
        Me.grpSeatInformation.Location = New System.Drawing.Point(0, 142)
        Me.grpSeatInformation.Name = "grpSeatInformation"
        Me.grpSeatInformation.Size = New System.Drawing.Size(371, 68)
        Me.grpSeatInformation.TabIndex = 1
        Me.grpSeatInformation.TabStop = False
        Me.grpSeatInformation.Text = "Seat Information"
        '
        'lblApplicationType
        '
        Me.lblApplicationType.AutoSize = True
        Me.lblApplicationType.Location = New System.Drawing.Point(12, 39)
        Me.lblApplicationType.Name = "lblApplicationType"
        Me.lblApplicationType.Size = New System.Drawing.Size(89, 13)
        Me.lblApplicationType.TabIndex = 2
        Me.lblApplicationType.Text = "Application Type:"
        '
        'lblAssociationName
        '
        Me.lblAssociationName.AutoSize = True
        Me.lblAssociationName.Location = New System.Drawing.Point(12, 16)
        Me.lblAssociationName.Name = "lblAssociationName"
        Me.lblAssociationName.Size = New System.Drawing.Size(95, 13)
        Me.lblAssociationName.TabIndex = 0
        Me.lblAssociationName.Text = "Association Name:"
        '
        'txtApplicationType
        '
        Me.txtApplicationType.Location = New System.Drawing.Point(113, 36)
        Me.txtApplicationType.Name = "txtApplicationType"
        Me.txtApplicationType.Size = New System.Drawing.Size(245, 20)
        Me.txtApplicationType.TabIndex = 3
        '
        'ServerDefinitionDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(371, 240)
        Me.Controls.Add(Me.grpSeatInformation)
        Me.Controls.Add(Me.grpServerInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ServerDefinitionDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Milerel Middle Tier Server Definition"
        CType(Me.numPortNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServerInfo.ResumeLayout(False)
        Me.grpServerInfo.PerformLayout()
        Me.grpSeatInformation.ResumeLayout(False)
        Me.grpSeatInformation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents numPortNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents lblProtocol As System.Windows.Forms.Label
    Friend WithEvents rbTCP As System.Windows.Forms.RadioButton
    Friend WithEvents rbHTTP As System.Windows.Forms.RadioButton
    Friend WithEvents chkDefaultServer As System.Windows.Forms.CheckBox
    Friend WithEvents txtAssociationName As System.Windows.Forms.TextBox
    Friend WithEvents grpServerInfo As System.Windows.Forms.GroupBox
    Friend WithEvents grpSeatInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblApplicationType As System.Windows.Forms.Label
    Friend WithEvents lblAssociationName As System.Windows.Forms.Label
    Friend WithEvents txtApplicationType As System.Windows.Forms.TextBox
    Friend WithEvents btnPingServer As System.Windows.Forms.Button
    Friend WithEvents txtFriendlyName As System.Windows.Forms.TextBox
    Friend WithEvents lblFriendlyName As System.Windows.Forms.Label
End Class

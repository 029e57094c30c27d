Imports MVP.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectEnvironmentPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Environments = New System.Windows.Forms.ComboBox()
        Me.TextBox_EnvironmentDescription = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox_Versions = New System.Windows.Forms.ComboBox()
        Me.TextBox_VersionDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox_CleanGet = New System.Windows.Forms.CheckBox()
        Me.lblInstallPathRoot = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(24, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Environment:"
        '
        'ComboBox_Environments
        '
        Me.ComboBox_Environments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Environments.FormattingEnabled = True
        Me.ComboBox_Environments.Location = New System.Drawing.Point(99, 101)
        Me.ComboBox_Environments.Name = "ComboBox_Environments"
        Me.ComboBox_Environments.Size = New System.Drawing.Size(185, 21)
        Me.ComboBox_Environments.TabIndex = 1
        '
        'TextBox_EnvironmentDescription
        '
        Me.TextBox_EnvironmentDescription.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBox_EnvironmentDescription.Location = New System.Drawing.Point(99, 131)
        Me.TextBox_EnvironmentDescription.Name = "TextBox_EnvironmentDescription"
        Me.TextBox_EnvironmentDescription.ReadOnly = True
        Me.TextBox_EnvironmentDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_EnvironmentDescription.ShortcutsEnabled = False
        Me.TextBox_EnvironmentDescription.Size = New System.Drawing.Size(319, 20)
        Me.TextBox_EnvironmentDescription.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label2.Location = New System.Drawing.Point(24, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "&Version:"
        '
        'ComboBox_Versions
        '
        Me.ComboBox_Versions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Versions.Enabled = False
        Me.ComboBox_Versions.FormattingEnabled = True
        Me.ComboBox_Versions.Location = New System.Drawing.Point(99, 157)
        Me.ComboBox_Versions.Name = "ComboBox_Versions"
        Me.ComboBox_Versions.Size = New System.Drawing.Size(185, 21)
        Me.ComboBox_Versions.TabIndex = 4
        '
        'TextBox_VersionDescription
        '
        Me.TextBox_VersionDescription.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBox_VersionDescription.Location = New System.Drawing.Point(99, 184)
        Me.TextBox_VersionDescription.Name = "TextBox_VersionDescription"
        Me.TextBox_VersionDescription.ReadOnly = True
        Me.TextBox_VersionDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_VersionDescription.ShortcutsEnabled = False
        Me.TextBox_VersionDescription.Size = New System.Drawing.Size(319, 20)
        Me.TextBox_VersionDescription.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label3.Location = New System.Drawing.Point(24, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "&Install Path:"
        '
        'CheckBox_CleanGet
        '
        Me.CheckBox_CleanGet.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CheckBox_CleanGet.Location = New System.Drawing.Point(27, 276)
        Me.CheckBox_CleanGet.Name = "CheckBox_CleanGet"
        Me.CheckBox_CleanGet.Size = New System.Drawing.Size(313, 17)
        Me.CheckBox_CleanGet.TabIndex = 8
        Me.CheckBox_CleanGet.Text = "Download all files, even if unchanged"
        Me.CheckBox_CleanGet.UseVisualStyleBackColor = True
        '
        'lblInstallPathRoot
        '
        Me.lblInstallPathRoot.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblInstallPathRoot.Location = New System.Drawing.Point(99, 211)
        Me.lblInstallPathRoot.Name = "lblInstallPathRoot"
        Me.lblInstallPathRoot.Size = New System.Drawing.Size(319, 31)
        Me.lblInstallPathRoot.TabIndex = 9
        Me.lblInstallPathRoot.Text = "<None>"
        '
        'SelectEnvironmentPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScrollMinSize = New System.Drawing.Size(380, 300)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lblInstallPathRoot)
        Me.Controls.Add(Me.CheckBox_CleanGet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox_VersionDescription)
        Me.Controls.Add(Me.ComboBox_Versions)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox_EnvironmentDescription)
        Me.Controls.Add(Me.ComboBox_Environments)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SelectEnvironmentPanel"
        Me.Size = New System.Drawing.Size(429, 296)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Environments As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_EnvironmentDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Versions As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_VersionDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_CleanGet As System.Windows.Forms.CheckBox
    Friend WithEvents lblInstallPathRoot As System.Windows.Forms.Label

End Class

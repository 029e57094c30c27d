<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoUpdater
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoUpdater))
        Me.Panel_WorkingSet = New System.Windows.Forms.Panel()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Panel_CurrentView = New System.Windows.Forms.Panel()
        Me.tmrPictureRotation = New System.Windows.Forms.Timer(Me.components)
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox()
        Me.Panel_WorkingSet.SuspendLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_WorkingSet
        '
        Me.Panel_WorkingSet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_WorkingSet.BackColor = System.Drawing.Color.Transparent
        Me.Panel_WorkingSet.Controls.Add(Me.ButtonCancel)
        Me.Panel_WorkingSet.Controls.Add(Me.ButtonOK)
        Me.Panel_WorkingSet.Controls.Add(Me.Panel_CurrentView)
        Me.Panel_WorkingSet.Location = New System.Drawing.Point(2, 82)
        Me.Panel_WorkingSet.Name = "Panel_WorkingSet"
        Me.Panel_WorkingSet.Size = New System.Drawing.Size(440, 289)
        Me.Panel_WorkingSet.TabIndex = 1
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Info
        Me.ButtonCancel.Location = New System.Drawing.Point(357, 257)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Info
        Me.ButtonOK.Location = New System.Drawing.Point(276, 257)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "&OK"
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'Panel_CurrentView
        '
        Me.Panel_CurrentView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_CurrentView.AutoSize = True
        Me.Panel_CurrentView.BackColor = System.Drawing.Color.Transparent
        Me.Panel_CurrentView.Location = New System.Drawing.Point(3, -70)
        Me.Panel_CurrentView.Name = "Panel_CurrentView"
        Me.Panel_CurrentView.Size = New System.Drawing.Size(434, 359)
        Me.Panel_CurrentView.TabIndex = 0
        '
        'tmrPictureRotation
        '
        Me.tmrPictureRotation.Enabled = True
        Me.tmrPictureRotation.Interval = 3000
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblVersion.Location = New System.Drawing.Point(200, 100)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVersion.TabIndex = 2
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox_Logo.Image = My.Resources.Resources.Milerel_NewLogo
        Me.PictureBox_Logo.InitialImage = Nothing
        Me.PictureBox_Logo.Location = New System.Drawing.Point(86, 32)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(288, 54)
        Me.PictureBox_Logo.TabIndex = 0
        Me.PictureBox_Logo.TabStop = False
        '
        'AutoUpdater
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(450, 373)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.Controls.Add(Me.Panel_WorkingSet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "AutoUpdater"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Milerel"
        Me.Panel_WorkingSet.ResumeLayout(False)
        Me.Panel_WorkingSet.PerformLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel_WorkingSet As System.Windows.Forms.Panel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Panel_CurrentView As System.Windows.Forms.Panel
    Friend WithEvents PictureBox_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents tmrPictureRotation As Timer
    Friend WithEvents lblVersion As Label
End Class

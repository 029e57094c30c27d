<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseApplicationServerDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChooseApplicationServerDialog))
        Me.cboAppServers = New System.Windows.Forms.ComboBox()
        Me.lblAppServers = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboAppServers
        '
        Me.cboAppServers.FormattingEnabled = True
        Me.cboAppServers.Location = New System.Drawing.Point(42, 140)
        Me.cboAppServers.Name = "cboAppServers"
        Me.cboAppServers.Size = New System.Drawing.Size(254, 21)
        Me.cboAppServers.TabIndex = 0
        '
        'lblAppServers
        '
        Me.lblAppServers.AutoSize = True
        Me.lblAppServers.BackColor = System.Drawing.Color.Transparent
        Me.lblAppServers.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblAppServers.Location = New System.Drawing.Point(39, 113)
        Me.lblAppServers.Name = "lblAppServers"
        Me.lblAppServers.Size = New System.Drawing.Size(144, 13)
        Me.lblAppServers.TabIndex = 1
        Me.lblAppServers.Text = "Milerel Application Servers"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(87, 189)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(173, 189)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox_Logo.InitialImage = Nothing
        Me.PictureBox_Logo.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(327, 58)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_Logo.TabIndex = 4
        Me.PictureBox_Logo.TabStop = False
        '
        'ChooseApplicationServerDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(351, 262)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblAppServers)
        Me.Controls.Add(Me.cboAppServers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ChooseApplicationServerDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Milerel"
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboAppServers As System.Windows.Forms.ComboBox
    Friend WithEvents lblAppServers As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Logo As System.Windows.Forms.PictureBox

End Class

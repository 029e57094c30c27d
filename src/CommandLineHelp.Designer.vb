<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CommandLineHelp
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommandLineHelp))
		Me.txtSyntax = New System.Windows.Forms.TextBox()
		Me.btnClose = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'txtSyntax
		'
		Me.txtSyntax.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSyntax.BackColor = System.Drawing.Color.White
		Me.txtSyntax.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtSyntax.HideSelection = False
		Me.txtSyntax.Location = New System.Drawing.Point(2, 0)
		Me.txtSyntax.Multiline = True
		Me.txtSyntax.Name = "txtSyntax"
		Me.txtSyntax.ReadOnly = True
		Me.txtSyntax.Size = New System.Drawing.Size(593, 290)
		Me.txtSyntax.TabIndex = 0
		'
		'btnClose
		'
		Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.Location = New System.Drawing.Point(260, 295)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(75, 23)
		Me.btnClose.TabIndex = 1
		Me.btnClose.Text = "&Close"
		Me.btnClose.UseVisualStyleBackColor = True
		'
		'CommandLineHelp
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnClose
		Me.ClientSize = New System.Drawing.Size(597, 321)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.txtSyntax)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Name = "CommandLineHelp"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Command Line Options"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents txtSyntax As System.Windows.Forms.TextBox
	Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

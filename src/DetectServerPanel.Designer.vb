<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetectServerPanel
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
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelWarning
        '
        Me.LabelWarning.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelWarning.AutoSize = True
        Me.LabelWarning.Location = New System.Drawing.Point(92, 82)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(184, 13)
        Me.LabelWarning.TabIndex = 0
        Me.LabelWarning.Text = "Server is being located. Please wait..."
        '
        'DetectServerPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelWarning)
        Me.Name = "DetectServerPanel"
        Me.Size = New System.Drawing.Size(368, 193)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelWarning As System.Windows.Forms.Label
End Class

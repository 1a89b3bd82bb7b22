<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMismatches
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.buttonMatches = New System.Windows.Forms.Button
        Me.buttonMerge = New System.Windows.Forms.Button
        Me.buttonAllConfig = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.textComparison = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(77, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(244, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Configuration File Comparison To Actual Hardware"
        '
        'buttonMatches
        '
        Me.buttonMatches.Location = New System.Drawing.Point(12, 159)
        Me.buttonMatches.Name = "buttonMatches"
        Me.buttonMatches.Size = New System.Drawing.Size(390, 35)
        Me.buttonMatches.TabIndex = 2
        Me.buttonMatches.Text = "Only display devices from configuration file located as actual hardware"
        Me.buttonMatches.UseVisualStyleBackColor = True
        '
        'buttonMerge
        '
        Me.buttonMerge.Location = New System.Drawing.Point(12, 204)
        Me.buttonMerge.Name = "buttonMerge"
        Me.buttonMerge.Size = New System.Drawing.Size(390, 35)
        Me.buttonMerge.TabIndex = 3
        Me.buttonMerge.Text = "Display devices from configuration file located as actual  hardware and ADD actua" & _
            "l hardware not found in configuration file."
        Me.buttonMerge.UseVisualStyleBackColor = True
        '
        'buttonAllConfig
        '
        Me.buttonAllConfig.Location = New System.Drawing.Point(14, 245)
        Me.buttonAllConfig.Name = "buttonAllConfig"
        Me.buttonAllConfig.Size = New System.Drawing.Size(388, 35)
        Me.buttonAllConfig.TabIndex = 4
        Me.buttonAllConfig.Text = "Display all devices from configuration file but disable access to actual hardwar" & _
            "e."
        Me.buttonAllConfig.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Location = New System.Drawing.Point(177, 294)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(64, 23)
        Me.buttonCancel.TabIndex = 5
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'textComparison
        '
        Me.textComparison.Location = New System.Drawing.Point(12, 25)
        Me.textComparison.Multiline = True
        Me.textComparison.Name = "textComparison"
        Me.textComparison.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.textComparison.Size = New System.Drawing.Size(390, 128)
        Me.textComparison.TabIndex = 6
        '
        'formMismatches
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 322)
        Me.Controls.Add(Me.textComparison)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonAllConfig)
        Me.Controls.Add(Me.buttonMerge)
        Me.Controls.Add(Me.buttonMatches)
        Me.Controls.Add(Me.Label1)
        Me.Name = "formMismatches"
        Me.Text = "Configuration Hardware Comparison"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents buttonMatches As System.Windows.Forms.Button
    Friend WithEvents buttonMerge As System.Windows.Forms.Button
    Friend WithEvents buttonAllConfig As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents textComparison As System.Windows.Forms.TextBox
End Class

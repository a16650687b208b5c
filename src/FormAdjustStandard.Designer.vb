<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAdjustStandard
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
        Me.lblSlope = New System.Windows.Forms.Label()
        Me.lblBias = New System.Windows.Forms.Label()
        Me.lblStandard = New System.Windows.Forms.Label()
        Me.txtSlope = New System.Windows.Forms.TextBox()
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.txtStandard = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSlope
        '
        Me.lblSlope.AutoSize = True
        Me.lblSlope.Location = New System.Drawing.Point(12, 15)
        Me.lblSlope.Name = "lblSlope"
        Me.lblSlope.Size = New System.Drawing.Size(34, 13)
        Me.lblSlope.TabIndex = 5
        Me.lblSlope.Text = "Slope"
        '
        'lblBias
        '
        Me.lblBias.AutoSize = True
        Me.lblBias.Location = New System.Drawing.Point(12, 41)
        Me.lblBias.Name = "lblBias"
        Me.lblBias.Size = New System.Drawing.Size(27, 13)
        Me.lblBias.TabIndex = 6
        Me.lblBias.Text = "Bias"
        '
        'lblStandard
        '
        Me.lblStandard.AutoSize = True
        Me.lblStandard.Location = New System.Drawing.Point(12, 67)
        Me.lblStandard.Name = "lblStandard"
        Me.lblStandard.Size = New System.Drawing.Size(80, 13)
        Me.lblStandard.TabIndex = 7
        Me.lblStandard.Text = "Standard Value"
        '
        'txtSlope
        '
        Me.txtSlope.BackColor = System.Drawing.SystemColors.Window
        Me.txtSlope.Location = New System.Drawing.Point(98, 12)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.ReadOnly = True
        Me.txtSlope.Size = New System.Drawing.Size(100, 20)
        Me.txtSlope.TabIndex = 3
        Me.txtSlope.TabStop = False
        '
        'txtBias
        '
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.Location = New System.Drawing.Point(98, 38)
        Me.txtBias.Name = "txtBias"
        Me.txtBias.ReadOnly = True
        Me.txtBias.Size = New System.Drawing.Size(100, 20)
        Me.txtBias.TabIndex = 4
        Me.txtBias.TabStop = False
        '
        'txtStandard
        '
        Me.txtStandard.Location = New System.Drawing.Point(98, 64)
        Me.txtStandard.Name = "txtStandard"
        Me.txtStandard.Size = New System.Drawing.Size(100, 20)
        Me.txtStandard.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(30, 96)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(113, 96)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'FormAdjustStandard
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(210, 131)
        Me.Controls.Add(Me.lblSlope)
        Me.Controls.Add(Me.lblBias)
        Me.Controls.Add(Me.lblStandard)
        Me.Controls.Add(Me.txtSlope)
        Me.Controls.Add(Me.txtBias)
        Me.Controls.Add(Me.txtStandard)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdjustStandard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adjust Standard"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSlope As System.Windows.Forms.Label
    Friend WithEvents lblBias As System.Windows.Forms.Label
    Friend WithEvents lblStandard As System.Windows.Forms.Label
    Friend WithEvents txtSlope As System.Windows.Forms.TextBox
    Friend WithEvents txtBias As System.Windows.Forms.TextBox
    Friend WithEvents txtStandard As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class

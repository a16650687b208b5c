<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNewFile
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSTAT = New System.Windows.Forms.RadioButton()
        Me.OptZBK = New System.Windows.Forms.RadioButton()
        Me.OptCON = New System.Windows.Forms.RadioButton()
        Me.OptKS = New System.Windows.Forms.RadioButton()
        Me.OptOD = New System.Windows.Forms.RadioButton()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptSTAT)
        Me.GroupBox1.Controls.Add(Me.OptZBK)
        Me.GroupBox1.Controls.Add(Me.OptCON)
        Me.GroupBox1.Controls.Add(Me.OptKS)
        Me.GroupBox1.Controls.Add(Me.OptOD)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(219, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Type"
        '
        'OptSTAT
        '
        Me.OptSTAT.AutoSize = True
        Me.OptSTAT.Location = New System.Drawing.Point(6, 111)
        Me.OptSTAT.Name = "OptSTAT"
        Me.OptSTAT.Size = New System.Drawing.Size(128, 17)
        Me.OptSTAT.TabIndex = 8
        Me.OptSTAT.Text = "Statistics File (*.zst)"
        Me.OptSTAT.UseVisualStyleBackColor = True
        '
        'OptZBK
        '
        Me.OptZBK.AutoSize = True
        Me.OptZBK.Location = New System.Drawing.Point(6, 88)
        Me.OptZBK.Name = "OptZBK"
        Me.OptZBK.Size = New System.Drawing.Size(180, 17)
        Me.OptZBK.TabIndex = 7
        Me.OptZBK.Text = "Instrument Settings File (*.zbk)"
        Me.OptZBK.UseVisualStyleBackColor = True
        '
        'OptCON
        '
        Me.OptCON.AutoSize = True
        Me.OptCON.Location = New System.Drawing.Point(6, 65)
        Me.OptCON.Name = "OptCON"
        Me.OptCON.Size = New System.Drawing.Size(149, 17)
        Me.OptCON.TabIndex = 6
        Me.OptCON.Text = "Constituent File (*.zcn)"
        Me.OptCON.UseVisualStyleBackColor = True
        '
        'OptKS
        '
        Me.OptKS.AutoSize = True
        Me.OptKS.Location = New System.Drawing.Point(6, 42)
        Me.OptKS.Name = "OptKS"
        Me.OptKS.Size = New System.Drawing.Size(100, 17)
        Me.OptKS.TabIndex = 5
        Me.OptKS.Text = "KS File (*.ks1)"
        Me.OptKS.UseVisualStyleBackColor = True
        '
        'OptOD
        '
        Me.OptOD.AutoSize = True
        Me.OptOD.Checked = True
        Me.OptOD.Location = New System.Drawing.Point(6, 19)
        Me.OptOD.Name = "OptOD"
        Me.OptOD.Size = New System.Drawing.Size(151, 17)
        Me.OptOD.TabIndex = 4
        Me.OptOD.TabStop = True
        Me.OptOD.Text = "Optical Data File (*.zod)"
        Me.OptOD.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(237, 28)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(237, 57)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'FormNewFile
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(316, 164)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNewFile"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New File"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptSTAT As System.Windows.Forms.RadioButton
    Friend WithEvents OptZBK As System.Windows.Forms.RadioButton
    Friend WithEvents OptCON As System.Windows.Forms.RadioButton
    Friend WithEvents OptKS As System.Windows.Forms.RadioButton
    Friend WithEvents OptOD As System.Windows.Forms.RadioButton
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class

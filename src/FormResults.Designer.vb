<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormResults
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.lblCon4 = New System.Windows.Forms.Label()
        Me.lblCon3 = New System.Windows.Forms.Label()
        Me.lblCon2 = New System.Windows.Forms.Label()
        Me.lblCon1 = New System.Windows.Forms.Label()
        Me.lblProd = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(128, 163)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 13
        Me.Cancel_Button.Text = "No"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(55, 163)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 7
        Me.OK_Button.Text = "Yes"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'lblCon4
        '
        Me.lblCon4.Location = New System.Drawing.Point(31, 127)
        Me.lblCon4.Name = "lblCon4"
        Me.lblCon4.Size = New System.Drawing.Size(188, 14)
        Me.lblCon4.TabIndex = 12
        Me.lblCon4.Text = "lblCon4"
        Me.lblCon4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCon3
        '
        Me.lblCon3.Location = New System.Drawing.Point(31, 98)
        Me.lblCon3.Name = "lblCon3"
        Me.lblCon3.Size = New System.Drawing.Size(188, 14)
        Me.lblCon3.TabIndex = 11
        Me.lblCon3.Text = "lblCon3"
        Me.lblCon3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCon2
        '
        Me.lblCon2.Location = New System.Drawing.Point(31, 69)
        Me.lblCon2.Name = "lblCon2"
        Me.lblCon2.Size = New System.Drawing.Size(188, 14)
        Me.lblCon2.TabIndex = 10
        Me.lblCon2.Text = "lblCon2"
        Me.lblCon2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCon1
        '
        Me.lblCon1.Location = New System.Drawing.Point(31, 40)
        Me.lblCon1.Name = "lblCon1"
        Me.lblCon1.Size = New System.Drawing.Size(188, 14)
        Me.lblCon1.TabIndex = 9
        Me.lblCon1.Text = "lblCon1"
        Me.lblCon1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProd
        '
        Me.lblProd.Location = New System.Drawing.Point(31, 7)
        Me.lblProd.Name = "lblProd"
        Me.lblProd.Size = New System.Drawing.Size(188, 14)
        Me.lblProd.TabIndex = 8
        Me.lblProd.Text = "lblProd"
        Me.lblProd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormResults
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(250, 193)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lblCon4)
        Me.Controls.Add(Me.lblCon3)
        Me.Controls.Add(Me.lblCon2)
        Me.Controls.Add(Me.lblCon1)
        Me.Controls.Add(Me.lblProd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save this Sample?"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lblCon4 As System.Windows.Forms.Label
    Friend WithEvents lblCon3 As System.Windows.Forms.Label
    Friend WithEvents lblCon2 As System.Windows.Forms.Label
    Friend WithEvents lblCon1 As System.Windows.Forms.Label
    Friend WithEvents lblProd As System.Windows.Forms.Label

End Class

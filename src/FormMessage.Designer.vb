<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMessage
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
      Me.Message = New System.Windows.Forms.Label
      Me.Cancel_Button = New System.Windows.Forms.Button
      Me.ProgressBar = New System.Windows.Forms.ProgressBar
      Me.SuspendLayout()
      '
      'Message
      '
      Me.Message.Location = New System.Drawing.Point(6, 11)
      Me.Message.Name = "Message"
      Me.Message.Size = New System.Drawing.Size(346, 34)
      Me.Message.TabIndex = 3
      Me.Message.Text = "Label1"
      Me.Message.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'Cancel_Button
      '
      Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Cancel_Button.Location = New System.Drawing.Point(147, 58)
      Me.Cancel_Button.Name = "Cancel_Button"
      Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
      Me.Cancel_Button.TabIndex = 2
      Me.Cancel_Button.Text = "Cancel"
      Me.Cancel_Button.UseVisualStyleBackColor = True
      '
      'ProgressBar
      '
      Me.ProgressBar.Location = New System.Drawing.Point(28, 49)
      Me.ProgressBar.Name = "ProgressBar"
      Me.ProgressBar.Size = New System.Drawing.Size(304, 23)
      Me.ProgressBar.TabIndex = 4
      Me.ProgressBar.Visible = False
      '
      'FormMessage
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.CancelButton = Me.Cancel_Button
      Me.ClientSize = New System.Drawing.Size(360, 93)
      Me.Controls.Add(Me.ProgressBar)
      Me.Controls.Add(Me.Message)
      Me.Controls.Add(Me.Cancel_Button)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FormMessage"
      Me.ShowIcon = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Data Communication"
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents Message As System.Windows.Forms.Label
   Friend WithEvents Cancel_Button As System.Windows.Forms.Button
   Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCollect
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
    Me.btnCancel = New System.Windows.Forms.Button
    Me.btnOptions = New System.Windows.Forms.Button
    Me.IDList = New System.Windows.Forms.ListBox
    Me.lblLastSamples = New System.Windows.Forms.Label
    Me.lblNumSamples = New System.Windows.Forms.Label
    Me.btnCollect = New System.Windows.Forms.Button
    Me.txtID = New System.Windows.Forms.TextBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(128, 269)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(65, 23)
    Me.btnCancel.TabIndex = 11
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOptions
    '
    Me.btnOptions.Location = New System.Drawing.Point(44, 269)
    Me.btnOptions.Name = "btnOptions"
    Me.btnOptions.Size = New System.Drawing.Size(65, 23)
    Me.btnOptions.TabIndex = 10
    Me.btnOptions.Text = "Options"
    Me.btnOptions.UseVisualStyleBackColor = True
    '
    'IDList
    '
    Me.IDList.Location = New System.Drawing.Point(11, 119)
    Me.IDList.MultiColumn = True
    Me.IDList.Name = "IDList"
    Me.IDList.Size = New System.Drawing.Size(209, 134)
    Me.IDList.TabIndex = 9
    '
    'lblLastSamples
    '
    Me.lblLastSamples.AutoSize = True
    Me.lblLastSamples.Location = New System.Drawing.Point(8, 103)
    Me.lblLastSamples.Name = "lblLastSamples"
    Me.lblLastSamples.Size = New System.Drawing.Size(130, 13)
    Me.lblLastSamples.TabIndex = 8
    Me.lblLastSamples.Text = "Last xx Samples Collected"
    '
    'lblNumSamples
    '
    Me.lblNumSamples.AutoSize = True
    Me.lblNumSamples.Location = New System.Drawing.Point(8, 76)
    Me.lblNumSamples.Name = "lblNumSamples"
    Me.lblNumSamples.Size = New System.Drawing.Size(90, 13)
    Me.lblNumSamples.TabIndex = 7
    Me.lblNumSamples.Text = "xx Samples in File"
    '
    'btnCollect
    '
    Me.btnCollect.Location = New System.Drawing.Point(137, 13)
    Me.btnCollect.Name = "btnCollect"
    Me.btnCollect.Size = New System.Drawing.Size(65, 23)
    Me.btnCollect.TabIndex = 2
    Me.btnCollect.Text = "Collect"
    Me.btnCollect.UseVisualStyleBackColor = True
    '
    'txtID
    '
    Me.txtID.Location = New System.Drawing.Point(31, 15)
    Me.txtID.Name = "txtID"
    Me.txtID.Size = New System.Drawing.Size(100, 20)
    Me.txtID.TabIndex = 1
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(4, 18)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(21, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "ID:"
    '
    'Panel1
    '
    Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Panel1.Controls.Add(Me.btnCollect)
    Me.Panel1.Controls.Add(Me.txtID)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Location = New System.Drawing.Point(11, 13)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(209, 60)
    Me.Panel1.TabIndex = 6
    '
    'FormCollect
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(228, 305)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOptions)
    Me.Controls.Add(Me.IDList)
    Me.Controls.Add(Me.lblLastSamples)
    Me.Controls.Add(Me.lblNumSamples)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormCollect"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Collect"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOptions As System.Windows.Forms.Button
  Friend WithEvents IDList As System.Windows.Forms.ListBox
  Friend WithEvents lblLastSamples As System.Windows.Forms.Label
  Friend WithEvents lblNumSamples As System.Windows.Forms.Label
  Friend WithEvents btnCollect As System.Windows.Forms.Button
  Friend WithEvents txtID As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class

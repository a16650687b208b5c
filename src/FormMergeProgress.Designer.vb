<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMergeProgress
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblODFile = New System.Windows.Forms.Label
        Me.lblConFile = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(141, 168)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblConFile)
        Me.GroupBox1.Controls.Add(Me.lblODFile)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(332, 100)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Merge Status"
        '
        'lblODFile
        '
        Me.lblODFile.AutoSize = True
        Me.lblODFile.Location = New System.Drawing.Point(6, 25)
        Me.lblODFile.Name = "lblODFile"
        Me.lblODFile.Size = New System.Drawing.Size(49, 13)
        Me.lblODFile.TabIndex = 0
        Me.lblODFile.Text = "lblODFile"
        '
        'lblConFile
        '
        Me.lblConFile.AutoSize = True
        Me.lblConFile.Location = New System.Drawing.Point(6, 57)
        Me.lblConFile.Name = "lblConFile"
        Me.lblConFile.Size = New System.Drawing.Size(52, 13)
        Me.lblConFile.TabIndex = 1
        Me.lblConFile.Text = "lblConFile"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(159, 144)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(39, 13)
        Me.lblPercent.TabIndex = 2
        Me.lblPercent.Text = "Label3"
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(12, 118)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(332, 23)
        Me.ProgressBar.TabIndex = 3
        '
        'FormMergeProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(356, 206)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMergeProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblConFile As System.Windows.Forms.Label
    Friend WithEvents lblODFile As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
End Class

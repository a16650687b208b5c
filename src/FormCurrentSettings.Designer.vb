<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCurrentSettings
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
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.KsCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Std = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Update_Button = New System.Windows.Forms.Button()
        Me.AutoSet_Button = New System.Windows.Forms.Button()
        Me.Done_Button = New System.Windows.Forms.Button()
        Me.DownloadButton = New System.Windows.Forms.Button()
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Spread
        '
        Me.Spread.AllowUserToAddRows = False
        Me.Spread.AllowUserToDeleteRows = False
        Me.Spread.AllowUserToResizeColumns = False
        Me.Spread.AllowUserToResizeRows = False
        Me.Spread.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Spread.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KsCol, Me.Std})
        Me.Spread.Location = New System.Drawing.Point(12, 13)
        Me.Spread.Name = "Spread"
        Me.Spread.Size = New System.Drawing.Size(286, 370)
        Me.Spread.TabIndex = 0
        '
        'KsCol
        '
        Me.KsCol.HeaderText = "Curr."
        Me.KsCol.Name = "KsCol"
        Me.KsCol.Width = 80
        '
        'Std
        '
        Me.Std.HeaderText = "Voltage"
        Me.Std.Name = "Std"
        Me.Std.Width = 80
        '
        'Update_Button
        '
        Me.Update_Button.Location = New System.Drawing.Point(304, 292)
        Me.Update_Button.Name = "Update_Button"
        Me.Update_Button.Size = New System.Drawing.Size(75, 23)
        Me.Update_Button.TabIndex = 1
        Me.Update_Button.Text = "Update"
        Me.Update_Button.UseVisualStyleBackColor = True
        '
        'AutoSet_Button
        '
        Me.AutoSet_Button.Location = New System.Drawing.Point(304, 321)
        Me.AutoSet_Button.Name = "AutoSet_Button"
        Me.AutoSet_Button.Size = New System.Drawing.Size(75, 23)
        Me.AutoSet_Button.TabIndex = 2
        Me.AutoSet_Button.Text = "Auto Set"
        Me.AutoSet_Button.UseVisualStyleBackColor = True
        '
        'Done_Button
        '
        Me.Done_Button.Location = New System.Drawing.Point(304, 350)
        Me.Done_Button.Name = "Done_Button"
        Me.Done_Button.Size = New System.Drawing.Size(75, 23)
        Me.Done_Button.TabIndex = 3
        Me.Done_Button.Text = "Done"
        Me.Done_Button.UseVisualStyleBackColor = True
        '
        'DownloadButton
        '
        Me.DownloadButton.Location = New System.Drawing.Point(304, 263)
        Me.DownloadButton.Name = "DownloadButton"
        Me.DownloadButton.Size = New System.Drawing.Size(75, 23)
        Me.DownloadButton.TabIndex = 4
        Me.DownloadButton.Text = "Download"
        Me.DownloadButton.UseVisualStyleBackColor = True
        '
        'FormCurrentSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 398)
        Me.Controls.Add(Me.DownloadButton)
        Me.Controls.Add(Me.Done_Button)
        Me.Controls.Add(Me.AutoSet_Button)
        Me.Controls.Add(Me.Update_Button)
        Me.Controls.Add(Me.Spread)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCurrentSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Current Settings"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents KsCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Std As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Update_Button As System.Windows.Forms.Button
    Friend WithEvents AutoSet_Button As System.Windows.Forms.Button
    Friend WithEvents Done_Button As System.Windows.Forms.Button
    Friend WithEvents DownloadButton As System.Windows.Forms.Button
End Class

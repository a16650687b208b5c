<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEnterCon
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
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CON12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Spread
        '
        Me.Spread.AllowUserToAddRows = False
        Me.Spread.AllowUserToDeleteRows = False
        Me.Spread.AllowUserToResizeColumns = False
        Me.Spread.AllowUserToResizeRows = False
        Me.Spread.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.CON1, Me.CON2, Me.CON3, Me.CON4, Me.CON5, Me.CON6, Me.CON7, Me.CON8, Me.CON9, Me.CON10, Me.CON11, Me.CON12})
        Me.Spread.Location = New System.Drawing.Point(13, 12)
        Me.Spread.Name = "Spread"
        Me.Spread.Size = New System.Drawing.Size(383, 68)
        Me.Spread.TabIndex = 1
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.MaxInputLength = 30
        Me.ID.Name = "ID"
        '
        'CON1
        '
        Me.CON1.HeaderText = "CON 1"
        Me.CON1.MaxInputLength = 20
        Me.CON1.Name = "CON1"
        '
        'CON2
        '
        Me.CON2.HeaderText = "CON 2"
        Me.CON2.MaxInputLength = 20
        Me.CON2.Name = "CON2"
        '
        'CON3
        '
        Me.CON3.HeaderText = "CON 3"
        Me.CON3.MaxInputLength = 20
        Me.CON3.Name = "CON3"
        '
        'CON4
        '
        Me.CON4.HeaderText = "CON 4"
        Me.CON4.MaxInputLength = 20
        Me.CON4.Name = "CON4"
        '
        'CON5
        '
        Me.CON5.HeaderText = "CON 5"
        Me.CON5.MaxInputLength = 20
        Me.CON5.Name = "CON5"
        '
        'CON6
        '
        Me.CON6.HeaderText = "CON 6"
        Me.CON6.MaxInputLength = 20
        Me.CON6.Name = "CON6"
        '
        'CON7
        '
        Me.CON7.HeaderText = "CON 7"
        Me.CON7.MaxInputLength = 20
        Me.CON7.Name = "CON7"
        '
        'CON8
        '
        Me.CON8.HeaderText = "CON 8"
        Me.CON8.MaxInputLength = 20
        Me.CON8.Name = "CON8"
        '
        'CON9
        '
        Me.CON9.HeaderText = "CON 9"
        Me.CON9.MaxInputLength = 20
        Me.CON9.Name = "CON9"
        '
        'CON10
        '
        Me.CON10.HeaderText = "CON 10"
        Me.CON10.MaxInputLength = 20
        Me.CON10.Name = "CON10"
        '
        'CON11
        '
        Me.CON11.HeaderText = "CON 11"
        Me.CON11.MaxInputLength = 20
        Me.CON11.Name = "CON11"
        '
        'CON12
        '
        Me.CON12.HeaderText = "CON 12"
        Me.CON12.MaxInputLength = 20
        Me.CON12.Name = "CON12"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(134, 86)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(207, 86)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'FormEnterCon
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(408, 124)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Spread)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEnterCon"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enter Constituent"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CON12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConFile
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Spread
        '
        Me.Spread.AllowUserToAddRows = False
        Me.Spread.AllowUserToDeleteRows = False
        Me.Spread.AllowUserToResizeColumns = False
        Me.Spread.AllowUserToResizeRows = False
        Me.Spread.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Spread.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.CON1, Me.CON2, Me.CON3, Me.CON4, Me.CON5, Me.CON6, Me.CON7, Me.CON8, Me.CON9, Me.CON10, Me.CON11, Me.CON12})
        Me.Spread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spread.Location = New System.Drawing.Point(0, 24)
        Me.Spread.Name = "Spread"
        Me.Spread.Size = New System.Drawing.Size(284, 237)
        Me.Spread.TabIndex = 0
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(284, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DataToolStripMenuItem
        '
        Me.DataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertToolStripMenuItem})
        Me.DataToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.DataToolStripMenuItem.MergeIndex = 2
        Me.DataToolStripMenuItem.Name = "DataToolStripMenuItem"
        Me.DataToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.DataToolStripMenuItem.Text = "&Data"
        '
        'InsertToolStripMenuItem
        '
        Me.InsertToolStripMenuItem.Name = "InsertToolStripMenuItem"
        Me.InsertToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.InsertToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.InsertToolStripMenuItem.Text = "&Insert"
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.MaxInputLength = 30
        Me.ID.Name = "ID"
        '
        'CON1
        '
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0.00"
        Me.CON1.DefaultCellStyle = DataGridViewCellStyle2
        Me.CON1.HeaderText = "CON 1"
        Me.CON1.MaxInputLength = 20
        Me.CON1.Name = "CON1"
        '
        'CON2
        '
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = "0.00"
        Me.CON2.DefaultCellStyle = DataGridViewCellStyle3
        Me.CON2.HeaderText = "CON 2"
        Me.CON2.MaxInputLength = 20
        Me.CON2.Name = "CON2"
        '
        'CON3
        '
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = "0.00"
        Me.CON3.DefaultCellStyle = DataGridViewCellStyle4
        Me.CON3.HeaderText = "CON 3"
        Me.CON3.MaxInputLength = 20
        Me.CON3.Name = "CON3"
        '
        'CON4
        '
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = "0.00"
        Me.CON4.DefaultCellStyle = DataGridViewCellStyle5
        Me.CON4.HeaderText = "CON 4"
        Me.CON4.MaxInputLength = 20
        Me.CON4.Name = "CON4"
        '
        'CON5
        '
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "0.00"
        Me.CON5.DefaultCellStyle = DataGridViewCellStyle6
        Me.CON5.HeaderText = "CON 5"
        Me.CON5.MaxInputLength = 20
        Me.CON5.Name = "CON5"
        '
        'CON6
        '
        DataGridViewCellStyle7.Format = "N2"
        DataGridViewCellStyle7.NullValue = "0.00"
        Me.CON6.DefaultCellStyle = DataGridViewCellStyle7
        Me.CON6.HeaderText = "CON 6"
        Me.CON6.MaxInputLength = 20
        Me.CON6.Name = "CON6"
        '
        'CON7
        '
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = "0.00"
        Me.CON7.DefaultCellStyle = DataGridViewCellStyle8
        Me.CON7.HeaderText = "CON 7"
        Me.CON7.MaxInputLength = 20
        Me.CON7.Name = "CON7"
        '
        'CON8
        '
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = "0.00"
        Me.CON8.DefaultCellStyle = DataGridViewCellStyle9
        Me.CON8.HeaderText = "CON 8"
        Me.CON8.MaxInputLength = 20
        Me.CON8.Name = "CON8"
        '
        'CON9
        '
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = "0.00"
        Me.CON9.DefaultCellStyle = DataGridViewCellStyle10
        Me.CON9.HeaderText = "CON 9"
        Me.CON9.MaxInputLength = 20
        Me.CON9.Name = "CON9"
        '
        'CON10
        '
        DataGridViewCellStyle11.Format = "N2"
        DataGridViewCellStyle11.NullValue = "0.00"
        Me.CON10.DefaultCellStyle = DataGridViewCellStyle11
        Me.CON10.HeaderText = "CON 10"
        Me.CON10.MaxInputLength = 20
        Me.CON10.Name = "CON10"
        '
        'CON11
        '
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = "0.00"
        Me.CON11.DefaultCellStyle = DataGridViewCellStyle12
        Me.CON11.HeaderText = "CON 11"
        Me.CON11.MaxInputLength = 20
        Me.CON11.Name = "CON11"
        '
        'CON12
        '
        DataGridViewCellStyle13.Format = "N2"
        DataGridViewCellStyle13.NullValue = "0.00"
        Me.CON12.DefaultCellStyle = DataGridViewCellStyle13
        Me.CON12.HeaderText = "CON 12"
        Me.CON12.MaxInputLength = 20
        Me.CON12.Name = "CON12"
        '
        'FormConFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.Spread)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormConFile"
        Me.Text = "FormConFile"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
End Class

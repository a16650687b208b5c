<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBackup44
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InstrumentEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadFromInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadToInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlankSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ProdName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Con1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Con2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Con3 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Avg = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Con4 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Point1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Point2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Point3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.HiAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Currents = New System.Windows.Forms.DataGridViewButtonColumn()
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
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ProdName, Me.Con1, Me.Con2, Me.Con3, Me.Avg, Me.Con4, Me.Point1, Me.Point2, Me.Point3, Me.HiAT, Me.LoAT, Me.Currents})
        Me.Spread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spread.Location = New System.Drawing.Point(0, 0)
        Me.Spread.Name = "Spread"
        Me.Spread.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Spread.Size = New System.Drawing.Size(284, 261)
        Me.Spread.TabIndex = 2
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstrumentEditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(284, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'InstrumentEditToolStripMenuItem
        '
        Me.InstrumentEditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadFromInstrumentToolStripMenuItem, Me.UploadToInstrumentToolStripMenuItem, Me.BlankSettingsToolStripMenuItem, Me.CommOptionsToolStripMenuItem})
        Me.InstrumentEditToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.InstrumentEditToolStripMenuItem.MergeIndex = 2
        Me.InstrumentEditToolStripMenuItem.Name = "InstrumentEditToolStripMenuItem"
        Me.InstrumentEditToolStripMenuItem.Size = New System.Drawing.Size(100, 20)
        Me.InstrumentEditToolStripMenuItem.Text = "&Instrument Edit"
        '
        'DownloadFromInstrumentToolStripMenuItem
        '
        Me.DownloadFromInstrumentToolStripMenuItem.Name = "DownloadFromInstrumentToolStripMenuItem"
        Me.DownloadFromInstrumentToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.DownloadFromInstrumentToolStripMenuItem.Text = "&Download from Instrument"
        '
        'UploadToInstrumentToolStripMenuItem
        '
        Me.UploadToInstrumentToolStripMenuItem.Name = "UploadToInstrumentToolStripMenuItem"
        Me.UploadToInstrumentToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.UploadToInstrumentToolStripMenuItem.Text = "&Upload to Instrument"
        '
        'BlankSettingsToolStripMenuItem
        '
        Me.BlankSettingsToolStripMenuItem.Name = "BlankSettingsToolStripMenuItem"
        Me.BlankSettingsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.BlankSettingsToolStripMenuItem.Text = "&Blank Settings"
        '
        'CommOptionsToolStripMenuItem
        '
        Me.CommOptionsToolStripMenuItem.Name = "CommOptionsToolStripMenuItem"
        Me.CommOptionsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CommOptionsToolStripMenuItem.Text = "&Comm Options"
        '
        'ProdName
        '
        Me.ProdName.HeaderText = "Name"
        Me.ProdName.Name = "ProdName"
        '
        'Con1
        '
        Me.Con1.HeaderText = "Con 1"
        Me.Con1.Name = "Con1"
        '
        'Con2
        '
        Me.Con2.HeaderText = "Con 2"
        Me.Con2.Name = "Con2"
        '
        'Con3
        '
        Me.Con3.HeaderText = "Con 3"
        Me.Con3.Name = "Con3"
        '
        'Avg
        '
        Me.Avg.HeaderText = "Avg"
        Me.Avg.Name = "Avg"
        '
        'Con4
        '
        Me.Con4.HeaderText = "Con 4"
        Me.Con4.Name = "Con4"
        '
        'Point1
        '
        Me.Point1.HeaderText = "Point 1"
        Me.Point1.Name = "Point1"
        '
        'Point2
        '
        Me.Point2.HeaderText = "Point 2"
        Me.Point2.Name = "Point2"
        '
        'Point3
        '
        Me.Point3.HeaderText = "Point 3"
        Me.Point3.Name = "Point3"
        '
        'HiAT
        '
        DataGridViewCellStyle1.Format = "N1"
        Me.HiAT.DefaultCellStyle = DataGridViewCellStyle1
        Me.HiAT.HeaderText = "Hi AT"
        Me.HiAT.Name = "HiAT"
        '
        'LoAT
        '
        DataGridViewCellStyle2.Format = "N1"
        Me.LoAT.DefaultCellStyle = DataGridViewCellStyle2
        Me.LoAT.HeaderText = "Lo AT"
        Me.LoAT.Name = "LoAT"
        '
        'Currents
        '
        Me.Currents.HeaderText = "Currents"
        Me.Currents.Name = "Currents"
        '
        'FormBackup44
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Spread)
        Me.Name = "FormBackup44"
        Me.Text = "FormBackup44"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents InstrumentEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadFromInstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadToInstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlankSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProdName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Con1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Con2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Con3 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Avg As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Con4 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Point1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Point2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Point3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents HiAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Currents As System.Windows.Forms.DataGridViewButtonColumn
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBackup50IQ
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.ProdName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Con1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Con2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Con3 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Con4 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Point1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Point2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Point3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.NumCycles = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.HiAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HiST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StanGain = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SampGain = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CMBasis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Currents = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InstrumentEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadFromInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadToInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlankSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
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
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ProdName, Me.Con1, Me.Con2, Me.Con3, Me.Con4, Me.Point1, Me.Point2, Me.Point3, Me.NumCycles, Me.HiAT, Me.LoAT, Me.HiST, Me.LoST, Me.StanGain, Me.SampGain, Me.CMBasis, Me.Currents})
        Me.Spread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spread.Location = New System.Drawing.Point(0, 0)
        Me.Spread.Name = "Spread"
        Me.Spread.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Spread.Size = New System.Drawing.Size(284, 261)
        Me.Spread.TabIndex = 1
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
        'NumCycles
        '
        Me.NumCycles.HeaderText = "# Cycles"
        Me.NumCycles.Name = "NumCycles"
        '
        'HiAT
        '
        DataGridViewCellStyle11.Format = "N1"
        Me.HiAT.DefaultCellStyle = DataGridViewCellStyle11
        Me.HiAT.HeaderText = "Hi AT"
        Me.HiAT.Name = "HiAT"
        '
        'LoAT
        '
        DataGridViewCellStyle12.Format = "N1"
        Me.LoAT.DefaultCellStyle = DataGridViewCellStyle12
        Me.LoAT.HeaderText = "Lo AT"
        Me.LoAT.Name = "LoAT"
        '
        'HiST
        '
        DataGridViewCellStyle13.Format = "N1"
        Me.HiST.DefaultCellStyle = DataGridViewCellStyle13
        Me.HiST.HeaderText = "Hi ST"
        Me.HiST.Name = "HiST"
        '
        'LoST
        '
        DataGridViewCellStyle14.Format = "N1"
        Me.LoST.DefaultCellStyle = DataGridViewCellStyle14
        Me.LoST.HeaderText = "Lo ST"
        Me.LoST.Name = "LoST"
        '
        'StanGain
        '
        Me.StanGain.HeaderText = "Stan Gain"
        Me.StanGain.Name = "StanGain"
        '
        'SampGain
        '
        Me.SampGain.HeaderText = "Samp Gain"
        Me.SampGain.Name = "SampGain"
        '
        'CMBasis
        '
        DataGridViewCellStyle15.Format = "N1"
        Me.CMBasis.DefaultCellStyle = DataGridViewCellStyle15
        Me.CMBasis.HeaderText = "CM Basis"
        Me.CMBasis.Name = "CMBasis"
        '
        'Currents
        '
        Me.Currents.HeaderText = "Currents"
        Me.Currents.Name = "Currents"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstrumentEditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(284, 24)
        Me.MenuStrip1.TabIndex = 2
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
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'PrintDocument
        '
        '
        'FormBackup50IQ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Spread)
        Me.Name = "FormBackup50IQ"
        Me.Text = "FormBackup50IQ"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents ProdName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Con1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Con2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Con3 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Con4 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Point1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Point2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Point3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents NumCycles As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents HiAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HiST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StanGain As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents SampGain As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents CMBasis As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Currents As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents InstrumentEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadFromInstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadToInstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlankSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormODGrid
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
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.colID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlotViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PredictToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReduceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MergeConstituentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Spread
        '
        Me.Spread.AllowUserToAddRows = False
        Me.Spread.AllowUserToDeleteRows = False
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colID})
        Me.Spread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spread.Location = New System.Drawing.Point(0, 24)
        Me.Spread.Name = "Spread"
        Me.Spread.Size = New System.Drawing.Size(284, 237)
        Me.Spread.TabIndex = 2
        '
        'colID
        '
        Me.colID.HeaderText = "ID"
        Me.colID.Name = "colID"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(284, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DataToolStripMenuItem
        '
        Me.DataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CollectToolStripMenuItem, Me.PlotViewToolStripMenuItem, Me.PredictToolStripMenuItem, Me.ReduceToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripSeparator1, Me.MergeConstituentsToolStripMenuItem})
        Me.DataToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.DataToolStripMenuItem.MergeIndex = 2
        Me.DataToolStripMenuItem.Name = "DataToolStripMenuItem"
        Me.DataToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.DataToolStripMenuItem.Text = "Data"
        '
        'CollectToolStripMenuItem
        '
        Me.CollectToolStripMenuItem.Name = "CollectToolStripMenuItem"
        Me.CollectToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CollectToolStripMenuItem.Text = "Collect"
        '
        'PlotViewToolStripMenuItem
        '
        Me.PlotViewToolStripMenuItem.Name = "PlotViewToolStripMenuItem"
        Me.PlotViewToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.PlotViewToolStripMenuItem.Text = "&Plot View"
        '
        'PredictToolStripMenuItem
        '
        Me.PredictToolStripMenuItem.Name = "PredictToolStripMenuItem"
        Me.PredictToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.PredictToolStripMenuItem.Text = "Pre&dict"
        '
        'ReduceToolStripMenuItem
        '
        Me.ReduceToolStripMenuItem.Name = "ReduceToolStripMenuItem"
        Me.ReduceToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ReduceToolStripMenuItem.Text = "&Reduce"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(209, 22)
        Me.ToolStripMenuItem2.Text = "Download Sa&ved Samples"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'MergeConstituentsToolStripMenuItem
        '
        Me.MergeConstituentsToolStripMenuItem.Name = "MergeConstituentsToolStripMenuItem"
        Me.MergeConstituentsToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.MergeConstituentsToolStripMenuItem.Text = "&Merge Constituents"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'FormODGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.Spread)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "FormODGrid"
        Me.Text = "FormODGrid"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents colID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlotViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PredictToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReduceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MergeConstituentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormODChart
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.Chart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectTake5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PredictToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReduceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadSavedSamplesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MergeConstituentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OWLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.Chart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'Chart
        '
        ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartArea1.AxisX.Title = "Wavelength (nm)"
        ChartArea1.AxisY.Title = "OD"
        ChartArea1.Name = "ChartArea"
        Me.Chart.ChartAreas.Add(ChartArea1)
        Me.Chart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart.Location = New System.Drawing.Point(0, 24)
        Me.Chart.Name = "Chart"
        Me.Chart.Size = New System.Drawing.Size(284, 237)
        Me.Chart.TabIndex = 2
        Me.Chart.Text = "Chart1"
        Title1.Alignment = System.Drawing.ContentAlignment.BottomCenter
        Title1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Title1.Name = "Title1"
        Title1.Visible = False
        Me.Chart.Titles.Add(Title1)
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
        Me.DataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CollectToolStripMenuItem, Me.CollectTake5ToolStripMenuItem, Me.GridViewToolStripMenuItem, Me.PredictToolStripMenuItem, Me.ReduceToolStripMenuItem, Me.DownloadSavedSamplesToolStripMenuItem, Me.ToolStripSeparator1, Me.MergeConstituentsToolStripMenuItem, Me.OWLSToolStripMenuItem})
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
        'CollectTake5ToolStripMenuItem
        '
        Me.CollectTake5ToolStripMenuItem.Name = "CollectTake5ToolStripMenuItem"
        Me.CollectTake5ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.CollectTake5ToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.CollectTake5ToolStripMenuItem.Text = "Collect &Take 5"
        '
        'GridViewToolStripMenuItem
        '
        Me.GridViewToolStripMenuItem.Name = "GridViewToolStripMenuItem"
        Me.GridViewToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.GridViewToolStripMenuItem.Text = "&Grid View"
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
        'DownloadSavedSamplesToolStripMenuItem
        '
        Me.DownloadSavedSamplesToolStripMenuItem.Name = "DownloadSavedSamplesToolStripMenuItem"
        Me.DownloadSavedSamplesToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.DownloadSavedSamplesToolStripMenuItem.Text = "Download Sa&ved Samples"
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
        'OWLSToolStripMenuItem
        '
        Me.OWLSToolStripMenuItem.Name = "OWLSToolStripMenuItem"
        Me.OWLSToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.OWLSToolStripMenuItem.Text = "&OWLS"
        '
        'FormODChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.Chart)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "FormODChart"
        Me.Text = "FormODChart"
        CType(Me.Chart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents Chart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectTake5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PredictToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReduceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadSavedSamplesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MergeConstituentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OWLSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

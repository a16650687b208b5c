<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConstituentEdit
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Spread = New System.Windows.Forms.DataGridView()
        Me.KsCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblVar = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblABStandard = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtSlope = New System.Windows.Forms.TextBox()
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.txtVariance = New System.Windows.Forms.TextBox()
        Me.txtHigh = New System.Windows.Forms.TextBox()
        Me.txtLow = New System.Windows.Forms.TextBox()
        Me.txtABStandard = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(401, 301)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(401, 330)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Load Ks"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(401, 359)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'Spread
        '
        Me.Spread.AllowUserToAddRows = False
        Me.Spread.AllowUserToDeleteRows = False
        Me.Spread.AllowUserToResizeColumns = False
        Me.Spread.AllowUserToResizeRows = False
        Me.Spread.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Spread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Spread.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KsCol})
        Me.Spread.Location = New System.Drawing.Point(12, 12)
        Me.Spread.Name = "Spread"
        Me.Spread.Size = New System.Drawing.Size(226, 370)
        Me.Spread.TabIndex = 3
        '
        'KsCol
        '
        DataGridViewCellStyle1.Format = "N4"
        DataGridViewCellStyle1.NullValue = "0"
        Me.KsCol.DefaultCellStyle = DataGridViewCellStyle1
        Me.KsCol.HeaderText = "KN Values"
        Me.KsCol.Name = "KsCol"
        Me.KsCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(335, 19)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(35, 13)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(336, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Slope"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(343, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Bias"
        '
        'lblVar
        '
        Me.lblVar.AutoSize = True
        Me.lblVar.Location = New System.Drawing.Point(292, 144)
        Me.lblVar.Name = "lblVar"
        Me.lblVar.Size = New System.Drawing.Size(78, 13)
        Me.lblVar.TabIndex = 7
        Me.lblVar.Text = "Variance Level"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(289, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Too High Value"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(291, 230)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Too Low Value"
        '
        'lblABStandard
        '
        Me.lblABStandard.AutoSize = True
        Me.lblABStandard.Location = New System.Drawing.Point(292, 273)
        Me.lblABStandard.Name = "lblABStandard"
        Me.lblABStandard.Size = New System.Drawing.Size(80, 13)
        Me.lblABStandard.TabIndex = 10
        Me.lblABStandard.Text = "Standard Value"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(376, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(100, 20)
        Me.txtName.TabIndex = 11
        '
        'txtSlope
        '
        Me.txtSlope.Location = New System.Drawing.Point(376, 55)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.Size = New System.Drawing.Size(100, 20)
        Me.txtSlope.TabIndex = 12
        '
        'txtBias
        '
        Me.txtBias.Location = New System.Drawing.Point(376, 98)
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(100, 20)
        Me.txtBias.TabIndex = 13
        '
        'txtVariance
        '
        Me.txtVariance.Location = New System.Drawing.Point(376, 141)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(100, 20)
        Me.txtVariance.TabIndex = 14
        '
        'txtHigh
        '
        Me.txtHigh.Location = New System.Drawing.Point(376, 184)
        Me.txtHigh.Name = "txtHigh"
        Me.txtHigh.Size = New System.Drawing.Size(100, 20)
        Me.txtHigh.TabIndex = 15
        '
        'txtLow
        '
        Me.txtLow.Location = New System.Drawing.Point(376, 227)
        Me.txtLow.Name = "txtLow"
        Me.txtLow.Size = New System.Drawing.Size(100, 20)
        Me.txtLow.TabIndex = 16
        '
        'txtABStandard
        '
        Me.txtABStandard.BackColor = System.Drawing.Color.White
        Me.txtABStandard.Location = New System.Drawing.Point(376, 270)
        Me.txtABStandard.Name = "txtABStandard"
        Me.txtABStandard.Size = New System.Drawing.Size(100, 20)
        Me.txtABStandard.TabIndex = 17
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'FormConstituentEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(488, 400)
        Me.Controls.Add(Me.txtABStandard)
        Me.Controls.Add(Me.txtLow)
        Me.Controls.Add(Me.txtHigh)
        Me.Controls.Add(Me.txtVariance)
        Me.Controls.Add(Me.txtBias)
        Me.Controls.Add(Me.txtSlope)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblABStandard)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Spread)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConstituentEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormConstituentEdit"
        CType(Me.Spread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Spread As System.Windows.Forms.DataGridView
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblVar As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblABStandard As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSlope As System.Windows.Forms.TextBox
    Friend WithEvents txtBias As System.Windows.Forms.TextBox
    Friend WithEvents txtVariance As System.Windows.Forms.TextBox
    Friend WithEvents txtHigh As System.Windows.Forms.TextBox
    Friend WithEvents txtLow As System.Windows.Forms.TextBox
    Friend WithEvents txtABStandard As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents KsCol As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

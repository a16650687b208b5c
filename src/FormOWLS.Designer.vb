<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOWLS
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOWLS))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDataFile = New System.Windows.Forms.TextBox()
        Me.txtPredFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPred = New System.Windows.Forms.Button()
        Me.txtRepeatFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRep = New System.Windows.Forms.Button()
        Me.cmbCons = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.maxFilters = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.listWV = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.minFilters = New System.Windows.Forms.NumericUpDown()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.maxFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Data File"
        '
        'txtDataFile
        '
        Me.txtDataFile.BackColor = System.Drawing.Color.White
        Me.txtDataFile.Location = New System.Drawing.Point(20, 49)
        Me.txtDataFile.Name = "txtDataFile"
        Me.txtDataFile.ReadOnly = True
        Me.txtDataFile.Size = New System.Drawing.Size(197, 20)
        Me.txtDataFile.TabIndex = 2
        '
        'txtPredFile
        '
        Me.txtPredFile.BackColor = System.Drawing.Color.White
        Me.txtPredFile.Location = New System.Drawing.Point(20, 105)
        Me.txtPredFile.Name = "txtPredFile"
        Me.txtPredFile.ReadOnly = True
        Me.txtPredFile.Size = New System.Drawing.Size(197, 20)
        Me.txtPredFile.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Prediction File"
        '
        'btnPred
        '
        Me.btnPred.Location = New System.Drawing.Point(234, 102)
        Me.btnPred.Name = "btnPred"
        Me.btnPred.Size = New System.Drawing.Size(75, 23)
        Me.btnPred.TabIndex = 4
        Me.btnPred.Text = "Browse"
        Me.btnPred.UseVisualStyleBackColor = True
        '
        'txtRepeatFile
        '
        Me.txtRepeatFile.BackColor = System.Drawing.Color.White
        Me.txtRepeatFile.Location = New System.Drawing.Point(20, 165)
        Me.txtRepeatFile.Name = "txtRepeatFile"
        Me.txtRepeatFile.ReadOnly = True
        Me.txtRepeatFile.Size = New System.Drawing.Size(197, 20)
        Me.txtRepeatFile.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Repeat File"
        '
        'btnRep
        '
        Me.btnRep.Location = New System.Drawing.Point(234, 162)
        Me.btnRep.Name = "btnRep"
        Me.btnRep.Size = New System.Drawing.Size(75, 23)
        Me.btnRep.TabIndex = 7
        Me.btnRep.Text = "Browse"
        Me.btnRep.UseVisualStyleBackColor = True
        '
        'cmbCons
        '
        Me.cmbCons.FormattingEnabled = True
        Me.cmbCons.Location = New System.Drawing.Point(20, 31)
        Me.cmbCons.Name = "cmbCons"
        Me.cmbCons.Size = New System.Drawing.Size(96, 21)
        Me.cmbCons.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtRepeatFile)
        Me.GroupBox1.Controls.Add(Me.txtDataFile)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnPred)
        Me.GroupBox1.Controls.Add(Me.btnRep)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtPredFile)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(339, 225)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Step 1: Choose Files"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbCons)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 255)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(339, 78)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Step 2: Choose Constituent"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.maxFilters)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.listWV)
        Me.GroupBox3.Controls.Add(Me.minFilters)
        Me.GroupBox3.Location = New System.Drawing.Point(357, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(277, 321)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Step 3: Choose Wavelengths"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(185, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 36)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Maximum # filters to use"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'maxFilters
        '
        Me.maxFilters.Location = New System.Drawing.Point(199, 161)
        Me.maxFilters.Name = "maxFilters"
        Me.maxFilters.Size = New System.Drawing.Size(52, 20)
        Me.maxFilters.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(185, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 36)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Minimum # filters to use"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'listWV
        '
        Me.listWV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.listWV.Location = New System.Drawing.Point(19, 29)
        Me.listWV.MultiSelect = False
        Me.listWV.Name = "listWV"
        Me.listWV.Size = New System.Drawing.Size(150, 276)
        Me.listWV.SmallImageList = Me.ImageList1
        Me.listWV.TabIndex = 1
        Me.listWV.UseCompatibleStateImageBehavior = False
        Me.listWV.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Filters"
        Me.ColumnHeader1.Width = 200
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "x.bmp")
        Me.ImageList1.Images.SetKeyName(1, "o.bmp")
        Me.ImageList1.Images.SetKeyName(2, "y.bmp")
        '
        'minFilters
        '
        Me.minFilters.Location = New System.Drawing.Point(199, 68)
        Me.minFilters.Name = "minFilters"
        Me.minFilters.Size = New System.Drawing.Size(52, 20)
        Me.minFilters.TabIndex = 0
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(523, 339)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(111, 37)
        Me.btnStart.TabIndex = 14
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'FormOWLS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 388)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOWLS"
        Me.Text = "OWLS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.maxFilters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDataFile As System.Windows.Forms.TextBox
    Friend WithEvents txtPredFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPred As System.Windows.Forms.Button
    Friend WithEvents txtRepeatFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnRep As System.Windows.Forms.Button
    Friend WithEvents cmbCons As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents maxFilters As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents listWV As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents minFilters As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
End Class

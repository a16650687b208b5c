<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMLRProgress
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.barPercent = New System.Windows.Forms.ProgressBar()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblCon = New System.Windows.Forms.Label()
        Me.lblSE = New System.Windows.Forms.Label()
        Me.lblCorr = New System.Windows.Forms.Label()
        Me.lblFM = New System.Windows.Forms.Label()
        Me.lblTask = New System.Windows.Forms.Label()
        Me.lblTumbles = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTumbles)
        Me.GroupBox1.Controls.Add(Me.lblTask)
        Me.GroupBox1.Controls.Add(Me.lblFM)
        Me.GroupBox1.Controls.Add(Me.lblCorr)
        Me.GroupBox1.Controls.Add(Me.lblSE)
        Me.GroupBox1.Controls.Add(Me.lblCon)
        Me.GroupBox1.Controls.Add(Me.lblFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 85)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MLR Status"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(147, 137)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'barPercent
        '
        Me.barPercent.Location = New System.Drawing.Point(12, 110)
        Me.barPercent.Name = "barPercent"
        Me.barPercent.Size = New System.Drawing.Size(345, 23)
        Me.barPercent.TabIndex = 2
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(6, 16)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(84, 14)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "lblFileName"
        '
        'lblCon
        '
        Me.lblCon.AutoSize = True
        Me.lblCon.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCon.Location = New System.Drawing.Point(190, 16)
        Me.lblCon.Name = "lblCon"
        Me.lblCon.Size = New System.Drawing.Size(49, 14)
        Me.lblCon.TabIndex = 1
        Me.lblCon.Text = "lblCon"
        '
        'lblSE
        '
        Me.lblSE.AutoSize = True
        Me.lblSE.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSE.Location = New System.Drawing.Point(190, 32)
        Me.lblSE.Name = "lblSE"
        Me.lblSE.Size = New System.Drawing.Size(42, 14)
        Me.lblSE.TabIndex = 2
        Me.lblSE.Text = "lblSE"
        '
        'lblCorr
        '
        Me.lblCorr.AutoSize = True
        Me.lblCorr.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCorr.Location = New System.Drawing.Point(190, 48)
        Me.lblCorr.Name = "lblCorr"
        Me.lblCorr.Size = New System.Drawing.Size(56, 14)
        Me.lblCorr.TabIndex = 3
        Me.lblCorr.Text = "lblCorr"
        '
        'lblFM
        '
        Me.lblFM.AutoSize = True
        Me.lblFM.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFM.Location = New System.Drawing.Point(190, 64)
        Me.lblFM.Name = "lblFM"
        Me.lblFM.Size = New System.Drawing.Size(42, 14)
        Me.lblFM.TabIndex = 4
        Me.lblFM.Text = "lblFM"
        '
        'lblTask
        '
        Me.lblTask.AutoSize = True
        Me.lblTask.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTask.Location = New System.Drawing.Point(6, 40)
        Me.lblTask.Name = "lblTask"
        Me.lblTask.Size = New System.Drawing.Size(56, 14)
        Me.lblTask.TabIndex = 5
        Me.lblTask.Text = "lblTask"
        '
        'lblTumbles
        '
        Me.lblTumbles.AutoSize = True
        Me.lblTumbles.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTumbles.Location = New System.Drawing.Point(6, 64)
        Me.lblTumbles.Name = "lblTumbles"
        Me.lblTumbles.Size = New System.Drawing.Size(77, 14)
        Me.lblTumbles.TabIndex = 6
        Me.lblTumbles.Text = "lblTumbles"
        '
        'FormMLRProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 175)
        Me.Controls.Add(Me.barPercent)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMLRProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTumbles As System.Windows.Forms.Label
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents lblFM As System.Windows.Forms.Label
    Friend WithEvents lblCorr As System.Windows.Forms.Label
    Friend WithEvents lblSE As System.Windows.Forms.Label
    Friend WithEvents lblCon As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents barPercent As System.Windows.Forms.ProgressBar
End Class

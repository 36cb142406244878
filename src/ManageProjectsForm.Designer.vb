<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageProjectsForm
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
        Me.ManageProjectsTextBox = New System.Windows.Forms.TextBox()
        Me.PreviousProjectButton = New System.Windows.Forms.Button()
        Me.NextProjectButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CashflowTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonButton = New System.Windows.Forms.Button()
        Me.StatusToggleButton = New System.Windows.Forms.Button()
        Me.DevWellDepthLabel = New System.Windows.Forms.Label()
        Me.DevDepthNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.DevDepthSetButton = New System.Windows.Forms.Button()
        Me.ProNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.ProPercentLabel = New System.Windows.Forms.Label()
        Me.ProSetProductionButton = New System.Windows.Forms.Button()
        CType(Me.DevDepthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ManageProjectsTextBox
        '
        Me.ManageProjectsTextBox.Enabled = False
        Me.ManageProjectsTextBox.Location = New System.Drawing.Point(12, 134)
        Me.ManageProjectsTextBox.Multiline = True
        Me.ManageProjectsTextBox.Name = "ManageProjectsTextBox"
        Me.ManageProjectsTextBox.Size = New System.Drawing.Size(515, 399)
        Me.ManageProjectsTextBox.TabIndex = 0
        '
        'PreviousProjectButton
        '
        Me.PreviousProjectButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreviousProjectButton.Location = New System.Drawing.Point(12, 13)
        Me.PreviousProjectButton.Name = "PreviousProjectButton"
        Me.PreviousProjectButton.Size = New System.Drawing.Size(51, 39)
        Me.PreviousProjectButton.TabIndex = 1
        Me.PreviousProjectButton.Text = "<"
        Me.PreviousProjectButton.UseVisualStyleBackColor = True
        '
        'NextProjectButton
        '
        Me.NextProjectButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextProjectButton.Location = New System.Drawing.Point(69, 13)
        Me.NextProjectButton.Name = "NextProjectButton"
        Me.NextProjectButton.Size = New System.Drawing.Size(51, 39)
        Me.NextProjectButton.TabIndex = 2
        Me.NextProjectButton.Text = ">"
        Me.NextProjectButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(126, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CashflowTextBox
        '
        Me.CashflowTextBox.Enabled = False
        Me.CashflowTextBox.Location = New System.Drawing.Point(533, 134)
        Me.CashflowTextBox.Multiline = True
        Me.CashflowTextBox.Name = "CashflowTextBox"
        Me.CashflowTextBox.Size = New System.Drawing.Size(219, 399)
        Me.CashflowTextBox.TabIndex = 4
        Me.CashflowTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonButton
        '
        Me.AbandonButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbandonButton.Location = New System.Drawing.Point(533, 90)
        Me.AbandonButton.Name = "AbandonButton"
        Me.AbandonButton.Size = New System.Drawing.Size(219, 31)
        Me.AbandonButton.TabIndex = 5
        Me.AbandonButton.Text = "Liquidate Project"
        Me.AbandonButton.UseVisualStyleBackColor = True
        '
        'StatusToggleButton
        '
        Me.StatusToggleButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusToggleButton.Location = New System.Drawing.Point(12, 88)
        Me.StatusToggleButton.Name = "StatusToggleButton"
        Me.StatusToggleButton.Size = New System.Drawing.Size(219, 31)
        Me.StatusToggleButton.TabIndex = 6
        Me.StatusToggleButton.Text = "Activate"
        Me.StatusToggleButton.UseVisualStyleBackColor = True
        '
        'DevWellDepthLabel
        '
        Me.DevWellDepthLabel.AutoSize = True
        Me.DevWellDepthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DevWellDepthLabel.Location = New System.Drawing.Point(12, 58)
        Me.DevWellDepthLabel.Name = "DevWellDepthLabel"
        Me.DevWellDepthLabel.Size = New System.Drawing.Size(57, 20)
        Me.DevWellDepthLabel.TabIndex = 7
        Me.DevWellDepthLabel.Text = "Label2"
        Me.DevWellDepthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DevDepthNumericUpDown
        '
        Me.DevDepthNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DevDepthNumericUpDown.Increment = New Decimal(New Integer() {500, 0, 0, 0})
        Me.DevDepthNumericUpDown.Location = New System.Drawing.Point(407, 56)
        Me.DevDepthNumericUpDown.Name = "DevDepthNumericUpDown"
        Me.DevDepthNumericUpDown.Size = New System.Drawing.Size(120, 26)
        Me.DevDepthNumericUpDown.TabIndex = 43
        '
        'DevDepthSetButton
        '
        Me.DevDepthSetButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DevDepthSetButton.Location = New System.Drawing.Point(533, 53)
        Me.DevDepthSetButton.Name = "DevDepthSetButton"
        Me.DevDepthSetButton.Size = New System.Drawing.Size(219, 31)
        Me.DevDepthSetButton.TabIndex = 44
        Me.DevDepthSetButton.Text = "Set new target depth"
        Me.DevDepthSetButton.UseVisualStyleBackColor = True
        '
        'ProNumericUpDown
        '
        Me.ProNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProNumericUpDown.Location = New System.Drawing.Point(450, 56)
        Me.ProNumericUpDown.Maximum = New Decimal(New Integer() {110, 0, 0, 0})
        Me.ProNumericUpDown.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.ProNumericUpDown.Name = "ProNumericUpDown"
        Me.ProNumericUpDown.Size = New System.Drawing.Size(48, 26)
        Me.ProNumericUpDown.TabIndex = 45
        Me.ProNumericUpDown.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'ProPercentLabel
        '
        Me.ProPercentLabel.AutoSize = True
        Me.ProPercentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProPercentLabel.Location = New System.Drawing.Point(504, 58)
        Me.ProPercentLabel.Name = "ProPercentLabel"
        Me.ProPercentLabel.Size = New System.Drawing.Size(23, 20)
        Me.ProPercentLabel.TabIndex = 46
        Me.ProPercentLabel.Text = "%"
        '
        'ProSetProductionButton
        '
        Me.ProSetProductionButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProSetProductionButton.Location = New System.Drawing.Point(533, 53)
        Me.ProSetProductionButton.Name = "ProSetProductionButton"
        Me.ProSetProductionButton.Size = New System.Drawing.Size(219, 31)
        Me.ProSetProductionButton.TabIndex = 47
        Me.ProSetProductionButton.Text = "Set new production level"
        Me.ProSetProductionButton.UseVisualStyleBackColor = True
        '
        'ManageProjectsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 545)
        Me.Controls.Add(Me.ProSetProductionButton)
        Me.Controls.Add(Me.ProPercentLabel)
        Me.Controls.Add(Me.ProNumericUpDown)
        Me.Controls.Add(Me.DevDepthSetButton)
        Me.Controls.Add(Me.DevDepthNumericUpDown)
        Me.Controls.Add(Me.DevWellDepthLabel)
        Me.Controls.Add(Me.StatusToggleButton)
        Me.Controls.Add(Me.AbandonButton)
        Me.Controls.Add(Me.CashflowTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NextProjectButton)
        Me.Controls.Add(Me.PreviousProjectButton)
        Me.Controls.Add(Me.ManageProjectsTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ManageProjectsForm"
        Me.Text = "Manage Projects"
        CType(Me.DevDepthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ManageProjectsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PreviousProjectButton As System.Windows.Forms.Button
    Friend WithEvents NextProjectButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CashflowTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AbandonButton As System.Windows.Forms.Button
    Friend WithEvents StatusToggleButton As System.Windows.Forms.Button
    Friend WithEvents DevWellDepthLabel As System.Windows.Forms.Label
    Friend WithEvents DevDepthNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DevDepthSetButton As System.Windows.Forms.Button
    Friend WithEvents ProNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ProPercentLabel As System.Windows.Forms.Label
    Friend WithEvents ProSetProductionButton As System.Windows.Forms.Button
End Class

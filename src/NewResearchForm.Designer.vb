<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewResearchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewResearchForm))
        Me.label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.InitialOutflowLabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CostTextBox = New System.Windows.Forms.TextBox()
        Me.NotesTextBox = New System.Windows.Forms.TextBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.OwnRadioButton = New System.Windows.Forms.RadioButton()
        Me.LeaseRadioButton = New System.Windows.Forms.RadioButton()
        Me.RFNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.HRNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProjectNameTextBox = New System.Windows.Forms.TextBox()
        Me.CityLabel = New System.Windows.Forms.Label()
        Me.ProjectLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.ExportButton = New System.Windows.Forms.Button()
        CType(Me.RFNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HRNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.Location = New System.Drawing.Point(-110, 128)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(57, 20)
        Me.label8.TabIndex = 38
        Me.label8.Text = "Label2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(-110, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 20)
        Me.Label7.TabIndex = 37
        '
        'InitialOutflowLabel
        '
        Me.InitialOutflowLabel.AutoSize = True
        Me.InitialOutflowLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InitialOutflowLabel.Location = New System.Drawing.Point(295, 236)
        Me.InitialOutflowLabel.Name = "InitialOutflowLabel"
        Me.InitialOutflowLabel.Size = New System.Drawing.Size(27, 20)
        Me.InitialOutflowLabel.TabIndex = 36
        Me.InitialOutflowLabel.Text = "$0"
        Me.InitialOutflowLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(2, 466)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 65)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Cancel Project"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(358, 466)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(172, 65)
        Me.Button2.TabIndex = 34
        Me.Button2.Text = "Begin Project"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CostTextBox
        '
        Me.CostTextBox.Enabled = False
        Me.CostTextBox.Location = New System.Drawing.Point(299, 38)
        Me.CostTextBox.Multiline = True
        Me.CostTextBox.Name = "CostTextBox"
        Me.CostTextBox.Size = New System.Drawing.Size(228, 161)
        Me.CostTextBox.TabIndex = 33
        '
        'NotesTextBox
        '
        Me.NotesTextBox.Enabled = False
        Me.NotesTextBox.Location = New System.Drawing.Point(2, 307)
        Me.NotesTextBox.Multiline = True
        Me.NotesTextBox.Name = "NotesTextBox"
        Me.NotesTextBox.Size = New System.Drawing.Size(525, 153)
        Me.NotesTextBox.TabIndex = 32
        Me.NotesTextBox.Text = resources.GetString("NotesTextBox.Text")
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 236)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(256, 20)
        Me.DescriptionLabel.TabIndex = 31
        Me.DescriptionLabel.Text = "Initial project cash flow this quarter:"
        Me.DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OwnRadioButton
        '
        Me.OwnRadioButton.AutoSize = True
        Me.OwnRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OwnRadioButton.Location = New System.Drawing.Point(225, 205)
        Me.OwnRadioButton.Name = "OwnRadioButton"
        Me.OwnRadioButton.Size = New System.Drawing.Size(59, 24)
        Me.OwnRadioButton.TabIndex = 30
        Me.OwnRadioButton.Text = "Own"
        Me.OwnRadioButton.UseVisualStyleBackColor = True
        '
        'LeaseRadioButton
        '
        Me.LeaseRadioButton.AutoSize = True
        Me.LeaseRadioButton.Checked = True
        Me.LeaseRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeaseRadioButton.Location = New System.Drawing.Point(225, 175)
        Me.LeaseRadioButton.Name = "LeaseRadioButton"
        Me.LeaseRadioButton.Size = New System.Drawing.Size(71, 24)
        Me.LeaseRadioButton.TabIndex = 29
        Me.LeaseRadioButton.TabStop = True
        Me.LeaseRadioButton.Text = "Lease"
        Me.LeaseRadioButton.UseVisualStyleBackColor = True
        '
        'RFNumericUpDown
        '
        Me.RFNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RFNumericUpDown.Location = New System.Drawing.Point(225, 142)
        Me.RFNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.RFNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RFNumericUpDown.Name = "RFNumericUpDown"
        Me.RFNumericUpDown.Size = New System.Drawing.Size(32, 26)
        Me.RFNumericUpDown.TabIndex = 28
        Me.RFNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'HRNumericUpDown
        '
        Me.HRNumericUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HRNumericUpDown.Location = New System.Drawing.Point(225, 106)
        Me.HRNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.HRNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HRNumericUpDown.Name = "HRNumericUpDown"
        Me.HRNumericUpDown.Size = New System.Drawing.Size(32, 26)
        Me.HRNumericUpDown.TabIndex = 27
        Me.HRNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 175)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(187, 20)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Lease or Own Laboratory"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(181, 20)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Research Funding Level"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(207, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Human Resource Skill Level"
        '
        'ProjectNameTextBox
        '
        Me.ProjectNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectNameTextBox.Location = New System.Drawing.Point(126, 6)
        Me.ProjectNameTextBox.Name = "ProjectNameTextBox"
        Me.ProjectNameTextBox.Size = New System.Drawing.Size(401, 26)
        Me.ProjectNameTextBox.TabIndex = 23
        '
        'CityLabel
        '
        Me.CityLabel.AutoSize = True
        Me.CityLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CityLabel.Location = New System.Drawing.Point(12, 76)
        Me.CityLabel.Name = "CityLabel"
        Me.CityLabel.Size = New System.Drawing.Size(35, 20)
        Me.CityLabel.TabIndex = 22
        Me.CityLabel.Text = "City"
        '
        'ProjectLabel
        '
        Me.ProjectLabel.AutoSize = True
        Me.ProjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectLabel.Location = New System.Drawing.Point(12, 42)
        Me.ProjectLabel.Name = "ProjectLabel"
        Me.ProjectLabel.Size = New System.Drawing.Size(131, 20)
        Me.ProjectLabel.TabIndex = 21
        Me.ProjectLabel.Text = "Research Project"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 20)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Project Name:"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(180, 466)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(172, 65)
        Me.Button3.TabIndex = 39
        Me.Button3.Text = "Center Map On Project"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(13, 270)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(57, 20)
        Me.label2.TabIndex = 40
        Me.label2.Text = "Label2"
        '
        'ExportButton
        '
        Me.ExportButton.Image = My.Resources.Resources._7eb786c1a4e1374c2f8db0baa999c039_excel2013_icon
        Me.ExportButton.Location = New System.Drawing.Point(307, 144)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.Size = New System.Drawing.Size(45, 51)
        Me.ExportButton.TabIndex = 41
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'NewResearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 546)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.InitialOutflowLabel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CostTextBox)
        Me.Controls.Add(Me.NotesTextBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.OwnRadioButton)
        Me.Controls.Add(Me.LeaseRadioButton)
        Me.Controls.Add(Me.RFNumericUpDown)
        Me.Controls.Add(Me.HRNumericUpDown)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ProjectNameTextBox)
        Me.Controls.Add(Me.CityLabel)
        Me.Controls.Add(Me.ProjectLabel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "NewResearchForm"
        Me.Text = "New Research Project"
        CType(Me.RFNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HRNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents InitialOutflowLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CostTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NotesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents OwnRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LeaseRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents RFNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents HRNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProjectNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CityLabel As System.Windows.Forms.Label
    Friend WithEvents ProjectLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents ExportButton As System.Windows.Forms.Button
End Class
